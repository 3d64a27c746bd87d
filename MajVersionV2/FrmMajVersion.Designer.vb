<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMajVersion
#Region "Code généré par le Concepteur Windows Form "
	Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
	
	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
	'Ne la modifiez pas à l'aide de l'éditeur de code.
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents CmdLocal As System.Windows.Forms.Button
    Public WithEvents CmdRight As System.Windows.Forms.Button
    Public WithEvents Trv1 As System.Windows.Forms.TreeView
    Public WithEvents CmdLog As System.Windows.Forms.Button
    Public WithEvents _Stb_Panel1 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents _Stb_Panel2 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents _Stb_Panel3 As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents Stb As System.Windows.Forms.StatusStrip
    Public WithEvents Gag As System.Windows.Forms.ProgressBar
    Public WithEvents LstV As System.Windows.Forms.ListView
    Public WithEvents ChkDelete As System.Windows.Forms.CheckBox
	'NOTE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMajVersion))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdLocal = New System.Windows.Forms.Button()
        Me.CmdRight = New System.Windows.Forms.Button()
        Me.Trv1 = New System.Windows.Forms.TreeView()
        Me.CmdLog = New System.Windows.Forms.Button()
        Me.Stb = New System.Windows.Forms.StatusStrip()
        Me._Stb_Panel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me._Stb_Panel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me._Stb_Panel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Gag = New System.Windows.Forms.ProgressBar()
        Me.LstV = New System.Windows.Forms.ListView()
        Me.ChkDelete = New System.Windows.Forms.CheckBox()
        Me.CmdSearch0 = New System.Windows.Forms.Button()
        Me.CmdSearch1 = New System.Windows.Forms.Button()
        Me.CmdMAJ0 = New System.Windows.Forms.Button()
        Me.CmdMAJ1 = New System.Windows.Forms.Button()
        Me.LblDir0 = New System.Windows.Forms.Label()
        Me.LblDir1 = New System.Windows.Forms.Label()
        Me.LblDir2 = New System.Windows.Forms.Label()
        Me.LblTitre0 = New System.Windows.Forms.Label()
        Me.LblTitre1 = New System.Windows.Forms.Label()
        Me.LblTitre2 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.CmdConfig = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Stb.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmdLocal
        '
        Me.CmdLocal.BackColor = System.Drawing.SystemColors.Control
        Me.CmdLocal.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdLocal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CmdLocal, "17")
        Me.HelpProvider1.SetHelpNavigator(Me.CmdLocal, System.Windows.Forms.HelpNavigator.TopicId)
        Me.CmdLocal.Location = New System.Drawing.Point(334, 108)
        Me.CmdLocal.Name = "CmdLocal"
        Me.CmdLocal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CmdLocal, True)
        Me.CmdLocal.Size = New System.Drawing.Size(121, 32)
        Me.CmdLocal.TabIndex = 9
        Me.CmdLocal.Text = "Recherche Manuel"
        Me.CmdLocal.UseVisualStyleBackColor = False
        Me.CmdLocal.Visible = False
        '
        'CmdRight
        '
        Me.CmdRight.BackColor = System.Drawing.SystemColors.Control
        Me.CmdRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CmdRight, "13")
        Me.HelpProvider1.SetHelpNavigator(Me.CmdRight, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.CmdRight, "")
        Me.CmdRight.Location = New System.Drawing.Point(617, 9)
        Me.CmdRight.Name = "CmdRight"
        Me.CmdRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CmdRight, True)
        Me.CmdRight.Size = New System.Drawing.Size(192, 31)
        Me.CmdRight.TabIndex = 12
        Me.CmdRight.Text = "Ajout droit dossier programme"
        Me.CmdRight.UseVisualStyleBackColor = False
        '
        'Trv1
        '
        Me.Trv1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Trv1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider1.SetHelpKeyword(Me.Trv1, "7")
        Me.HelpProvider1.SetHelpNavigator(Me.Trv1, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Trv1.LabelEdit = True
        Me.Trv1.Location = New System.Drawing.Point(3, 414)
        Me.Trv1.Name = "Trv1"
        Me.HelpProvider1.SetShowHelp(Me.Trv1, True)
        Me.Trv1.Size = New System.Drawing.Size(897, 175)
        Me.Trv1.TabIndex = 3
        '
        'CmdLog
        '
        Me.CmdLog.BackColor = System.Drawing.SystemColors.Control
        Me.CmdLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdLog.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CmdLog, "6")
        Me.HelpProvider1.SetHelpNavigator(Me.CmdLog, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.CmdLog, "")
        Me.CmdLog.Location = New System.Drawing.Point(481, 108)
        Me.CmdLog.Name = "CmdLog"
        Me.CmdLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CmdLog, True)
        Me.CmdLog.Size = New System.Drawing.Size(161, 68)
        Me.CmdLog.TabIndex = 11
        Me.CmdLog.Text = "Ouvrir fichier LOG"
        Me.CmdLog.UseVisualStyleBackColor = False
        '
        'Stb
        '
        Me.Stb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me._Stb_Panel1, Me._Stb_Panel2, Me._Stb_Panel3})
        Me.Stb.Location = New System.Drawing.Point(0, 592)
        Me.Stb.Name = "Stb"
        Me.Stb.Size = New System.Drawing.Size(903, 25)
        Me.Stb.TabIndex = 1
        '
        '_Stb_Panel1
        '
        Me._Stb_Panel1.AutoSize = False
        Me._Stb_Panel1.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me._Stb_Panel1.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._Stb_Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me._Stb_Panel1.Name = "_Stb_Panel1"
        Me._Stb_Panel1.Size = New System.Drawing.Size(134, 25)
        Me._Stb_Panel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Stb_Panel1.ToolTipText = "Nombre de fichier"
        '
        '_Stb_Panel2
        '
        Me._Stb_Panel2.AutoSize = False
        Me._Stb_Panel2.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me._Stb_Panel2.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._Stb_Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me._Stb_Panel2.Name = "_Stb_Panel2"
        Me._Stb_Panel2.Size = New System.Drawing.Size(201, 25)
        Me._Stb_Panel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._Stb_Panel2.ToolTipText = "Taille totale à copier"
        '
        '_Stb_Panel3
        '
        Me._Stb_Panel3.AutoSize = False
        Me._Stb_Panel3.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me._Stb_Panel3.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me._Stb_Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me._Stb_Panel3.Name = "_Stb_Panel3"
        Me._Stb_Panel3.Size = New System.Drawing.Size(335, 25)
        Me._Stb_Panel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Gag
        '
        Me.Gag.Location = New System.Drawing.Point(3, 384)
        Me.Gag.Name = "Gag"
        Me.Gag.Size = New System.Drawing.Size(897, 23)
        Me.Gag.TabIndex = 2
        '
        'LstV
        '
        Me.LstV.BackColor = System.Drawing.SystemColors.Window
        Me.LstV.CheckBoxes = True
        Me.LstV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstV.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpProvider1.SetHelpKeyword(Me.LstV, "8")
        Me.HelpProvider1.SetHelpNavigator(Me.LstV, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.LstV, "")
        Me.LstV.LabelEdit = True
        Me.LstV.Location = New System.Drawing.Point(3, 203)
        Me.LstV.Name = "LstV"
        Me.HelpProvider1.SetShowHelp(Me.LstV, True)
        Me.LstV.Size = New System.Drawing.Size(897, 175)
        Me.LstV.TabIndex = 1
        Me.LstV.UseCompatibleStateImageBehavior = False
        Me.LstV.View = System.Windows.Forms.View.Details
        '
        'ChkDelete
        '
        Me.ChkDelete.BackColor = System.Drawing.SystemColors.Control
        Me.ChkDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkDelete.Location = New System.Drawing.Point(6, 81)
        Me.ChkDelete.Name = "ChkDelete"
        Me.ChkDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkDelete.Size = New System.Drawing.Size(150, 18)
        Me.ChkDelete.TabIndex = 6
        Me.ChkDelete.Text = "Ne pas supprimer ZIP"
        Me.ChkDelete.UseVisualStyleBackColor = False
        '
        'CmdSearch0
        '
        Me.CmdSearch0.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSearch0.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdSearch0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CmdSearch0, "4")
        Me.HelpProvider1.SetHelpNavigator(Me.CmdSearch0, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.CmdSearch0, "")
        Me.CmdSearch0.Location = New System.Drawing.Point(6, 105)
        Me.CmdSearch0.Name = "CmdSearch0"
        Me.CmdSearch0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CmdSearch0, True)
        Me.CmdSearch0.Size = New System.Drawing.Size(321, 37)
        Me.CmdSearch0.TabIndex = 8
        Me.CmdSearch0.Tag = "0"
        Me.CmdSearch0.Text = "Recherche Mise à jour module sur Internet"
        Me.CmdSearch0.UseVisualStyleBackColor = False
        '
        'CmdSearch1
        '
        Me.CmdSearch1.BackColor = System.Drawing.SystemColors.Control
        Me.CmdSearch1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdSearch1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdSearch1.Location = New System.Drawing.Point(666, 105)
        Me.CmdSearch1.Name = "CmdSearch1"
        Me.CmdSearch1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdSearch1.Size = New System.Drawing.Size(81, 32)
        Me.CmdSearch1.TabIndex = 13
        Me.CmdSearch1.Tag = "1"
        Me.CmdSearch1.Text = "Test Lecture"
        Me.CmdSearch1.UseVisualStyleBackColor = False
        Me.CmdSearch1.Visible = False
        '
        'CmdMAJ0
        '
        Me.CmdMAJ0.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMAJ0.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMAJ0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CmdMAJ0, "5")
        Me.HelpProvider1.SetHelpNavigator(Me.CmdMAJ0, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.CmdMAJ0, "")
        Me.CmdMAJ0.Location = New System.Drawing.Point(6, 149)
        Me.CmdMAJ0.Name = "CmdMAJ0"
        Me.CmdMAJ0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CmdMAJ0, True)
        Me.CmdMAJ0.Size = New System.Drawing.Size(321, 37)
        Me.CmdMAJ0.TabIndex = 10
        Me.CmdMAJ0.Tag = "0"
        Me.CmdMAJ0.Text = "Installer Mise à jour module"
        Me.CmdMAJ0.UseVisualStyleBackColor = False
        Me.CmdMAJ0.Visible = False
        '
        'CmdMAJ1
        '
        Me.CmdMAJ1.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMAJ1.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMAJ1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMAJ1.Location = New System.Drawing.Point(666, 149)
        Me.CmdMAJ1.Name = "CmdMAJ1"
        Me.CmdMAJ1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMAJ1.Size = New System.Drawing.Size(81, 30)
        Me.CmdMAJ1.TabIndex = 14
        Me.CmdMAJ1.Tag = "1"
        Me.CmdMAJ1.Text = "Test MAJ"
        Me.CmdMAJ1.UseVisualStyleBackColor = False
        Me.CmdMAJ1.Visible = False
        '
        'LblDir0
        '
        Me.LblDir0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDir0.Location = New System.Drawing.Point(130, 16)
        Me.LblDir0.Name = "LblDir0"
        Me.LblDir0.Size = New System.Drawing.Size(481, 16)
        Me.LblDir0.TabIndex = 1
        Me.LblDir0.Tag = "0"
        Me.LblDir0.Text = "LblDir0"
        '
        'LblDir1
        '
        Me.LblDir1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDir1.Location = New System.Drawing.Point(130, 37)
        Me.LblDir1.Name = "LblDir1"
        Me.LblDir1.Size = New System.Drawing.Size(481, 16)
        Me.LblDir1.TabIndex = 3
        Me.LblDir1.Tag = "1"
        Me.LblDir1.Text = "LblDir1"
        '
        'LblDir2
        '
        Me.LblDir2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDir2.Location = New System.Drawing.Point(130, 62)
        Me.LblDir2.Name = "LblDir2"
        Me.LblDir2.Size = New System.Drawing.Size(481, 16)
        Me.LblDir2.TabIndex = 5
        Me.LblDir2.Tag = "2"
        Me.LblDir2.Text = "LblDir2"
        Me.LblDir2.Visible = False
        '
        'LblTitre0
        '
        Me.LblTitre0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTitre0.Location = New System.Drawing.Point(6, 16)
        Me.LblTitre0.Name = "LblTitre0"
        Me.LblTitre0.Size = New System.Drawing.Size(105, 16)
        Me.LblTitre0.TabIndex = 0
        Me.LblTitre0.Tag = "0"
        Me.LblTitre0.Text = "Dossier Programme"
        '
        'LblTitre1
        '
        Me.LblTitre1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTitre1.Location = New System.Drawing.Point(6, 37)
        Me.LblTitre1.Name = "LblTitre1"
        Me.LblTitre1.Size = New System.Drawing.Size(105, 16)
        Me.LblTitre1.TabIndex = 2
        Me.LblTitre1.Tag = "1"
        Me.LblTitre1.Text = "Dossier Temporaire"
        '
        'LblTitre2
        '
        Me.LblTitre2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblTitre2.Location = New System.Drawing.Point(6, 62)
        Me.LblTitre2.Name = "LblTitre2"
        Me.LblTitre2.Size = New System.Drawing.Size(105, 16)
        Me.LblTitre2.TabIndex = 4
        Me.LblTitre2.Tag = "2"
        Me.LblTitre2.Text = "Dossier Data"
        Me.LblTitre2.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "D:\Mes Documents\Visual Studio 2012\Projects\MajVersion\Aide\Mise à jour logiciel p" & _
    "ar internet.chm"
        '
        'CmdConfig
        '
        Me.CmdConfig.BackColor = System.Drawing.SystemColors.Control
        Me.CmdConfig.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdConfig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.CmdConfig, "16")
        Me.HelpProvider1.SetHelpNavigator(Me.CmdConfig, System.Windows.Forms.HelpNavigator.TopicId)
        Me.HelpProvider1.SetHelpString(Me.CmdConfig, "")
        Me.CmdConfig.Location = New System.Drawing.Point(617, 46)
        Me.CmdConfig.Name = "CmdConfig"
        Me.CmdConfig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me.CmdConfig, True)
        Me.CmdConfig.Size = New System.Drawing.Size(192, 31)
        Me.CmdConfig.TabIndex = 13
        Me.CmdConfig.Text = "Charge configuration manuellement"
        Me.CmdConfig.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LstV, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Trv1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Gag, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(903, 592)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CmdConfig)
        Me.GroupBox1.Controls.Add(Me.ChkDelete)
        Me.GroupBox1.Controls.Add(Me.LblTitre2)
        Me.GroupBox1.Controls.Add(Me.LblTitre0)
        Me.GroupBox1.Controls.Add(Me.CmdLog)
        Me.GroupBox1.Controls.Add(Me.LblTitre1)
        Me.GroupBox1.Controls.Add(Me.CmdRight)
        Me.GroupBox1.Controls.Add(Me.CmdLocal)
        Me.GroupBox1.Controls.Add(Me.LblDir2)
        Me.GroupBox1.Controls.Add(Me.CmdSearch0)
        Me.GroupBox1.Controls.Add(Me.CmdMAJ0)
        Me.GroupBox1.Controls.Add(Me.LblDir1)
        Me.GroupBox1.Controls.Add(Me.CmdSearch1)
        Me.GroupBox1.Controls.Add(Me.LblDir0)
        Me.GroupBox1.Controls.Add(Me.CmdMAJ1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(897, 194)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'FrmMajVersion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(903, 617)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Stb)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpProvider1.SetHelpKeyword(Me, "")
        Me.HelpProvider1.SetHelpString(Me, "Introduction")
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMajVersion"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.Text = "Maj Version"
        Me.Stb.ResumeLayout(False)
        Me.Stb.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents CmdSearch0 As System.Windows.Forms.Button
    Public WithEvents CmdSearch1 As System.Windows.Forms.Button
    Public WithEvents CmdMAJ0 As System.Windows.Forms.Button
    Public WithEvents CmdMAJ1 As System.Windows.Forms.Button
    Friend WithEvents LblDir0 As System.Windows.Forms.Label
    Friend WithEvents LblDir1 As System.Windows.Forms.Label
    Friend WithEvents LblDir2 As System.Windows.Forms.Label
    Friend WithEvents LblTitre0 As System.Windows.Forms.Label
    Friend WithEvents LblTitre1 As System.Windows.Forms.Label
    Friend WithEvents LblTitre2 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents CmdConfig As System.Windows.Forms.Button
#End Region 
End Class
