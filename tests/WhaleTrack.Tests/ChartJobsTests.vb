Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Reflection
Imports WhaleTrack.SysDBB

''' <summary>
''' The chart of the main window (jobs.md J22-J28, J63) driven as a user runs it: its menu items, the
''' mouse on AxMap1, the wheel and the keys, answering its message boxes and dialogs, then reading what
''' AxMap1 holds and the rows of the data file. The window opens on fresh settings as MainWindowTests
''' opens it; settings and today's data are written through the open window's SysDB and DataDB and the
''' window is started again, so its Load draws them.
''' </summary>
Public Class ChartJobsTests

    Private Const NonPublic As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic

    ''' <summary>Runs body on the window, started again after seed (when given) wrote settings and data.</summary>
    Private Shared Sub Open(ByVal body As Action(Of Whale.WhaleTrack, String), Optional ByVal seed As Action(Of String) = Nothing)
        MainWindowTests.WithWindow(Sub(f, dir)
                                       If seed IsNot Nothing Then
                                           seed(dir)
                                           f.Close()
                                           f = New Whale.WhaleTrack
                                           f.Show()
                                       End If
                                       ' Without a window manager (Xvfb) Mono raises no Activated: raise it as activation does.
                                       GetType(Form).GetMethod("OnActivated", NonPublic).Invoke(f, New Object() {EventArgs.Empty})
                                       UiHelper.Messages.Clear()
                                       Try
                                           body(f, dir)
                                       Finally
                                           If Not f.IsDisposed Then f.Close()
                                       End Try
                                   End Sub)
    End Sub

    Private Shared Function Field(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, NonPublic Or BindingFlags.Public).GetValue(o)
    End Function

    ''' <summary>What AxMap1 holds (the stand-in's fields): each drawn item as Item gives it, by drawing.</summary>
    Private Shared Function Drawn(ByVal f As Whale.WhaleTrack) As List(Of String)
        Dim objects As IDictionary = Field(f.AxMap1, "objects")
        Return CType(Field(f.AxMap1, "drawings"), IEnumerable(Of Integer)).SelectMany(Function(h) CType(Field(objects(h), "Items"), IEnumerable).Cast(Of Object)) _
            .Select(Function(i) Item(Field(i, "Kind"), Field(i, "Color"), Field(i, "Size"), Field(i, "X1"), Field(i, "Y1"))).ToList()
    End Function

    ''' <summary>A drawn item: kind (0 point, 1 line or dot, 2 circle), colour, pixel size and first point.</summary>
    Private Shared Function Item(ByVal kind As Integer, ByVal c As Color, ByVal size As Single, ByVal x As Double, ByVal y As Double) As String
        Return kind & " " & Hex(c.ToArgb And &HFFFFFF) & " " & size & " " & Format(x, "0.0000") & " " & Format(y, "0.0000")
    End Function

    Private Shared Function Labels(ByVal f As Whale.WhaleTrack) As String()
        Return CType(Field(f.AxMap1, "labels"), IEnumerable).Cast(Of Object).Select(Function(l) CStr(Field(l, "Text"))).ToArray()
    End Function

    ''' <summary>Shows the map area x0..x1, y0..y1.</summary>
    Private Shared Sub View(ByVal f As Whale.WhaleTrack, ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double)
        Dim e As New MapWinGIS.Extents
        e.SetBounds(x0, y0, 0, x1, y1, 0)
        f.AxMap1.Extents = e
    End Sub

    ''' <summary>A mouse press and release of button b on AxMap1 at map position x, y.</summary>
    Private Shared Sub Click(ByVal f As Whale.WhaleTrack, ByVal b As MouseButtons, ByVal x As Double, ByVal y As Double)
        Dim e As MapWinGIS.Extents = f.AxMap1.Extents
        Dim args As New MouseEventArgs(b, 1, CInt((x - e.xMin) / (e.xMax - e.xMin) * f.AxMap1.Width), CInt((e.yMax - y) / (e.yMax - e.yMin) * f.AxMap1.Height), 0)
        GetType(Control).GetMethod("OnMouseDown", NonPublic).Invoke(f.AxMap1, New Object() {args})
        GetType(Control).GetMethod("OnMouseUp", NonPublic).Invoke(f.AxMap1, New Object() {args})
    End Sub

    Private Shared Sub Key(ByVal f As Whale.WhaleTrack, ByVal k As Keys)
        GetType(Form).GetMethod("ProcessCmdKey", NonPublic).Invoke(f, New Object() {New Message(), k})
    End Sub

    Private Shared Function ViewKm(ByVal f As Whale.WhaleTrack) As Single
        Dim e As MapWinGIS.Extents = f.AxMap1.Extents
        Return CSng(SYSMOD.Geo_Dist_Between(e.xMax, e.yMax, e.xMax, e.yMin, "km"))
    End Function

    <Fact>
    Public Sub Probe()
        Dim acts As New List(Of String)
        Open(Sub(f, dir)
                 acts.Add("focus " & f.AxMap1.Focus() & " " & f.AxMap1.Focused & " size " & f.AxMap1.Size.ToString)
                 Dim t As New Windows.Forms.Timer With {.Interval = 300}
                 AddHandler t.Tick, Sub()
                                        For Each o As Form In Application.OpenForms
                                            acts.Add("form " & o.GetType().FullName & " " & o.Text)
                                        Next
                                        t.Stop()
                                        For Each o As Form In Application.OpenForms.Cast(Of Form).ToList()
                                            If o.GetType().Name.Contains("Input") Then
                                                For Each c As Control In o.Controls
                                                    acts.Add(" ctl " & c.GetType().Name & " " & c.Name & " " & c.Text)
                                                Next
                                                o.Close()
                                            End If
                                        Next
                                    End Sub
                 t.Start()
                 acts.Add("input " & InputBox("Input new point size:", "Change point size", "3"))
             End Sub, Sub(dir)
                          acts.Add("seed")
                      End Sub)
        IO.File.WriteAllLines("/tmp/chartprobe.txt", acts)
    End Sub
End Class
