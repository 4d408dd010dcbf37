<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Configuration
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Configuration))
        Me.tab_frmConfiguration = New System.Windows.Forms.TabControl
        Me.tab_General = New System.Windows.Forms.TabPage
        Me.grp_InternetUpdate = New System.Windows.Forms.GroupBox
        Me.btn_UpdateControl = New System.Windows.Forms.Button
        Me.chk_VersionControl = New System.Windows.Forms.CheckBox
        Me.chk_SectionsControl = New System.Windows.Forms.CheckBox
        Me.grp_NiveauNDC = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.cmb_NiveauNDC = New System.Windows.Forms.ComboBox
        Me.lbl_NiveauNDC = New System.Windows.Forms.Label
        Me.grp_Language = New System.Windows.Forms.GroupBox
        Me.cmb_Language_Help = New System.Windows.Forms.ComboBox
        Me.lbl_Language_Help = New System.Windows.Forms.Label
        Me.cmb_LanguageNDC = New System.Windows.Forms.ComboBox
        Me.lbl_Language_NDC = New System.Windows.Forms.Label
        Me.cmb_LanguageInterface = New System.Windows.Forms.ComboBox
        Me.lbl_Language_Interface = New System.Windows.Forms.Label
        Me.tab_Environment = New System.Windows.Forms.TabPage
        Me.grp_Directories = New System.Windows.Forms.GroupBox
        Me.txt_SectionsDir = New System.Windows.Forms.TextBox
        Me.txt_WorkingDir = New System.Windows.Forms.TextBox
        Me.txt_ConfigDir = New System.Windows.Forms.TextBox
        Me.txt_InstallDir = New System.Windows.Forms.TextBox
        Me.lbl_SectionsDir = New System.Windows.Forms.Label
        Me.lbl_InstallDir = New System.Windows.Forms.Label
        Me.lbl_WorkingDir = New System.Windows.Forms.Label
        Me.lbl_ConfigDir = New System.Windows.Forms.Label
        Me.tab_Consts = New System.Windows.Forms.TabPage
        Me.grp_SteelConsts = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.lbl_SteelPoisson = New System.Windows.Forms.Label
        Me.lbl_SteelRho = New System.Windows.Forms.Label
        Me.txt_SteelRho = New System.Windows.Forms.TextBox
        Me.lbl_SteelRho_Unit = New System.Windows.Forms.Label
        Me.lbl_SteelYoung = New System.Windows.Forms.Label
        Me.txt_SteelYoung = New System.Windows.Forms.TextBox
        Me.lbl_EYOUNGUnit = New System.Windows.Forms.Label
        Me.lbl_SteelShear = New System.Windows.Forms.Label
        Me.txt_SteelShear = New System.Windows.Forms.TextBox
        Me.lbl_GSHEARUnit = New System.Windows.Forms.Label
        Me.txt_SteelPoisson = New System.Windows.Forms.TextBox
        Me.grp_GeneralConsts = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.lbl_Gravity = New System.Windows.Forms.Label
        Me.txt_Gravity = New System.Windows.Forms.TextBox
        Me.lbl_Gravity_Unit = New System.Windows.Forms.Label
        Me.tab_Units = New System.Windows.Forms.TabPage
        Me.grp_Units = New System.Windows.Forms.GroupBox
        Me.lbl_ForceUnit = New System.Windows.Forms.Label
        Me.cmb_ForceUnit = New System.Windows.Forms.ComboBox
        Me.lbl_LengthUnit = New System.Windows.Forms.Label
        Me.cmb_LengthUnit = New System.Windows.Forms.ComboBox
        Me.lbl_DimensionUnit = New System.Windows.Forms.Label
        Me.cmb_DimensionUnit = New System.Windows.Forms.ComboBox
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.btn_OK = New System.Windows.Forms.Button
        Me.tip_Configuration = New System.Windows.Forms.ToolTip(Me.components)
        Me.SelectFolderDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.etq_Expert = New System.Windows.Forms.Label
        Me.img_Expert = New System.Windows.Forms.PictureBox
        Me.hlp_Configuration = New System.Windows.Forms.HelpProvider
        Me.tab_frmConfiguration.SuspendLayout()
        Me.tab_General.SuspendLayout()
        Me.grp_InternetUpdate.SuspendLayout()
        Me.grp_NiveauNDC.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.grp_Language.SuspendLayout()
        Me.tab_Environment.SuspendLayout()
        Me.grp_Directories.SuspendLayout()
        Me.tab_Consts.SuspendLayout()
        Me.grp_SteelConsts.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.grp_GeneralConsts.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.tab_Units.SuspendLayout()
        Me.grp_Units.SuspendLayout()
        CType(Me.img_Expert, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tab_frmConfiguration
        '
        Me.tab_frmConfiguration.Controls.Add(Me.tab_General)
        Me.tab_frmConfiguration.Controls.Add(Me.tab_Environment)
        Me.tab_frmConfiguration.Controls.Add(Me.tab_Consts)
        Me.tab_frmConfiguration.Controls.Add(Me.tab_Units)
        Me.tab_frmConfiguration.Location = New System.Drawing.Point(12, 12)
        Me.tab_frmConfiguration.Name = "tab_frmConfiguration"
        Me.tab_frmConfiguration.SelectedIndex = 0
        Me.tab_frmConfiguration.Size = New System.Drawing.Size(434, 346)
        Me.tab_frmConfiguration.TabIndex = 1
        '
        'tab_General
        '
        Me.tab_General.BackColor = System.Drawing.Color.Transparent
        Me.tab_General.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.tab_General.Controls.Add(Me.grp_InternetUpdate)
        Me.tab_General.Controls.Add(Me.grp_NiveauNDC)
        Me.tab_General.Controls.Add(Me.grp_Language)
        Me.tab_General.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tab_General.Location = New System.Drawing.Point(4, 22)
        Me.tab_General.Margin = New System.Windows.Forms.Padding(0)
        Me.tab_General.Name = "tab_General"
        Me.tab_General.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_General.Size = New System.Drawing.Size(426, 320)
        Me.tab_General.TabIndex = 0
        Me.tab_General.Text = "General"
        '
        'grp_InternetUpdate
        '
        Me.grp_InternetUpdate.Controls.Add(Me.btn_UpdateControl)
        Me.grp_InternetUpdate.Controls.Add(Me.chk_VersionControl)
        Me.grp_InternetUpdate.Controls.Add(Me.chk_SectionsControl)
        Me.grp_InternetUpdate.Location = New System.Drawing.Point(15, 191)
        Me.grp_InternetUpdate.Name = "grp_InternetUpdate"
        Me.grp_InternetUpdate.Size = New System.Drawing.Size(397, 114)
        Me.grp_InternetUpdate.TabIndex = 12
        Me.grp_InternetUpdate.TabStop = False
        Me.grp_InternetUpdate.Text = "Updates"
        '
        'btn_UpdateControl
        '
        Me.btn_UpdateControl.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btn_UpdateControl.Location = New System.Drawing.Point(17, 80)
        Me.btn_UpdateControl.Name = "btn_UpdateControl"
        Me.btn_UpdateControl.Size = New System.Drawing.Size(361, 24)
        Me.btn_UpdateControl.TabIndex = 15
        Me.btn_UpdateControl.Text = "Check updates now"
        Me.btn_UpdateControl.UseVisualStyleBackColor = True
        '
        'chk_VersionControl
        '
        Me.chk_VersionControl.Checked = True
        Me.chk_VersionControl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_VersionControl.Location = New System.Drawing.Point(17, 20)
        Me.chk_VersionControl.Name = "chk_VersionControl"
        Me.chk_VersionControl.Size = New System.Drawing.Size(361, 24)
        Me.chk_VersionControl.TabIndex = 13
        Me.chk_VersionControl.Text = "New version checking at launch"
        Me.chk_VersionControl.UseVisualStyleBackColor = True
        '
        'chk_SectionsControl
        '
        Me.chk_SectionsControl.Checked = True
        Me.chk_SectionsControl.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_SectionsControl.Location = New System.Drawing.Point(17, 50)
        Me.chk_SectionsControl.Name = "chk_SectionsControl"
        Me.chk_SectionsControl.Size = New System.Drawing.Size(361, 24)
        Me.chk_SectionsControl.TabIndex = 14
        Me.chk_SectionsControl.Text = "New sections database checking at launch"
        Me.chk_SectionsControl.UseVisualStyleBackColor = True
        '
        'grp_NiveauNDC
        '
        Me.grp_NiveauNDC.Controls.Add(Me.TableLayoutPanel5)
        Me.grp_NiveauNDC.Location = New System.Drawing.Point(15, 125)
        Me.grp_NiveauNDC.Name = "grp_NiveauNDC"
        Me.grp_NiveauNDC.Size = New System.Drawing.Size(397, 60)
        Me.grp_NiveauNDC.TabIndex = 8
        Me.grp_NiveauNDC.TabStop = False
        Me.grp_NiveauNDC.Text = "Calculation sheet"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 52.54902!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 47.45098!))
        Me.TableLayoutPanel5.Controls.Add(Me.cmb_NiveauNDC, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.lbl_NiveauNDC, 0, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(57, 19)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(255, 30)
        Me.TableLayoutPanel5.TabIndex = 9
        '
        'cmb_NiveauNDC
        '
        Me.cmb_NiveauNDC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_NiveauNDC.FormattingEnabled = True
        Me.cmb_NiveauNDC.Location = New System.Drawing.Point(136, 3)
        Me.cmb_NiveauNDC.Name = "cmb_NiveauNDC"
        Me.cmb_NiveauNDC.Size = New System.Drawing.Size(101, 21)
        Me.cmb_NiveauNDC.TabIndex = 11
        '
        'lbl_NiveauNDC
        '
        Me.lbl_NiveauNDC.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_NiveauNDC.AutoSize = True
        Me.lbl_NiveauNDC.Location = New System.Drawing.Point(71, 8)
        Me.lbl_NiveauNDC.Name = "lbl_NiveauNDC"
        Me.lbl_NiveauNDC.Size = New System.Drawing.Size(59, 13)
        Me.lbl_NiveauNDC.TabIndex = 10
        Me.lbl_NiveauNDC.Text = "Detail level"
        '
        'grp_Language
        '
        Me.grp_Language.Controls.Add(Me.cmb_Language_Help)
        Me.grp_Language.Controls.Add(Me.lbl_Language_Help)
        Me.grp_Language.Controls.Add(Me.cmb_LanguageNDC)
        Me.grp_Language.Controls.Add(Me.lbl_Language_NDC)
        Me.grp_Language.Controls.Add(Me.cmb_LanguageInterface)
        Me.grp_Language.Controls.Add(Me.lbl_Language_Interface)
        Me.grp_Language.Location = New System.Drawing.Point(15, 6)
        Me.grp_Language.Name = "grp_Language"
        Me.grp_Language.Size = New System.Drawing.Size(397, 113)
        Me.grp_Language.TabIndex = 2
        Me.grp_Language.TabStop = False
        Me.grp_Language.Text = "Languages"
        '
        'cmb_Language_Help
        '
        Me.cmb_Language_Help.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmb_Language_Help.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Language_Help.FormattingEnabled = True
        Me.cmb_Language_Help.Location = New System.Drawing.Point(193, 77)
        Me.cmb_Language_Help.Name = "cmb_Language_Help"
        Me.cmb_Language_Help.Size = New System.Drawing.Size(102, 21)
        Me.cmb_Language_Help.TabIndex = 9
        '
        'lbl_Language_Help
        '
        Me.lbl_Language_Help.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_Language_Help.Location = New System.Drawing.Point(57, 80)
        Me.lbl_Language_Help.Name = "lbl_Language_Help"
        Me.lbl_Language_Help.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbl_Language_Help.Size = New System.Drawing.Size(130, 13)
        Me.lbl_Language_Help.TabIndex = 8
        Me.lbl_Language_Help.Text = "Help"
        '
        'cmb_LanguageNDC
        '
        Me.cmb_LanguageNDC.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmb_LanguageNDC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_LanguageNDC.FormattingEnabled = True
        Me.cmb_LanguageNDC.Location = New System.Drawing.Point(193, 50)
        Me.cmb_LanguageNDC.Name = "cmb_LanguageNDC"
        Me.cmb_LanguageNDC.Size = New System.Drawing.Size(102, 21)
        Me.cmb_LanguageNDC.TabIndex = 7
        '
        'lbl_Language_NDC
        '
        Me.lbl_Language_NDC.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_Language_NDC.Location = New System.Drawing.Point(57, 54)
        Me.lbl_Language_NDC.Name = "lbl_Language_NDC"
        Me.lbl_Language_NDC.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbl_Language_NDC.Size = New System.Drawing.Size(130, 13)
        Me.lbl_Language_NDC.TabIndex = 6
        Me.lbl_Language_NDC.Text = "Calculation sheet"
        '
        'cmb_LanguageInterface
        '
        Me.cmb_LanguageInterface.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmb_LanguageInterface.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_LanguageInterface.FormattingEnabled = True
        Me.cmb_LanguageInterface.Location = New System.Drawing.Point(193, 23)
        Me.cmb_LanguageInterface.Name = "cmb_LanguageInterface"
        Me.cmb_LanguageInterface.Size = New System.Drawing.Size(102, 21)
        Me.cmb_LanguageInterface.TabIndex = 5
        '
        'lbl_Language_Interface
        '
        Me.lbl_Language_Interface.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_Language_Interface.Location = New System.Drawing.Point(57, 27)
        Me.lbl_Language_Interface.Name = "lbl_Language_Interface"
        Me.lbl_Language_Interface.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbl_Language_Interface.Size = New System.Drawing.Size(130, 13)
        Me.lbl_Language_Interface.TabIndex = 4
        Me.lbl_Language_Interface.Text = "Interface"
        '
        'tab_Environment
        '
        Me.tab_Environment.BackColor = System.Drawing.Color.Transparent
        Me.tab_Environment.Controls.Add(Me.grp_Directories)
        Me.tab_Environment.Location = New System.Drawing.Point(4, 22)
        Me.tab_Environment.Name = "tab_Environment"
        Me.tab_Environment.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Environment.Size = New System.Drawing.Size(426, 320)
        Me.tab_Environment.TabIndex = 1
        Me.tab_Environment.Text = "Environment"
        '
        'grp_Directories
        '
        Me.grp_Directories.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_Directories.Controls.Add(Me.txt_SectionsDir)
        Me.grp_Directories.Controls.Add(Me.txt_WorkingDir)
        Me.grp_Directories.Controls.Add(Me.txt_ConfigDir)
        Me.grp_Directories.Controls.Add(Me.txt_InstallDir)
        Me.grp_Directories.Controls.Add(Me.lbl_SectionsDir)
        Me.grp_Directories.Controls.Add(Me.lbl_InstallDir)
        Me.grp_Directories.Controls.Add(Me.lbl_WorkingDir)
        Me.grp_Directories.Controls.Add(Me.lbl_ConfigDir)
        Me.grp_Directories.Location = New System.Drawing.Point(15, 9)
        Me.grp_Directories.Name = "grp_Directories"
        Me.grp_Directories.Size = New System.Drawing.Size(399, 243)
        Me.grp_Directories.TabIndex = 16
        Me.grp_Directories.TabStop = False
        Me.grp_Directories.Text = "Directories"
        '
        'txt_SectionsDir
        '
        Me.txt_SectionsDir.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txt_SectionsDir.Cursor = System.Windows.Forms.Cursors.Default
        Me.txt_SectionsDir.Location = New System.Drawing.Point(25, 199)
        Me.txt_SectionsDir.Name = "txt_SectionsDir"
        Me.txt_SectionsDir.ReadOnly = True
        Me.txt_SectionsDir.Size = New System.Drawing.Size(348, 20)
        Me.txt_SectionsDir.TabIndex = 24
        '
        'txt_WorkingDir
        '
        Me.txt_WorkingDir.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txt_WorkingDir.Location = New System.Drawing.Point(25, 148)
        Me.txt_WorkingDir.Name = "txt_WorkingDir"
        Me.txt_WorkingDir.Size = New System.Drawing.Size(348, 20)
        Me.txt_WorkingDir.TabIndex = 22
        '
        'txt_ConfigDir
        '
        Me.txt_ConfigDir.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txt_ConfigDir.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txt_ConfigDir.Location = New System.Drawing.Point(25, 95)
        Me.txt_ConfigDir.Name = "txt_ConfigDir"
        Me.txt_ConfigDir.ReadOnly = True
        Me.txt_ConfigDir.Size = New System.Drawing.Size(348, 20)
        Me.txt_ConfigDir.TabIndex = 20
        '
        'txt_InstallDir
        '
        Me.txt_InstallDir.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.txt_InstallDir.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.txt_InstallDir.Location = New System.Drawing.Point(25, 42)
        Me.txt_InstallDir.Name = "txt_InstallDir"
        Me.txt_InstallDir.ReadOnly = True
        Me.txt_InstallDir.Size = New System.Drawing.Size(348, 20)
        Me.txt_InstallDir.TabIndex = 18
        '
        'lbl_SectionsDir
        '
        Me.lbl_SectionsDir.AutoSize = True
        Me.lbl_SectionsDir.Location = New System.Drawing.Point(6, 183)
        Me.lbl_SectionsDir.Name = "lbl_SectionsDir"
        Me.lbl_SectionsDir.Size = New System.Drawing.Size(142, 13)
        Me.lbl_SectionsDir.TabIndex = 23
        Me.lbl_SectionsDir.Text = "PriroNor profils database"
        Me.lbl_SectionsDir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_InstallDir
        '
        Me.lbl_InstallDir.AutoSize = True
        Me.lbl_InstallDir.Location = New System.Drawing.Point(6, 26)
        Me.lbl_InstallDir.Name = "lbl_InstallDir"
        Me.lbl_InstallDir.Size = New System.Drawing.Size(100, 13)
        Me.lbl_InstallDir.TabIndex = 17
        Me.lbl_InstallDir.Text = "Installation directory"
        Me.lbl_InstallDir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_WorkingDir
        '
        Me.lbl_WorkingDir.AutoSize = True
        Me.lbl_WorkingDir.Location = New System.Drawing.Point(6, 132)
        Me.lbl_WorkingDir.Name = "lbl_WorkingDir"
        Me.lbl_WorkingDir.Size = New System.Drawing.Size(90, 13)
        Me.lbl_WorkingDir.TabIndex = 21
        Me.lbl_WorkingDir.Text = "Working directory"
        Me.lbl_WorkingDir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ConfigDir
        '
        Me.lbl_ConfigDir.AutoSize = True
        Me.lbl_ConfigDir.Location = New System.Drawing.Point(6, 79)
        Me.lbl_ConfigDir.Name = "lbl_ConfigDir"
        Me.lbl_ConfigDir.Size = New System.Drawing.Size(112, 13)
        Me.lbl_ConfigDir.TabIndex = 19
        Me.lbl_ConfigDir.Text = "Configuration directory"
        Me.lbl_ConfigDir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tab_Consts
        '
        Me.tab_Consts.BackColor = System.Drawing.Color.Transparent
        Me.tab_Consts.Controls.Add(Me.grp_SteelConsts)
        Me.tab_Consts.Controls.Add(Me.grp_GeneralConsts)
        Me.tab_Consts.Location = New System.Drawing.Point(4, 22)
        Me.tab_Consts.Name = "tab_Consts"
        Me.tab_Consts.Size = New System.Drawing.Size(426, 320)
        Me.tab_Consts.TabIndex = 4
        Me.tab_Consts.Text = "Consts"
        '
        'grp_SteelConsts
        '
        Me.grp_SteelConsts.Controls.Add(Me.TableLayoutPanel4)
        Me.grp_SteelConsts.Location = New System.Drawing.Point(18, 90)
        Me.grp_SteelConsts.Name = "grp_SteelConsts"
        Me.grp_SteelConsts.Size = New System.Drawing.Size(392, 157)
        Me.grp_SteelConsts.TabIndex = 30
        Me.grp_SteelConsts.TabStop = False
        Me.grp_SteelConsts.Text = "Steel parameters"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.92473!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.43011!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.37634!))
        Me.TableLayoutPanel4.Controls.Add(Me.lbl_SteelPoisson, 0, 3)
        Me.TableLayoutPanel4.Controls.Add(Me.lbl_SteelRho, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.txt_SteelRho, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lbl_SteelRho_Unit, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.lbl_SteelYoung, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.txt_SteelYoung, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lbl_EYOUNGUnit, 2, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.lbl_SteelShear, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.txt_SteelShear, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.lbl_GSHEARUnit, 2, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.txt_SteelPoisson, 1, 3)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(6, 24)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 4
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(372, 121)
        Me.TableLayoutPanel4.TabIndex = 31
        '
        'lbl_SteelPoisson
        '
        Me.lbl_SteelPoisson.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_SteelPoisson.AutoSize = True
        Me.lbl_SteelPoisson.Location = New System.Drawing.Point(105, 99)
        Me.lbl_SteelPoisson.Name = "lbl_SteelPoisson"
        Me.lbl_SteelPoisson.Size = New System.Drawing.Size(74, 13)
        Me.lbl_SteelPoisson.TabIndex = 41
        Me.lbl_SteelPoisson.Text = "Poisson factor"
        '
        'lbl_SteelRho
        '
        Me.lbl_SteelRho.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_SteelRho.AutoSize = True
        Me.lbl_SteelRho.Location = New System.Drawing.Point(137, 8)
        Me.lbl_SteelRho.Name = "lbl_SteelRho"
        Me.lbl_SteelRho.Size = New System.Drawing.Size(42, 13)
        Me.lbl_SteelRho.TabIndex = 32
        Me.lbl_SteelRho.Text = "Density"
        '
        'txt_SteelRho
        '
        Me.txt_SteelRho.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_SteelRho.Location = New System.Drawing.Point(185, 3)
        Me.txt_SteelRho.Name = "txt_SteelRho"
        Me.txt_SteelRho.ReadOnly = True
        Me.txt_SteelRho.Size = New System.Drawing.Size(70, 20)
        Me.txt_SteelRho.TabIndex = 33
        Me.txt_SteelRho.Text = "7850"
        Me.txt_SteelRho.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_SteelRho_Unit
        '
        Me.lbl_SteelRho_Unit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_SteelRho_Unit.AutoSize = True
        Me.lbl_SteelRho_Unit.Location = New System.Drawing.Point(261, 8)
        Me.lbl_SteelRho_Unit.Name = "lbl_SteelRho_Unit"
        Me.lbl_SteelRho_Unit.Size = New System.Drawing.Size(44, 13)
        Me.lbl_SteelRho_Unit.TabIndex = 34
        Me.lbl_SteelRho_Unit.Text = "kg/m^3"
        '
        'lbl_SteelYoung
        '
        Me.lbl_SteelYoung.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_SteelYoung.AutoSize = True
        Me.lbl_SteelYoung.Location = New System.Drawing.Point(91, 38)
        Me.lbl_SteelYoung.Name = "lbl_SteelYoung"
        Me.lbl_SteelYoung.Size = New System.Drawing.Size(88, 13)
        Me.lbl_SteelYoung.TabIndex = 35
        Me.lbl_SteelYoung.Text = "Young's Modulus"
        '
        'txt_SteelYoung
        '
        Me.txt_SteelYoung.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_SteelYoung.Location = New System.Drawing.Point(185, 33)
        Me.txt_SteelYoung.Name = "txt_SteelYoung"
        Me.txt_SteelYoung.ReadOnly = True
        Me.txt_SteelYoung.Size = New System.Drawing.Size(70, 20)
        Me.txt_SteelYoung.TabIndex = 36
        Me.txt_SteelYoung.Text = "210000"
        Me.txt_SteelYoung.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_EYOUNGUnit
        '
        Me.lbl_EYOUNGUnit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_EYOUNGUnit.AutoSize = True
        Me.lbl_EYOUNGUnit.Location = New System.Drawing.Point(261, 38)
        Me.lbl_EYOUNGUnit.Name = "lbl_EYOUNGUnit"
        Me.lbl_EYOUNGUnit.Size = New System.Drawing.Size(29, 13)
        Me.lbl_EYOUNGUnit.TabIndex = 37
        Me.lbl_EYOUNGUnit.Text = "MPa"
        '
        'lbl_SteelShear
        '
        Me.lbl_SteelShear.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_SteelShear.AutoSize = True
        Me.lbl_SteelShear.Location = New System.Drawing.Point(101, 68)
        Me.lbl_SteelShear.Name = "lbl_SteelShear"
        Me.lbl_SteelShear.Size = New System.Drawing.Size(78, 13)
        Me.lbl_SteelShear.TabIndex = 38
        Me.lbl_SteelShear.Text = "Shear Modulus"
        '
        'txt_SteelShear
        '
        Me.txt_SteelShear.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_SteelShear.Location = New System.Drawing.Point(185, 63)
        Me.txt_SteelShear.Name = "txt_SteelShear"
        Me.txt_SteelShear.ReadOnly = True
        Me.txt_SteelShear.Size = New System.Drawing.Size(70, 20)
        Me.txt_SteelShear.TabIndex = 39
        Me.txt_SteelShear.Text = "80769"
        Me.txt_SteelShear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_GSHEARUnit
        '
        Me.lbl_GSHEARUnit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_GSHEARUnit.AutoSize = True
        Me.lbl_GSHEARUnit.Location = New System.Drawing.Point(261, 68)
        Me.lbl_GSHEARUnit.Name = "lbl_GSHEARUnit"
        Me.lbl_GSHEARUnit.Size = New System.Drawing.Size(29, 13)
        Me.lbl_GSHEARUnit.TabIndex = 40
        Me.lbl_GSHEARUnit.Text = "MPa"
        '
        'txt_SteelPoisson
        '
        Me.txt_SteelPoisson.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_SteelPoisson.Location = New System.Drawing.Point(185, 93)
        Me.txt_SteelPoisson.Name = "txt_SteelPoisson"
        Me.txt_SteelPoisson.ReadOnly = True
        Me.txt_SteelPoisson.Size = New System.Drawing.Size(70, 20)
        Me.txt_SteelPoisson.TabIndex = 42
        Me.txt_SteelPoisson.Text = "0,30"
        Me.txt_SteelPoisson.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'grp_GeneralConsts
        '
        Me.grp_GeneralConsts.Controls.Add(Me.TableLayoutPanel3)
        Me.grp_GeneralConsts.Location = New System.Drawing.Point(17, 12)
        Me.grp_GeneralConsts.Name = "grp_GeneralConsts"
        Me.grp_GeneralConsts.Size = New System.Drawing.Size(393, 67)
        Me.grp_GeneralConsts.TabIndex = 25
        Me.grp_GeneralConsts.TabStop = False
        Me.grp_GeneralConsts.Text = "General parameters"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.65591!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.69893!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.37634!))
        Me.TableLayoutPanel3.Controls.Add(Me.lbl_Gravity, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txt_Gravity, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lbl_Gravity_Unit, 2, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(7, 19)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(372, 31)
        Me.TableLayoutPanel3.TabIndex = 26
        '
        'lbl_Gravity
        '
        Me.lbl_Gravity.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_Gravity.AutoSize = True
        Me.lbl_Gravity.Location = New System.Drawing.Point(138, 9)
        Me.lbl_Gravity.Name = "lbl_Gravity"
        Me.lbl_Gravity.Size = New System.Drawing.Size(40, 13)
        Me.lbl_Gravity.TabIndex = 27
        Me.lbl_Gravity.Text = "Gravity"
        '
        'txt_Gravity
        '
        Me.txt_Gravity.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Gravity.Location = New System.Drawing.Point(184, 5)
        Me.txt_Gravity.Name = "txt_Gravity"
        Me.txt_Gravity.ReadOnly = True
        Me.txt_Gravity.Size = New System.Drawing.Size(71, 20)
        Me.txt_Gravity.TabIndex = 28
        Me.txt_Gravity.Text = "9,81"
        Me.txt_Gravity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_Gravity_Unit
        '
        Me.lbl_Gravity_Unit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_Gravity_Unit.AutoSize = True
        Me.lbl_Gravity_Unit.Location = New System.Drawing.Point(261, 9)
        Me.lbl_Gravity_Unit.Name = "lbl_Gravity_Unit"
        Me.lbl_Gravity_Unit.Size = New System.Drawing.Size(37, 13)
        Me.lbl_Gravity_Unit.TabIndex = 29
        Me.lbl_Gravity_Unit.Text = "m/s^2"
        '
        'tab_Units
        '
        Me.tab_Units.Controls.Add(Me.grp_Units)
        Me.tab_Units.Location = New System.Drawing.Point(4, 22)
        Me.tab_Units.Name = "tab_Units"
        Me.tab_Units.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Units.Size = New System.Drawing.Size(426, 320)
        Me.tab_Units.TabIndex = 5
        Me.tab_Units.Text = "Units"
        '
        'grp_Units
        '
        Me.grp_Units.Controls.Add(Me.lbl_ForceUnit)
        Me.grp_Units.Controls.Add(Me.cmb_ForceUnit)
        Me.grp_Units.Controls.Add(Me.lbl_LengthUnit)
        Me.grp_Units.Controls.Add(Me.cmb_LengthUnit)
        Me.grp_Units.Controls.Add(Me.lbl_DimensionUnit)
        Me.grp_Units.Controls.Add(Me.cmb_DimensionUnit)
        Me.grp_Units.Location = New System.Drawing.Point(18, 17)
        Me.grp_Units.Name = "grp_Units"
        Me.grp_Units.Size = New System.Drawing.Size(388, 127)
        Me.grp_Units.TabIndex = 43
        Me.grp_Units.TabStop = False
        Me.grp_Units.Text = "Units"
        '
        'lbl_ForceUnit
        '
        Me.lbl_ForceUnit.Location = New System.Drawing.Point(72, 89)
        Me.lbl_ForceUnit.Name = "lbl_ForceUnit"
        Me.lbl_ForceUnit.Size = New System.Drawing.Size(121, 13)
        Me.lbl_ForceUnit.TabIndex = 50
        Me.lbl_ForceUnit.Text = "Force"
        Me.lbl_ForceUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_ForceUnit
        '
        Me.cmb_ForceUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ForceUnit.FormattingEnabled = True
        Me.cmb_ForceUnit.Location = New System.Drawing.Point(199, 86)
        Me.cmb_ForceUnit.Name = "cmb_ForceUnit"
        Me.cmb_ForceUnit.Size = New System.Drawing.Size(94, 21)
        Me.cmb_ForceUnit.TabIndex = 51
        '
        'lbl_LengthUnit
        '
        Me.lbl_LengthUnit.Location = New System.Drawing.Point(69, 34)
        Me.lbl_LengthUnit.Name = "lbl_LengthUnit"
        Me.lbl_LengthUnit.Size = New System.Drawing.Size(124, 13)
        Me.lbl_LengthUnit.TabIndex = 44
        Me.lbl_LengthUnit.Text = "Length"
        Me.lbl_LengthUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_LengthUnit
        '
        Me.cmb_LengthUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_LengthUnit.FormattingEnabled = True
        Me.cmb_LengthUnit.Location = New System.Drawing.Point(199, 31)
        Me.cmb_LengthUnit.Name = "cmb_LengthUnit"
        Me.cmb_LengthUnit.Size = New System.Drawing.Size(94, 21)
        Me.cmb_LengthUnit.TabIndex = 45
        '
        'lbl_DimensionUnit
        '
        Me.lbl_DimensionUnit.Location = New System.Drawing.Point(72, 62)
        Me.lbl_DimensionUnit.Name = "lbl_DimensionUnit"
        Me.lbl_DimensionUnit.Size = New System.Drawing.Size(121, 13)
        Me.lbl_DimensionUnit.TabIndex = 46
        Me.lbl_DimensionUnit.Text = "Dimension"
        Me.lbl_DimensionUnit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmb_DimensionUnit
        '
        Me.cmb_DimensionUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_DimensionUnit.FormattingEnabled = True
        Me.cmb_DimensionUnit.Location = New System.Drawing.Point(199, 59)
        Me.cmb_DimensionUnit.Name = "cmb_DimensionUnit"
        Me.cmb_DimensionUnit.Size = New System.Drawing.Size(94, 21)
        Me.cmb_DimensionUnit.TabIndex = 47
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(364, 364)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(82, 24)
        Me.btn_Cancel.TabIndex = 57
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.Location = New System.Drawing.Point(276, 364)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(82, 24)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'etq_Expert
        '
        Me.etq_Expert.AutoSize = True
        Me.etq_Expert.Location = New System.Drawing.Point(43, 370)
        Me.etq_Expert.Name = "etq_Expert"
        Me.etq_Expert.Size = New System.Drawing.Size(58, 13)
        Me.etq_Expert.TabIndex = 59
        Me.etq_Expert.Text = "etq_Expert"
        '
        'img_Expert
        '
        Me.img_Expert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.img_Expert.Image = CType(resources.GetObject("img_Expert.Image"), System.Drawing.Image)
        Me.img_Expert.Location = New System.Drawing.Point(12, 364)
        Me.img_Expert.Name = "img_Expert"
        Me.img_Expert.Size = New System.Drawing.Size(25, 26)
        Me.img_Expert.TabIndex = 58
        Me.img_Expert.TabStop = False
        '
        'Frm_Configuration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(458, 400)
        Me.Controls.Add(Me.etq_Expert)
        Me.Controls.Add(Me.img_Expert)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.tab_frmConfiguration)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Configuration.SetHelpKeyword(Me, "0024")
        Me.hlp_Configuration.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Configuration"
        Me.hlp_Configuration.SetShowHelp(Me, True)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuration"
        Me.tab_frmConfiguration.ResumeLayout(False)
        Me.tab_General.ResumeLayout(False)
        Me.grp_InternetUpdate.ResumeLayout(False)
        Me.grp_NiveauNDC.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.grp_Language.ResumeLayout(False)
        Me.tab_Environment.ResumeLayout(False)
        Me.grp_Directories.ResumeLayout(False)
        Me.grp_Directories.PerformLayout()
        Me.tab_Consts.ResumeLayout(False)
        Me.grp_SteelConsts.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.grp_GeneralConsts.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.tab_Units.ResumeLayout(False)
        Me.grp_Units.ResumeLayout(False)
        CType(Me.img_Expert, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tab_frmConfiguration As System.Windows.Forms.TabControl
    Friend WithEvents tab_General As System.Windows.Forms.TabPage
    Friend WithEvents grp_InternetUpdate As System.Windows.Forms.GroupBox
    Friend WithEvents btn_UpdateControl As System.Windows.Forms.Button
    Friend WithEvents chk_VersionControl As System.Windows.Forms.CheckBox
    Friend WithEvents chk_SectionsControl As System.Windows.Forms.CheckBox
    Friend WithEvents grp_NiveauNDC As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmb_NiveauNDC As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_NiveauNDC As System.Windows.Forms.Label
    Friend WithEvents grp_Language As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_LanguageNDC As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Language_NDC As System.Windows.Forms.Label
    Friend WithEvents lbl_Language_Interface As System.Windows.Forms.Label
    Friend WithEvents cmb_LanguageInterface As System.Windows.Forms.ComboBox
    Friend WithEvents tab_Environment As System.Windows.Forms.TabPage
    Friend WithEvents grp_Directories As System.Windows.Forms.GroupBox
    Friend WithEvents txt_SectionsDir As System.Windows.Forms.TextBox
    Friend WithEvents txt_WorkingDir As System.Windows.Forms.TextBox
    Friend WithEvents txt_ConfigDir As System.Windows.Forms.TextBox
    Friend WithEvents txt_InstallDir As System.Windows.Forms.TextBox
    Friend WithEvents lbl_SectionsDir As System.Windows.Forms.Label
    Friend WithEvents lbl_InstallDir As System.Windows.Forms.Label
    Friend WithEvents lbl_WorkingDir As System.Windows.Forms.Label
    Friend WithEvents lbl_ConfigDir As System.Windows.Forms.Label
    Friend WithEvents tab_Consts As System.Windows.Forms.TabPage
    Friend WithEvents grp_SteelConsts As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_SteelPoisson As System.Windows.Forms.Label
    Friend WithEvents lbl_SteelRho As System.Windows.Forms.Label
    Friend WithEvents txt_SteelRho As System.Windows.Forms.TextBox
    Friend WithEvents lbl_SteelRho_Unit As System.Windows.Forms.Label
    Friend WithEvents lbl_SteelYoung As System.Windows.Forms.Label
    Friend WithEvents txt_SteelYoung As System.Windows.Forms.TextBox
    Friend WithEvents lbl_EYOUNGUnit As System.Windows.Forms.Label
    Friend WithEvents lbl_SteelShear As System.Windows.Forms.Label
    Friend WithEvents txt_SteelShear As System.Windows.Forms.TextBox
    Friend WithEvents lbl_GSHEARUnit As System.Windows.Forms.Label
    Friend WithEvents txt_SteelPoisson As System.Windows.Forms.TextBox
    Friend WithEvents grp_GeneralConsts As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_Gravity As System.Windows.Forms.Label
    Friend WithEvents txt_Gravity As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Gravity_Unit As System.Windows.Forms.Label
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents tip_Configuration As System.Windows.Forms.ToolTip
    Friend WithEvents SelectFolderDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tab_Units As System.Windows.Forms.TabPage
    Friend WithEvents cmb_DimensionUnit As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_DimensionUnit As System.Windows.Forms.Label
    Friend WithEvents cmb_LengthUnit As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_LengthUnit As System.Windows.Forms.Label
    Friend WithEvents grp_Units As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_ForceUnit As System.Windows.Forms.Label
    Friend WithEvents cmb_ForceUnit As System.Windows.Forms.ComboBox
    Friend WithEvents etq_Expert As System.Windows.Forms.Label
    Friend WithEvents img_Expert As System.Windows.Forms.PictureBox
    Friend WithEvents hlp_Configuration As System.Windows.Forms.HelpProvider
    Friend WithEvents cmb_Language_Help As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Language_Help As System.Windows.Forms.Label
End Class
