<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDroits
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
	Public WithEvents _Stb_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents Stb As System.Windows.Forms.StatusStrip
    Public WithEvents TxtUser As System.Windows.Forms.TextBox
    Public WithEvents CmdCancel As System.Windows.Forms.Button
    Public WithEvents CmdOK As System.Windows.Forms.Button
    Public WithEvents LblMsg As System.Windows.Forms.Label
    Public WithEvents LblUser As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Stb = New System.Windows.Forms.StatusStrip()
        Me._Stb_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TxtUser = New System.Windows.Forms.TextBox()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.LblUser = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.Stb.SuspendLayout()
        Me.SuspendLayout()
        '
        'Stb
        '
        Me.Stb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._Stb_Panel1})
        Me.Stb.Location = New System.Drawing.Point(0, 164)
        Me.Stb.Name = "Stb"
        Me.Stb.Padding = New System.Windows.Forms.Padding(2, 0, 21, 0)
        Me.Stb.Size = New System.Drawing.Size(603, 25)
        Me.Stb.TabIndex = 4
        '
        '_Stb_Panel1
        '
        Me._Stb_Panel1.AutoSize = False
        Me._Stb_Panel1.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me._Stb_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._Stb_Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me._Stb_Panel1.Name = "_Stb_Panel1"
        Me._Stb_Panel1.Size = New System.Drawing.Size(401, 25)
        Me._Stb_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtUser
        '
        Me.TxtUser.AcceptsReturn = True
        Me.TxtUser.BackColor = System.Drawing.SystemColors.Window
        Me.TxtUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtUser.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpKeyword(Me.TxtUser, "18")
        Me.HelpProvider1.SetHelpNavigator(Me.TxtUser, System.Windows.Forms.HelpNavigator.TopicId)
        Me.TxtUser.Location = New System.Drawing.Point(210, 74)
        Me.TxtUser.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TxtUser.MaxLength = 0
        Me.TxtUser.Name = "TxtUser"
        Me.TxtUser.ReadOnly = True
        Me.TxtUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.TxtUser, True)
        Me.TxtUser.Size = New System.Drawing.Size(192, 26)
        Me.TxtUser.TabIndex = 3
        Me.TxtUser.Text = "TxtUser"
        '
        'CmdCancel
        '
        Me.CmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.CmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CmdCancel, "18")
        Me.HelpProvider1.SetHelpNavigator(Me.CmdCancel, System.Windows.Forms.HelpNavigator.TopicId)
        Me.CmdCancel.Location = New System.Drawing.Point(480, 98)
        Me.CmdCancel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CmdCancel, True)
        Me.CmdCancel.Size = New System.Drawing.Size(122, 38)
        Me.CmdCancel.TabIndex = 1
        Me.CmdCancel.Text = "Annuler"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'CmdOK
        '
        Me.CmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.CmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CmdOK, "18")
        Me.HelpProvider1.SetHelpNavigator(Me.CmdOK, System.Windows.Forms.HelpNavigator.TopicId)
        Me.CmdOK.Location = New System.Drawing.Point(480, 49)
        Me.CmdOK.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CmdOK, True)
        Me.CmdOK.Size = New System.Drawing.Size(122, 38)
        Me.CmdOK.TabIndex = 0
        Me.CmdOK.Text = "OK"
        Me.CmdOK.UseVisualStyleBackColor = False
        '
        'LblMsg
        '
        Me.LblMsg.BackColor = System.Drawing.SystemColors.Control
        Me.LblMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMsg.ForeColor = System.Drawing.Color.Red
        Me.LblMsg.Location = New System.Drawing.Point(60, 12)
        Me.LblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMsg.Size = New System.Drawing.Size(470, 51)
        Me.LblMsg.TabIndex = 5
        Me.LblMsg.Text = "Chargement en cours Patience !!!!"
        Me.LblMsg.Visible = False
        '
        'LblUser
        '
        Me.LblUser.BackColor = System.Drawing.SystemColors.Control
        Me.LblUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblUser.Location = New System.Drawing.Point(36, 74)
        Me.LblUser.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LblUser.Name = "LblUser"
        Me.LblUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblUser.Size = New System.Drawing.Size(165, 31)
        Me.LblUser.TabIndex = 2
        Me.LblUser.Text = "Nom utilisateur :"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "D:\Mes Documents\Visual Studio 2012\Projects\MajVersion\Aide\Mise à jour logiciel" & _
    " par internet.chm"
        '
        'frmDroits
        '
        Me.AcceptButton = Me.CmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(603, 189)
        Me.Controls.Add(Me.Stb)
        Me.Controls.Add(Me.TxtUser)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.LblUser)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpProvider1.SetHelpKeyword(Me, "18")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Location = New System.Drawing.Point(184, 250)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDroits"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Gestion des droits sur dossier"
        Me.Stb.ResumeLayout(False)
        Me.Stb.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region
End Class
