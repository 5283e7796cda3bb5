' Fills a list box with sighting IDs from VISUAL and then contact IDs from ACOUSTICS, optionally
' filtered by date and type. It also imports comments, effort lines and ship-log points from an
' Excel worksheet. The list routine runs two queries over the shared DATADB connection with one
' recordset, which must be closed before it is reopened, and the acoustic pass skips IDs already
' in the list. Each import opens its own client-side recordset on the workbook through the Excel
' ODBC driver and checks each row's columns by position. It passes valid rows to ADD_COMMENT,
' ADD_Effort_Status or ADD_SHIP_POINT and reports imported and failed counts in a message box.
Option Strict Off
Option Explicit On

Imports ADODB
Imports System.Math
Imports System.Runtime.Serialization.Formatters.Binary
Partial Public Class DataDBB
  Public Sub List_All_IDS(ByVal inList As System.Windows.Forms.ListBox, Optional ByVal inDate As String = "", _
                          Optional ByVal inType As String = "")
    'if no /sat info add the entry
    Dim criteria_string As String = ""
    Dim i As Integer
    Dim Adder As Boolean
    Dim rs As New ADODB.Recordset

    ' The list is cleared first, so calling again replaces the previous results rather than
    ' appending.
    inList.Items.Clear()
    'First grabs all sighting/sat info
    If inDate <> "" And IsDate(inDate) = True Then criteria_string = "LOCAL_DATE = #" & Format(CDate(inDate), "MM\/dd\/yyyy") & "#"
    If inType <> "" Then
      If criteria_string <> "" Then criteria_string = criteria_string & " And "
      'user enters optional inType & inDate
      criteria_string = criteria_string & "SPECIES = '" & Replace(inType, "'", "''") & "'"
    End If
    If criteria_string <> "" Then criteria_string = " WHERE " & criteria_string
    Dim sSQL As String
    If criteria_string <> "" Then 'criteria_string has some sort of filter specified upon it
      ' The filter columns are selected alongside the ID. Each is held to one value by the WHERE
      ' clause, so DISTINCT still yields one row per ID.
      If inDate <> "" And inType <> "" Then
        sSQL = "SELECT DISTINCT LOCAL_DATE, SPECIES, SIGHTING_ID FROM VISUAL" & criteria_string
      ElseIf inDate <> "" Then
        sSQL = "SELECT DISTINCT LOCAL_DATE, SIGHTING_ID FROM VISUAL" & criteria_string
      Else
        sSQL = "SELECT DISTINCT SPECIES, SIGHTING_ID FROM VISUAL" & criteria_string
      End If
    Else: sSQL = "SELECT DISTINCT SIGHTING_ID FROM VISUAL"
    End If
    ' The static cursor is what makes RecordCount a real count instead of -1.
    rs.Open(sSQL, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
      If rs.RecordCount <> 0 Then
        rs.MoveFirst()
        Do While rs.EOF = False
        ' Sighting IDs go in without a null or duplicate check. Only the acoustic pass below
        ' filters.
        inList.Items.Add(rs.Fields("SIGHTING_ID").Value)
          rs.MoveNext()
        Loop
      End If
      rs.Close()

      'Then grabs all acoustic info
      criteria_string = ""
      If inDate <> "" And IsDate(inDate) = True Then criteria_string = "LOCAL_DATE = #" & Format(CDate(inDate), "MM\/dd\/yyyy") & "#"
      If inType <> "" Then
        If criteria_string <> "" Then criteria_string = criteria_string & " And "
        'user enters optional inType & inDate
        criteria_string = criteria_string & "CONTACT_TYPE = '" & Replace(inType, "'", "''") & "'"
      End If
    If criteria_string <> "" Then criteria_string = " WHERE " & criteria_string
      If criteria_string <> "" Then 'criteria_string has some sort of filter specified upon it
      If inDate <> "" And inType <> "" Then
        sSQL = "SELECT DISTINCT LOCAL_DATE, CONTACT_TYPE, CONTACT_ID FROM ACOUSTICS" & criteria_string
      ElseIf inDate <> "" Then
        sSQL = "SELECT DISTINCT LOCAL_DATE, CONTACT_ID FROM ACOUSTICS" & criteria_string
      Else
        sSQL = "SELECT DISTINCT CONTACT_TYPE, CONTACT_ID FROM ACOUSTICS" & criteria_string
      End If
      Else: sSQL = "SELECT DISTINCT CONTACT_ID FROM ACOUSTICS"
      End If
      rs.Open(sSQL, DATADB, CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic)
      If rs.RecordCount <> 0 Then
        rs.MoveFirst()
        Do While rs.EOF = False
          ' A null or empty ID is never added.
          Adder = IsDBNull(rs.Fields("CONTACT_ID").Value) = False AndAlso rs.Fields("CONTACT_ID").Value <> ""
          ' Each contact is scanned against every item already in the list, including contacts
          ' added earlier in this loop.
          For i = 0 To inList.Items.Count - 1
            If IsDBNull(rs.Fields("CONTACT_ID").Value) = False AndAlso rs.Fields("CONTACT_ID").Value <> "" Then
              ' Compared as text: a sighting ID in the list is a number, a contact ID need not be.
              If rs.Fields("CONTACT_ID").Value = CStr(inList.Items(i)) Then
                Adder = False
                Exit For
              End If
            Else
              Adder = False
            End If
          Next
          ' A contact ID equal to any listed sighting ID is left out.
          If Adder = True Then inList.Items.Add(rs.Fields("CONTACT_ID").Value)
          rs.MoveNext()
        Loop
      End If
      rs.Close()
  End Sub
  Function Import_Comments_Excel(ByVal inSheetName As String, ByVal inFile As String)
    Dim rr As ADODB.Recordset = New ADODB.Recordset
    Dim connectionstring As String
    Dim error_count As Integer
    Dim success_count As Integer

    error_count = 0
    success_count = 0
    ' A client-side cursor gives a real RecordCount, which the emptiness check below relies on.
    rr.CursorLocation = CursorLocationEnum.adUseClient
    rr.CursorType = CursorTypeEnum.adOpenKeyset
    rr.LockType = LockTypeEnum.adLockBatchOptimistic
    connectionstring = "DRIVER=Microsoft Excel Driver (*.xls);DBQ=" & inFile
    ' The sheet name has any "]" removed and "$" appended to address a worksheet. For example,
    ' Comments becomes [Comments$].
    rr.Open("SELECT * FROM [" & Replace(inSheetName, "]", "") & "$]", connectionstring)

    ' Without this check, an empty sheet would reach MoveNext at EOF in the Do...Loop Until, which
    ' tests only at the bottom.
    If rr.RecordCount <> 0 Then
      rr.MoveFirst()

      Dim MY_COMMENT As String

      Do


        ' Columns are read by position through their own Name, so header text is irrelevant. And
        ' does not short-circuit, so all four cells are read and the sheet needs at least five
        ' columns. A row with any non-date cell is counted as failed and nothing is written for
        ' it.
        If IsDate(rr.Fields(rr.Fields(0).Name).Value) = True And IsDate(rr.Fields(rr.Fields(1).Name).Value) = True And IsDate(rr.Fields(rr.Fields(2).Name).Value) = True And IsDate(rr.Fields(rr.Fields(3).Name).Value) = True Then
          'can also also space for comment
          If IsDBNull(rr.Fields(rr.Fields(4).Name).Value) = True Then
            MY_COMMENT = ""
          Else
            MY_COMMENT = rr.Fields(rr.Fields(4).Name).Value
          End If
          ' The cell values are passed without conversion, unlike the effort import, which applies
          ' CDate.
          ADD_COMMENT(rr.Fields(rr.Fields(0).Name).Value, rr.Fields(rr.Fields(1).Name).Value, rr.Fields(rr.Fields(2).Name).Value, rr.Fields(rr.Fields(3).Name).Value, _
          MY_COMMENT)
          success_count = success_count + 1
        Else

          error_count = error_count + 1
        End If

        rr.MoveNext()
      Loop Until rr.EOF = True
    End If
    rr.Close()
    ' The counts cover every row visited. Imported plus failed equals the sheet's row count.
    MsgBox("Imported Comment Summary: " & vbNewLine & "     # Imported: " & CStr(success_count) & " Comments" & vbNewLine & "     # Failed: " & CStr(error_count) & " Comments")

  End Function

  ''' <summary>
  ''' Expects the same five-column layout as the comment import: four date cells and an optional
  ''' comment.
  ''' </summary>
  Function Import_Effort_Excel(ByVal inSheetName As String, ByVal inFile As String)
    Dim rr As ADODB.Recordset = New ADODB.Recordset
    Dim connectionstring As String
    Dim error_count As Integer
    Dim success_count As Integer

    error_count = 0
    success_count = 0
    rr.CursorLocation = CursorLocationEnum.adUseClient
    rr.CursorType = CursorTypeEnum.adOpenKeyset
    rr.LockType = LockTypeEnum.adLockBatchOptimistic
    connectionstring = "DRIVER=Microsoft Excel Driver (*.xls);DBQ=" & inFile
    rr.Open("SELECT * FROM [" & Replace(inSheetName, "]", "") & "$]", connectionstring)

    If rr.RecordCount <> 0 Then

      rr.MoveFirst()

      Dim MY_COMMENT As String

      Do


        If IsDate(rr.Fields(rr.Fields(0).Name).Value) = True And IsDate(rr.Fields(rr.Fields(1).Name).Value) = True And IsDate(rr.Fields(rr.Fields(2).Name).Value) = True And IsDate(rr.Fields(rr.Fields(3).Name).Value) = True Then
          'can also also space for comment
          If IsDBNull(rr.Fields(rr.Fields(4).Name).Value) = True Then
            MY_COMMENT = ""
          Else

            MY_COMMENT = rr.Fields(rr.Fields(4).Name).Value
          End If
          ' CDate turns the checked cells into Date values before the call.
          ADD_Effort_Status(CDate(rr.Fields(rr.Fields(0).Name).Value), CDate(rr.Fields(rr.Fields(1).Name).Value), CDate(rr.Fields(rr.Fields(2).Name).Value), CDate(rr.Fields(rr.Fields(3).Name).Value), _
          MY_COMMENT)
          success_count = success_count + 1
        Else

          error_count = error_count + 1
        End If


        rr.MoveNext()
      Loop Until rr.EOF = True
    End If
    rr.Close()
    MsgBox("Imported Effort Summary: " & vbNewLine & "     # Imported: " & CStr(success_count) & " Effort lines " & vbNewLine & "     # Failed: " & CStr(error_count) & " Effort lines")

  End Function
  Function Import_ShipLog_Excel(ByVal inSheetName As String, ByVal inFile As String)
    ' Same client-side keyset setup as the other imports.
    Dim rr As New Recordset
    Dim connectionstring As String
    Dim error_count As Integer
    Dim success_count As Integer

    error_count = 0
    success_count = 0
    rr.CursorLocation = CursorLocationEnum.adUseClient
    rr.CursorType = CursorTypeEnum.adOpenKeyset
    rr.LockType = LockTypeEnum.adLockBatchOptimistic
    connectionstring = "DRIVER=Microsoft Excel Driver (*.xls);DBQ=" & inFile
    rr.Open("SELECT * FROM [" & Replace(inSheetName, "]", "") & "$]", connectionstring)
    ' An empty sheet skips the loop and reports zero imported and zero failed.
    If rr.RecordCount <> 0 Then

      rr.MoveFirst()
      Do
        ' Expects nine columns: column 0 numeric, columns 1 to 4 dates, columns 5 to 8 numeric. A
        ' row failing either the date check or the numeric check adds exactly one to the failed
        ' count.
        If IsDate(rr.Fields(rr.Fields(1).Name).Value) = True And IsDate(rr.Fields(rr.Fields(2).Name).Value) = True And IsDate(rr.Fields(rr.Fields(3).Name).Value) = True And IsDate(rr.Fields(rr.Fields(4).Name).Value) = True Then
          If IsNumeric(rr.Fields(rr.Fields(0).Name).Value) = True And IsNumeric(rr.Fields(rr.Fields(5).Name).Value) = True And IsNumeric(rr.Fields(rr.Fields(6).Name).Value) = True And IsNumeric(rr.Fields(rr.Fields(7).Name).Value) = True And IsNumeric(rr.Fields(rr.Fields(8).Name).Value) = True Then
            ' CInt rounds column 0 to the nearest integer, with halves going to the even number:
            ' 12.7 becomes 13 and 2.5 becomes 2. Columns 5 and 6 go in as Double, and columns 7
            ' and 8 as Single.
            ADD_SHIP_POINT(CInt(rr.Fields(rr.Fields(0).Name).Value), CDate(rr.Fields(rr.Fields(1).Name).Value), CDate(rr.Fields(rr.Fields(2).Name).Value), CDate(rr.Fields(rr.Fields(3).Name).Value), CDate(rr.Fields(rr.Fields(4).Name).Value), CDbl(rr.Fields(rr.Fields(5).Name).Value), CDbl(rr.Fields(rr.Fields(6).Name).Value), CSng(rr.Fields(rr.Fields(7).Name).Value), CSng(rr.Fields(rr.Fields(8).Name).Value))
            success_count = success_count + 1
          Else: error_count = error_count + 1
          End If
        Else: error_count = error_count + 1
        End If
        rr.MoveNext()
      Loop Until rr.EOF = True
    End If
    ' Closing the recordset also releases the workbook connection opened from the connection
    ' string.
    rr.Close()
    MsgBox("Imported Ship Log Summary: " & vbNewLine & "     # Imported: " & CStr(success_count) & " Ship Points " & vbNewLine & "     # Failed: " & CStr(error_count) & " Ship Points")
  End Function
End Class
