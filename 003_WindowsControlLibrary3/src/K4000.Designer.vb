Partial Class K4000
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Axio1 As AxIOLib.AxIO

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(K4000))
        Me.Axio1 = New AxIOLib.AxIO
        CType(Me.Axio1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Axio1
        '
        Me.Axio1.Enabled = True
        Me.Axio1.Location = New System.Drawing.Point(48, 96)
        Me.Axio1.Name = "Axio1"
        Me.Axio1.OcxState = CType(resources.GetObject("Axio1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Axio1.Size = New System.Drawing.Size(48, 48)
        Me.Axio1.TabIndex = 0
        '
        'K4000
        '
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.Controls.Add(Me.Axio1)
        Me.Name = "K4000"
        Me.Size = New System.Drawing.Size(48, 88)
        CType(Me.Axio1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
