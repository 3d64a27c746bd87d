<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmShortCut
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents CmdExec As System.Windows.Forms.Button
	Public WithEvents ChkTous As System.Windows.Forms.CheckBox
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents CmdMenu As System.Windows.Forms.Button
	Public WithEvents CmbMenu As System.Windows.Forms.ComboBox
	Public WithEvents Lst1 As System.Windows.Forms.ListBox
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmShortCut))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdExec = New System.Windows.Forms.Button()
        Me.ChkTous = New System.Windows.Forms.CheckBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.BtnCrt1 = New System.Windows.Forms.Button()
        Me.BtnCrt0 = New System.Windows.Forms.Button()
        Me.CmdMenu = New System.Windows.Forms.Button()
        Me.CmbMenu = New System.Windows.Forms.ComboBox()
        Me.Lst1 = New System.Windows.Forms.ListBox()
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblDes_1 = New System.Windows.Forms.Label()
        Me.LblDes_2 = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdExec
        '
        Me.CmdExec.BackColor = System.Drawing.SystemColors.Control
        Me.CmdExec.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdExec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CmdExec, "10")
        Me.HelpProvider1.SetHelpNavigator(Me.CmdExec, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.CmdExec, "")
        Me.CmdExec.Location = New System.Drawing.Point(8, 168)
        Me.CmdExec.Name = "CmdExec"
        Me.CmdExec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CmdExec, True)
        Me.CmdExec.Size = New System.Drawing.Size(177, 25)
        Me.CmdExec.TabIndex = 1
        Me.CmdExec.Text = "Lancer"
        Me.CmdExec.UseVisualStyleBackColor = False
        Me.CmdExec.Visible = False
        '
        'ChkTous
        '
        Me.ChkTous.BackColor = System.Drawing.SystemColors.Control
        Me.ChkTous.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkTous.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkTous.Location = New System.Drawing.Point(200, 160)
        Me.ChkTous.Name = "ChkTous"
        Me.ChkTous.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkTous.Size = New System.Drawing.Size(233, 13)
        Me.ChkTous.TabIndex = 5
        Me.ChkTous.Text = "Menu tous les utilisateurs du PC"
        Me.ChkTous.UseVisualStyleBackColor = False
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.BtnCrt1)
        Me.Frame1.Controls.Add(Me.BtnCrt0)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(192, 0)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(153, 105)
        Me.Frame1.TabIndex = 2
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "Création raccourci"
        '
        'BtnCrt1
        '
        Me.HelpProvider1.SetHelpKeyword(Me.BtnCrt1, "11")
        Me.HelpProvider1.SetHelpNavigator(Me.BtnCrt1, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.BtnCrt1, "")
        Me.BtnCrt1.Location = New System.Drawing.Point(19, 58)
        Me.BtnCrt1.Name = "BtnCrt1"
        Me.HelpProvider1.SetShowHelp(Me.BtnCrt1, True)
        Me.BtnCrt1.Size = New System.Drawing.Size(105, 33)
        Me.BtnCrt1.TabIndex = 1
        Me.BtnCrt1.Tag = "1"
        Me.BtnCrt1.Text = "Menu"
        Me.BtnCrt1.UseVisualStyleBackColor = True
        '
        'BtnCrt0
        '
        Me.HelpProvider1.SetHelpKeyword(Me.BtnCrt0, "9")
        Me.HelpProvider1.SetHelpNavigator(Me.BtnCrt0, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.BtnCrt0, "")
        Me.BtnCrt0.Location = New System.Drawing.Point(19, 19)
        Me.BtnCrt0.Name = "BtnCrt0"
        Me.HelpProvider1.SetShowHelp(Me.BtnCrt0, True)
        Me.BtnCrt0.Size = New System.Drawing.Size(105, 33)
        Me.BtnCrt0.TabIndex = 0
        Me.BtnCrt0.Tag = "0"
        Me.BtnCrt0.Text = "Bureau"
        Me.BtnCrt0.UseVisualStyleBackColor = True
        '
        'CmdMenu
        '
        Me.CmdMenu.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMenu.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMenu.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CmdMenu, "14")
        Me.HelpProvider1.SetHelpNavigator(Me.CmdMenu, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.CmdMenu, "")
        Me.CmdMenu.Location = New System.Drawing.Point(200, 112)
        Me.CmdMenu.Name = "CmdMenu"
        Me.CmdMenu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CmdMenu, True)
        Me.CmdMenu.Size = New System.Drawing.Size(217, 25)
        Me.CmdMenu.TabIndex = 3
        Me.CmdMenu.Text = "Création Menu MajVersion"
        Me.CmdMenu.UseVisualStyleBackColor = False
        Me.CmdMenu.Visible = False
        '
        'CmbMenu
        '
        Me.CmbMenu.BackColor = System.Drawing.SystemColors.Window
        Me.CmbMenu.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmbMenu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbMenu.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CmbMenu.Location = New System.Drawing.Point(200, 176)
        Me.CmbMenu.Name = "CmbMenu"
        Me.CmbMenu.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmbMenu.Size = New System.Drawing.Size(233, 21)
        Me.CmbMenu.TabIndex = 6
        '
        'Lst1
        '
        Me.Lst1.BackColor = System.Drawing.SystemColors.Window
        Me.Lst1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Lst1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpKeyword(Me.Lst1, "12")
        Me.HelpProvider1.SetHelpNavigator(Me.Lst1, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.Lst1, "")
        Me.Lst1.Location = New System.Drawing.Point(8, 8)
        Me.Lst1.Name = "Lst1"
        Me.Lst1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.Lst1, True)
        Me.Lst1.Size = New System.Drawing.Size(177, 147)
        Me.Lst1.TabIndex = 0
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CancelButton_Renamed, "15")
        Me.HelpProvider1.SetHelpNavigator(Me.CancelButton_Renamed, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.CancelButton_Renamed, "")
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(352, 16)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CancelButton_Renamed, True)
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(81, 25)
        Me.CancelButton_Renamed.TabIndex = 9
        Me.CancelButton_Renamed.Text = "Fermer"
        Me.CancelButton_Renamed.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(200, 136)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(217, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Liste menu"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(177, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Liste modules"
        '
        'LblDes_1
        '
        Me.LblDes_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDes_1.Location = New System.Drawing.Point(8, 213)
        Me.LblDes_1.Name = "LblDes_1"
        Me.LblDes_1.Size = New System.Drawing.Size(425, 25)
        Me.LblDes_1.TabIndex = 7
        '
        'LblDes_2
        '
        Me.LblDes_2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDes_2.Location = New System.Drawing.Point(8, 244)
        Me.LblDes_2.Name = "LblDes_2"
        Me.LblDes_2.Size = New System.Drawing.Size(425, 73)
        Me.LblDes_2.TabIndex = 8
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "D:\Mes Documents\Visual Studio 2012\Projects\MajVersion\Aide\Mise à jour logiciel " & _
            "par internet.chm"
        '
        'FrmShortCut
        '
        Me.AcceptButton = Me.CmdExec
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(447, 327)
        Me.Controls.Add(Me.LblDes_2)
        Me.Controls.Add(Me.LblDes_1)
        Me.Controls.Add(Me.CmdExec)
        Me.Controls.Add(Me.ChkTous)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.CmdMenu)
        Me.Controls.Add(Me.CmbMenu)
        Me.Controls.Add(Me.Lst1)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(184, 250)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmShortCut"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Paramétrage MajVersion"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnCrt1 As System.Windows.Forms.Button
    Friend WithEvents BtnCrt0 As System.Windows.Forms.Button
    Friend WithEvents LblDes_1 As System.Windows.Forms.Label
    Friend WithEvents LblDes_2 As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region
End Class
