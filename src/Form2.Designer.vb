<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.APNBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PortBox = New System.Windows.Forms.TextBox()
        Me.Tel2Box = New System.Windows.Forms.TextBox()
        Me.Tel3Box = New System.Windows.Forms.TextBox()
        Me.Tel1Box = New System.Windows.Forms.TextBox()
        Me.Tel4Box = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.MyIPLabel = New System.Windows.Forms.Label()
        Me.CFBox = New System.Windows.Forms.ComboBox()
        Me.CPBox = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BRBox = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripReadButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripWriteButton = New System.Windows.Forms.ToolStripButton()
        Me.ULabel = New System.Windows.Forms.ToolStripLabel()
        Me.RSSIBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.IDBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Tel9Box = New System.Windows.Forms.TextBox()
        Me.Tel8Box = New System.Windows.Forms.TextBox()
        Me.Tel7Box = New System.Windows.Forms.TextBox()
        Me.Tel6Box = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Tel0Box = New System.Windows.Forms.TextBox()
        Me.Tel5Box = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.MyTel0Label = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.MsgBox = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MSListBox = New System.Windows.Forms.ListBox()
        Me.ReadLogButton = New System.Windows.Forms.Button()
        Me.ResetButton = New System.Windows.Forms.Button()
        Me.UpdateButton = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(9, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "E-meter"
        '
        'APNBox
        '
        Me.APNBox.Location = New System.Drawing.Point(41, 97)
        Me.APNBox.Name = "APNBox"
        Me.APNBox.Size = New System.Drawing.Size(110, 20)
        Me.APNBox.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(132, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "*Data Format:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(259, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "*Parity:"
        '
        'PortBox
        '
        Me.PortBox.Location = New System.Drawing.Point(41, 123)
        Me.PortBox.Name = "PortBox"
        Me.PortBox.Size = New System.Drawing.Size(110, 20)
        Me.PortBox.TabIndex = 6
        '
        'Tel2Box
        '
        Me.Tel2Box.Location = New System.Drawing.Point(48, 98)
        Me.Tel2Box.Name = "Tel2Box"
        Me.Tel2Box.Size = New System.Drawing.Size(130, 20)
        Me.Tel2Box.TabIndex = 7
        '
        'Tel3Box
        '
        Me.Tel3Box.Location = New System.Drawing.Point(48, 124)
        Me.Tel3Box.Name = "Tel3Box"
        Me.Tel3Box.Size = New System.Drawing.Size(130, 20)
        Me.Tel3Box.TabIndex = 8
        '
        'Tel1Box
        '
        Me.Tel1Box.Location = New System.Drawing.Point(48, 72)
        Me.Tel1Box.Name = "Tel1Box"
        Me.Tel1Box.Size = New System.Drawing.Size(130, 20)
        Me.Tel1Box.TabIndex = 9
        '
        'Tel4Box
        '
        Me.Tel4Box.Location = New System.Drawing.Point(48, 150)
        Me.Tel4Box.Name = "Tel4Box"
        Me.Tel4Box.Size = New System.Drawing.Size(130, 20)
        Me.Tel4Box.TabIndex = 10
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(-1, 33)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "*Bits/s:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "*APN:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 126)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(33, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "*Port:"
        '
        'MyIPLabel
        '
        Me.MyIPLabel.AutoSize = True
        Me.MyIPLabel.Location = New System.Drawing.Point(9, 44)
        Me.MyIPLabel.Name = "MyIPLabel"
        Me.MyIPLabel.Size = New System.Drawing.Size(37, 13)
        Me.MyIPLabel.TabIndex = 14
        Me.MyIPLabel.Text = "My IP:"
        '
        'CFBox
        '
        Me.CFBox.FormattingEnabled = True
        Me.CFBox.Items.AddRange(New Object() {"8N2", "8P1", "8N1", "7N2", "7P1", "7N1"})
        Me.CFBox.Location = New System.Drawing.Point(206, 30)
        Me.CFBox.Name = "CFBox"
        Me.CFBox.Size = New System.Drawing.Size(44, 21)
        Me.CFBox.TabIndex = 15
        '
        'CPBox
        '
        Me.CPBox.FormattingEnabled = True
        Me.CPBox.Items.AddRange(New Object() {"Odd", "Even", "Space"})
        Me.CPBox.Location = New System.Drawing.Point(301, 30)
        Me.CPBox.Name = "CPBox"
        Me.CPBox.Size = New System.Drawing.Size(50, 21)
        Me.CPBox.TabIndex = 16
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Panel1.Controls.Add(Me.BRBox)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.CFBox)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.CPBox)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(3, 27)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(354, 58)
        Me.Panel1.TabIndex = 19
        '
        'BRBox
        '
        Me.BRBox.FormattingEnabled = True
        Me.BRBox.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600", "115200"})
        Me.BRBox.Location = New System.Drawing.Point(41, 30)
        Me.BRBox.Name = "BRBox"
        Me.BRBox.Size = New System.Drawing.Size(82, 21)
        Me.BRBox.TabIndex = 19
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.toolStripSeparator, Me.ToolStripReadButton, Me.ToolStripWriteButton, Me.ULabel, Me.RSSIBar})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(362, 25)
        Me.ToolStrip1.TabIndex = 20
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "&New"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OpenToolStripButton.Image = CType(resources.GetObject("OpenToolStripButton.Image"), System.Drawing.Image)
        Me.OpenToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        Me.OpenToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.OpenToolStripButton.Text = "&Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "&Save"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripReadButton
        '
        Me.ToolStripReadButton.BackColor = System.Drawing.Color.Aqua
        Me.ToolStripReadButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripReadButton.Image = CType(resources.GetObject("ToolStripReadButton.Image"), System.Drawing.Image)
        Me.ToolStripReadButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripReadButton.Name = "ToolStripReadButton"
        Me.ToolStripReadButton.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripReadButton.Text = "ToolStripButton1"
        Me.ToolStripReadButton.ToolTipText = "Read Dialer Settings"
        '
        'ToolStripWriteButton
        '
        Me.ToolStripWriteButton.BackColor = System.Drawing.Color.Red
        Me.ToolStripWriteButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripWriteButton.Image = CType(resources.GetObject("ToolStripWriteButton.Image"), System.Drawing.Image)
        Me.ToolStripWriteButton.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ToolStripWriteButton.Name = "ToolStripWriteButton"
        Me.ToolStripWriteButton.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripWriteButton.Text = "ToolStripButton2"
        Me.ToolStripWriteButton.ToolTipText = "Write Dialer Settings"
        '
        'ULabel
        '
        Me.ULabel.Name = "ULabel"
        Me.ULabel.Size = New System.Drawing.Size(23, 22)
        Me.ULabel.Text = "U="
        '
        'RSSIBar
        '
        Me.RSSIBar.Maximum = 33
        Me.RSSIBar.Name = "RSSIBar"
        Me.RSSIBar.Size = New System.Drawing.Size(60, 22)
        Me.RSSIBar.ToolTipText = "GSM"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Panel2.Controls.Add(Me.IDBox)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.PortBox)
        Me.Panel2.Controls.Add(Me.APNBox)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.MyIPLabel)
        Me.Panel2.Location = New System.Drawing.Point(3, 92)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(157, 165)
        Me.Panel2.TabIndex = 21
        '
        'IDBox
        '
        Me.IDBox.Location = New System.Drawing.Point(41, 71)
        Me.IDBox.Name = "IDBox"
        Me.IDBox.Size = New System.Drawing.Size(110, 20)
        Me.IDBox.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 74)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "*ID №"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label9.Location = New System.Drawing.Point(9, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(106, 15)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "TCP/IP Settings"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Panel3.Controls.Add(Me.Tel9Box)
        Me.Panel3.Controls.Add(Me.Tel8Box)
        Me.Panel3.Controls.Add(Me.Tel7Box)
        Me.Panel3.Controls.Add(Me.Tel6Box)
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Tel0Box)
        Me.Panel3.Controls.Add(Me.Tel5Box)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.MyTel0Label)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Tel2Box)
        Me.Panel3.Controls.Add(Me.Tel3Box)
        Me.Panel3.Controls.Add(Me.Tel1Box)
        Me.Panel3.Controls.Add(Me.Tel4Box)
        Me.Panel3.Location = New System.Drawing.Point(166, 91)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(190, 310)
        Me.Panel3.TabIndex = 0
        '
        'Tel9Box
        '
        Me.Tel9Box.Location = New System.Drawing.Point(48, 280)
        Me.Tel9Box.Name = "Tel9Box"
        Me.Tel9Box.Size = New System.Drawing.Size(130, 20)
        Me.Tel9Box.TabIndex = 30
        '
        'Tel8Box
        '
        Me.Tel8Box.Location = New System.Drawing.Point(48, 254)
        Me.Tel8Box.Name = "Tel8Box"
        Me.Tel8Box.Size = New System.Drawing.Size(130, 20)
        Me.Tel8Box.TabIndex = 29
        '
        'Tel7Box
        '
        Me.Tel7Box.Location = New System.Drawing.Point(48, 228)
        Me.Tel7Box.Name = "Tel7Box"
        Me.Tel7Box.Size = New System.Drawing.Size(130, 20)
        Me.Tel7Box.TabIndex = 28
        '
        'Tel6Box
        '
        Me.Tel6Box.Location = New System.Drawing.Point(48, 202)
        Me.Tel6Box.Name = "Tel6Box"
        Me.Tel6Box.Size = New System.Drawing.Size(130, 20)
        Me.Tel6Box.TabIndex = 27
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(3, 283)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(34, 13)
        Me.Label18.TabIndex = 26
        Me.Label18.Text = "Tel 9:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 257)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(34, 13)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "Tel 8:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 231)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(34, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Tel 7:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 205)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(34, 13)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "Tel 6:"
        '
        'Tel0Box
        '
        Me.Tel0Box.Location = New System.Drawing.Point(48, 46)
        Me.Tel0Box.Name = "Tel0Box"
        Me.Tel0Box.Size = New System.Drawing.Size(130, 20)
        Me.Tel0Box.TabIndex = 22
        '
        'Tel5Box
        '
        Me.Tel5Box.Location = New System.Drawing.Point(48, 176)
        Me.Tel5Box.Name = "Tel5Box"
        Me.Tel5Box.Size = New System.Drawing.Size(130, 20)
        Me.Tel5Box.TabIndex = 17
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(3, 179)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(34, 13)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Tel 5:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 153)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(34, 13)
        Me.Label15.TabIndex = 15
        Me.Label15.Text = "Tel 4:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(3, 127)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(34, 13)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "Tel 3:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 101)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(34, 13)
        Me.Label13.TabIndex = 13
        Me.Label13.Text = "Tel 2:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 75)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(34, 13)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Tel 1:"
        '
        'MyTel0Label
        '
        Me.MyTel0Label.AutoSize = True
        Me.MyTel0Label.Location = New System.Drawing.Point(3, 49)
        Me.MyTel0Label.Name = "MyTel0Label"
        Me.MyTel0Label.Size = New System.Drawing.Size(34, 13)
        Me.MyTel0Label.TabIndex = 11
        Me.MyTel0Label.Text = "Tel 0:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label10.Location = New System.Drawing.Point(15, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(91, 15)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "CSD Settings"
        '
        'MsgBox
        '
        Me.MsgBox.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.MsgBox.ForeColor = System.Drawing.Color.Blue
        Me.MsgBox.Location = New System.Drawing.Point(3, 263)
        Me.MsgBox.Multiline = True
        Me.MsgBox.Name = "MsgBox"
        Me.MsgBox.ReadOnly = True
        Me.MsgBox.Size = New System.Drawing.Size(157, 129)
        Me.MsgBox.TabIndex = 23
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.AutoUpgradeEnabled = False
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "set"
        Me.SaveFileDialog1.Filter = "Set files|*.set|Text files|*.txt|All files|*.*"
        Me.SaveFileDialog1.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        '
        'MSListBox
        '
        Me.MSListBox.FormattingEnabled = True
        Me.MSListBox.Location = New System.Drawing.Point(385, 27)
        Me.MSListBox.Name = "MSListBox"
        Me.MSListBox.Size = New System.Drawing.Size(237, 342)
        Me.MSListBox.TabIndex = 24
        '
        'ReadLogButton
        '
        Me.ReadLogButton.Location = New System.Drawing.Point(385, 378)
        Me.ReadLogButton.Name = "ReadLogButton"
        Me.ReadLogButton.Size = New System.Drawing.Size(75, 23)
        Me.ReadLogButton.TabIndex = 25
        Me.ReadLogButton.Text = "Read Log"
        Me.ReadLogButton.UseVisualStyleBackColor = True
        '
        'ResetButton
        '
        Me.ResetButton.Location = New System.Drawing.Point(466, 378)
        Me.ResetButton.Name = "ResetButton"
        Me.ResetButton.Size = New System.Drawing.Size(75, 23)
        Me.ResetButton.TabIndex = 26
        Me.ResetButton.Text = "Reset"
        Me.ResetButton.UseVisualStyleBackColor = True
        '
        'UpdateButton
        '
        Me.UpdateButton.Location = New System.Drawing.Point(547, 378)
        Me.UpdateButton.Name = "UpdateButton"
        Me.UpdateButton.Size = New System.Drawing.Size(75, 23)
        Me.UpdateButton.TabIndex = 27
        Me.UpdateButton.Text = "Upgrade"
        Me.UpdateButton.UseVisualStyleBackColor = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(362, 404)
        Me.Controls.Add(Me.UpdateButton)
        Me.Controls.Add(Me.ResetButton)
        Me.Controls.Add(Me.ReadLogButton)
        Me.Controls.Add(Me.MSListBox)
        Me.Controls.Add(Me.MsgBox)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form2"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents APNBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PortBox As System.Windows.Forms.TextBox
    Friend WithEvents Tel2Box As System.Windows.Forms.TextBox
    Friend WithEvents Tel3Box As System.Windows.Forms.TextBox
    Friend WithEvents Tel1Box As System.Windows.Forms.TextBox
    Friend WithEvents Tel4Box As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents MyIPLabel As System.Windows.Forms.Label
    Friend WithEvents CFBox As System.Windows.Forms.ComboBox
    Friend WithEvents CPBox As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BRBox As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripReadButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripWriteButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Tel5Box As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents MyTel0Label As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Tel0Box As System.Windows.Forms.TextBox
    Friend WithEvents IDBox As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents MsgBox As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ULabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents RSSIBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents MSListBox As System.Windows.Forms.ListBox
    Friend WithEvents ReadLogButton As System.Windows.Forms.Button
    Friend WithEvents ResetButton As System.Windows.Forms.Button
    Friend WithEvents UpdateButton As System.Windows.Forms.Button
    Friend WithEvents Tel9Box As System.Windows.Forms.TextBox
    Friend WithEvents Tel8Box As System.Windows.Forms.TextBox
    Friend WithEvents Tel7Box As System.Windows.Forms.TextBox
    Friend WithEvents Tel6Box As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
End Class
