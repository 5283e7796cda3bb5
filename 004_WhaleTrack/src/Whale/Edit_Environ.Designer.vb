Option Strict Off
Option Explicit On
Namespace Whale
Partial Class Edit_Environ
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
	Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
	Friend WithEvents TextBox35 As System.Windows.Forms.TextBox
	Friend WithEvents Label37 As System.Windows.Forms.Label
	Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
	Friend WithEvents Label36 As System.Windows.Forms.Label
	Friend WithEvents TextBox33 As System.Windows.Forms.TextBox
	Friend WithEvents Label35 As System.Windows.Forms.Label
	Friend WithEvents TextBox32 As System.Windows.Forms.TextBox
	Friend WithEvents Label31 As System.Windows.Forms.Label
	Friend WithEvents TextBox31 As System.Windows.Forms.TextBox
	Friend WithEvents Label30 As System.Windows.Forms.Label
	Friend WithEvents TextBox30 As System.Windows.Forms.TextBox
	Friend WithEvents Label29 As System.Windows.Forms.Label
	Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
	Friend WithEvents Label28 As System.Windows.Forms.Label
	Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
	Friend WithEvents Label27 As System.Windows.Forms.Label
	Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
	Friend WithEvents Label26 As System.Windows.Forms.Label
	Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
	Friend WithEvents Label24 As System.Windows.Forms.Label
	Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
	Friend WithEvents Label22 As System.Windows.Forms.Label
	Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
	Friend WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
	Friend WithEvents Label18 As System.Windows.Forms.Label
	Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
	Friend WithEvents Label16 As System.Windows.Forms.Label
	Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
	Friend WithEvents Label15 As System.Windows.Forms.Label
	Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
	Friend WithEvents Label14 As System.Windows.Forms.Label
	Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
	Friend WithEvents Label13 As System.Windows.Forms.Label
	Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
	Friend WithEvents Label12 As System.Windows.Forms.Label
	Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
	Friend WithEvents Label11 As System.Windows.Forms.Label
	Friend WithEvents Label25 As System.Windows.Forms.Label
	Friend WithEvents Button1 As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Edit_Environ))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TextBox35 = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.TextBox34 = New System.Windows.Forms.TextBox
        Me.Label36 = New System.Windows.Forms.Label
        Me.TextBox33 = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.TextBox32 = New System.Windows.Forms.TextBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.TextBox31 = New System.Windows.Forms.TextBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.TextBox30 = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.TextBox29 = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.TextBox28 = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TextBox27 = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.TextBox26 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TextBox23 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TextBox7 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.TextBox8 = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.TextBox22 = New System.Windows.Forms.TextBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.TextBox21 = New System.Windows.Forms.TextBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.TextBox20 = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.TextBox19 = New System.Windows.Forms.TextBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.TextBox18 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.TextBox17 = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TextBox16 = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.TextBox14 = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TextBox13 = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TextBox12 = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TextBox24 = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TextBox4)
        Me.GroupBox1.Controls.Add(Me.TextBox3)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Controls.Add(Me.TextBox1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(568, 48)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Date/Time"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(496, 16)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(64, 20)
        Me.TextBox4.TabIndex = 7
        Me.TextBox4.Text = ""
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(360, 16)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(72, 20)
        Me.TextBox3.TabIndex = 6
        Me.TextBox3.Text = ""
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(216, 16)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(72, 20)
        Me.TextBox2.TabIndex = 5
        Me.TextBox2.Text = ""
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(65, 16)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(87, 20)
        Me.TextBox1.TabIndex = 4
        Me.TextBox1.Text = ""
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(432, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Local Time:"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(296, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Local Date:"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(160, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "UtcTime:"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Utc Date:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TextBox35)
        Me.GroupBox2.Controls.Add(Me.Label37)
        Me.GroupBox2.Controls.Add(Me.TextBox34)
        Me.GroupBox2.Controls.Add(Me.Label36)
        Me.GroupBox2.Controls.Add(Me.TextBox33)
        Me.GroupBox2.Controls.Add(Me.Label35)
        Me.GroupBox2.Controls.Add(Me.TextBox32)
        Me.GroupBox2.Controls.Add(Me.Label31)
        Me.GroupBox2.Controls.Add(Me.TextBox31)
        Me.GroupBox2.Controls.Add(Me.Label30)
        Me.GroupBox2.Controls.Add(Me.TextBox30)
        Me.GroupBox2.Controls.Add(Me.Label29)
        Me.GroupBox2.Controls.Add(Me.TextBox29)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.TextBox28)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.TextBox27)
        Me.GroupBox2.Controls.Add(Me.Label26)
        Me.GroupBox2.Controls.Add(Me.TextBox26)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TextBox23)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TextBox5)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.TextBox6)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.TextBox7)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.TextBox8)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.TextBox22)
        Me.GroupBox2.Controls.Add(Me.Label24)
        Me.GroupBox2.Controls.Add(Me.TextBox21)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.TextBox20)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.TextBox19)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.TextBox18)
        Me.GroupBox2.Controls.Add(Me.Label20)
        Me.GroupBox2.Controls.Add(Me.TextBox17)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Controls.Add(Me.TextBox16)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.TextBox14)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.TextBox13)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.TextBox12)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.TextBox11)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.TextBox10)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.TextBox9)
        Me.GroupBox2.Controls.Add(Me.TextBox24)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label25)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 47)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(568, 377)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        '
        'TextBox35
        '
        Me.TextBox35.Location = New System.Drawing.Point(424, 352)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(136, 20)
        Me.TextBox35.TabIndex = 151
        Me.TextBox35.Text = ""
        Me.TextBox35.Visible = False
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(296, 352)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(128, 16)
        Me.Label37.TabIndex = 150
        Me.Label37.Text = "User Parameter:"
        Me.Label37.Visible = False
        '
        'TextBox34
        '
        Me.TextBox34.Location = New System.Drawing.Point(424, 328)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(136, 20)
        Me.TextBox34.TabIndex = 149
        Me.TextBox34.Text = ""
        Me.TextBox34.Visible = False
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(296, 328)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(128, 16)
        Me.Label36.TabIndex = 148
        Me.Label36.Text = "User Parameter:"
        Me.Label36.Visible = False
        '
        'TextBox33
        '
        Me.TextBox33.Location = New System.Drawing.Point(424, 304)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(136, 20)
        Me.TextBox33.TabIndex = 147
        Me.TextBox33.Text = ""
        Me.TextBox33.Visible = False
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(296, 304)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(128, 16)
        Me.Label35.TabIndex = 146
        Me.Label35.Text = "User Parameter:"
        Me.Label35.Visible = False
        '
        'TextBox32
        '
        Me.TextBox32.Location = New System.Drawing.Point(424, 280)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(136, 20)
        Me.TextBox32.TabIndex = 145
        Me.TextBox32.Text = ""
        Me.TextBox32.Visible = False
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(296, 280)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(128, 16)
        Me.Label31.TabIndex = 144
        Me.Label31.Text = "User Parameter:"
        Me.Label31.Visible = False
        '
        'TextBox31
        '
        Me.TextBox31.Location = New System.Drawing.Point(424, 256)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(136, 20)
        Me.TextBox31.TabIndex = 143
        Me.TextBox31.Text = ""
        Me.TextBox31.Visible = False
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(296, 256)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(128, 16)
        Me.Label30.TabIndex = 142
        Me.Label30.Text = "User Parameter:"
        Me.Label30.Visible = False
        '
        'TextBox30
        '
        Me.TextBox30.Location = New System.Drawing.Point(424, 232)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(136, 20)
        Me.TextBox30.TabIndex = 141
        Me.TextBox30.Text = ""
        Me.TextBox30.Visible = False
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(296, 232)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(128, 16)
        Me.Label29.TabIndex = 140
        Me.Label29.Text = "User Parameter:"
        Me.Label29.Visible = False
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(424, 208)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(136, 20)
        Me.TextBox29.TabIndex = 139
        Me.TextBox29.Text = ""
        Me.TextBox29.Visible = False
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(296, 208)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(128, 16)
        Me.Label28.TabIndex = 138
        Me.Label28.Text = "User Parameter:"
        Me.Label28.Visible = False
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(424, 184)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(136, 20)
        Me.TextBox28.TabIndex = 137
        Me.TextBox28.Text = ""
        Me.TextBox28.Visible = False
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(296, 184)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(128, 16)
        Me.Label27.TabIndex = 136
        Me.Label27.Text = "User Parameter:"
        Me.Label27.Visible = False
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(424, 160)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(136, 20)
        Me.TextBox27.TabIndex = 135
        Me.TextBox27.Text = ""
        Me.TextBox27.Visible = False
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(296, 160)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(128, 16)
        Me.Label26.TabIndex = 134
        Me.Label26.Text = "User Parameter:"
        Me.Label26.Visible = False
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(424, 136)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(136, 20)
        Me.TextBox26.TabIndex = 133
        Me.TextBox26.Text = ""
        Me.TextBox26.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(296, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(128, 16)
        Me.Label6.TabIndex = 132
        Me.Label6.Text = "User Parameter:"
        Me.Label6.Visible = False
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(424, 112)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(136, 20)
        Me.TextBox23.TabIndex = 131
        Me.TextBox23.Text = ""
        Me.TextBox23.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(296, 112)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(128, 16)
        Me.Label5.TabIndex = 130
        Me.Label5.Text = "User Parameter:"
        Me.Label5.Visible = False
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(424, 88)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(136, 20)
        Me.TextBox5.TabIndex = 129
        Me.TextBox5.Text = ""
        Me.TextBox5.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(296, 88)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(128, 16)
        Me.Label7.TabIndex = 128
        Me.Label7.Text = "User Parameter:"
        Me.Label7.Visible = False
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(424, 64)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(136, 20)
        Me.TextBox6.TabIndex = 127
        Me.TextBox6.Text = ""
        Me.TextBox6.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(296, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(128, 16)
        Me.Label8.TabIndex = 126
        Me.Label8.Text = "User Parameter:"
        Me.Label8.Visible = False
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(424, 40)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(136, 20)
        Me.TextBox7.TabIndex = 125
        Me.TextBox7.Text = ""
        Me.TextBox7.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(296, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(128, 16)
        Me.Label9.TabIndex = 124
        Me.Label9.Text = "User Parameter:"
        Me.Label9.Visible = False
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(424, 16)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(136, 20)
        Me.TextBox8.TabIndex = 123
        Me.TextBox8.Text = ""
        Me.TextBox8.Visible = False
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(296, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(128, 16)
        Me.Label10.TabIndex = 122
        Me.Label10.Text = "User Parameter:"
        Me.Label10.Visible = False
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(152, 328)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(136, 20)
        Me.TextBox22.TabIndex = 121
        Me.TextBox22.Text = ""
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(8, 328)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(152, 16)
        Me.Label24.TabIndex = 120
        Me.Label24.Text = "Atmospheric Pressure (mB):"
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(152, 304)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(136, 20)
        Me.TextBox21.TabIndex = 119
        Me.TextBox21.Text = ""
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 304)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(128, 16)
        Me.Label23.TabIndex = 118
        Me.Label23.Text = "Air Temperature (°C):"
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(152, 280)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(136, 20)
        Me.TextBox20.TabIndex = 117
        Me.TextBox20.Text = ""
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(8, 280)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(128, 16)
        Me.Label22.TabIndex = 116
        Me.Label22.Text = "Wind Direction:"
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(152, 256)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(136, 20)
        Me.TextBox19.TabIndex = 115
        Me.TextBox19.Text = ""
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(8, 256)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(128, 16)
        Me.Label21.TabIndex = 114
        Me.Label21.Text = "Wind Speed:"
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(152, 232)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(136, 20)
        Me.TextBox18.TabIndex = 113
        Me.TextBox18.Text = ""
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(8, 232)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(128, 16)
        Me.Label20.TabIndex = 112
        Me.Label20.Text = "Swell Direction:"
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(152, 208)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(136, 20)
        Me.TextBox17.TabIndex = 111
        Me.TextBox17.Text = ""
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(8, 208)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(128, 16)
        Me.Label19.TabIndex = 110
        Me.Label19.Text = "Swell Height (m):"
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(152, 112)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(136, 20)
        Me.TextBox16.TabIndex = 109
        Me.TextBox16.Text = ""
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 112)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(128, 16)
        Me.Label18.TabIndex = 108
        Me.Label18.Text = "Weather Conditions:"
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(152, 184)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(136, 20)
        Me.TextBox14.TabIndex = 105
        Me.TextBox14.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(8, 184)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(128, 16)
        Me.Label16.TabIndex = 104
        Me.Label16.Text = "Vertical Sun Angle:"
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(152, 160)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(136, 20)
        Me.TextBox13.TabIndex = 103
        Me.TextBox13.Text = ""
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 160)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(128, 16)
        Me.Label15.TabIndex = 102
        Me.Label15.Text = "Horizontal Sun Angle:"
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(152, 136)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(136, 20)
        Me.TextBox12.TabIndex = 101
        Me.TextBox12.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(8, 136)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(128, 16)
        Me.Label14.TabIndex = 100
        Me.Label14.Text = "Glare:"
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(152, 88)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(136, 20)
        Me.TextBox11.TabIndex = 99
        Me.TextBox11.Text = ""
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 88)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(128, 16)
        Me.Label13.TabIndex = 98
        Me.Label13.Text = "Water Color:"
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(152, 64)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(136, 20)
        Me.TextBox10.TabIndex = 97
        Me.TextBox10.Text = ""
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(8, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(128, 16)
        Me.Label12.TabIndex = 96
        Me.Label12.Text = "Cloud Coverage:"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(152, 40)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(136, 20)
        Me.TextBox9.TabIndex = 95
        Me.TextBox9.Text = ""
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(152, 16)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(136, 20)
        Me.TextBox24.TabIndex = 94
        Me.TextBox24.Text = ""
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(8, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 16)
        Me.Label11.TabIndex = 93
        Me.Label11.Text = "Visibility:"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(8, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(128, 16)
        Me.Label25.TabIndex = 92
        Me.Label25.Text = "Beaufort Sea State:"
        '
        'Button1
        '
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(0, 423)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(568, 32)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Edit"
        '
        'Edit_Environ
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(570, 456)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Edit_Environ"
        Me.Text = "Edit Environmental Data"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
End Namespace
