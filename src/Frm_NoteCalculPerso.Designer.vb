<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_NoteCalculPerso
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_NoteCalculPerso))
        Me.grp_Data = New System.Windows.Forms.GroupBox
        Me.chk_PortalFrame_FEModel = New System.Windows.Forms.CheckBox
        Me.chk_PortalFrame_SLS = New System.Windows.Forms.CheckBox
        Me.chk_PortalFrame_ULS = New System.Windows.Forms.CheckBox
        Me.chk_PortalFrame_LoadCases = New System.Windows.Forms.CheckBox
        Me.chk_PortalFrame_Loads = New System.Windows.Forms.CheckBox
        Me.chk_PortalFrame_Restraints = New System.Windows.Forms.CheckBox
        Me.chk_PortalFrame_Supports = New System.Windows.Forms.CheckBox
        Me.chk_PortalFrame_Haunches = New System.Windows.Forms.CheckBox
        Me.chk_PortalFrame_Sections = New System.Windows.Forms.CheckBox
        Me.chk_CalculationParameters = New System.Windows.Forms.CheckBox
        Me.chk_Building = New System.Windows.Forms.CheckBox
        Me.chk_PortalFrame = New System.Windows.Forms.CheckBox
        Me.grp_AnalysisResults = New System.Windows.Forms.GroupBox
        Me.chk_CriticalFactors = New System.Windows.Forms.CheckBox
        Me.btn_ListSLSComb = New System.Windows.Forms.Button
        Me.btn_ListULSComb = New System.Windows.Forms.Button
        Me.btn_ListLoadCases = New System.Windows.Forms.Button
        Me.chk_OnlyMaxValues = New System.Windows.Forms.CheckBox
        Me.tpanel_Results = New System.Windows.Forms.TableLayoutPanel
        Me.chk_InternalForces_ULS = New System.Windows.Forms.CheckBox
        Me.chk_InternalForces_LoadCases = New System.Windows.Forms.CheckBox
        Me.lbl_LoadCases = New System.Windows.Forms.Label
        Me.lbl_ULS = New System.Windows.Forms.Label
        Me.lbl_SLS = New System.Windows.Forms.Label
        Me.chk_Reactions_SLS = New System.Windows.Forms.CheckBox
        Me.chk_Reactions_LoadCases = New System.Windows.Forms.CheckBox
        Me.chk_Reactions_ULS = New System.Windows.Forms.CheckBox
        Me.chk_Reactions = New System.Windows.Forms.CheckBox
        Me.chk_Displacements = New System.Windows.Forms.CheckBox
        Me.chk_Displacements_LoadCases = New System.Windows.Forms.CheckBox
        Me.chk_Displacements_ULS = New System.Windows.Forms.CheckBox
        Me.chk_Displacements_SLS = New System.Windows.Forms.CheckBox
        Me.chk_InternalForces_SLS = New System.Windows.Forms.CheckBox
        Me.chk_InternalForces = New System.Windows.Forms.CheckBox
        Me.chk_AnalysisResults = New System.Windows.Forms.CheckBox
        Me.btn_OK = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.grp_VerificationResults = New System.Windows.Forms.GroupBox
        Me.btn_ElementsList = New System.Windows.Forms.Button
        Me.chk_VerificationSLS = New System.Windows.Forms.CheckBox
        Me.chk_VerificationULS = New System.Windows.Forms.CheckBox
        Me.chk_VerificationResults = New System.Windows.Forms.CheckBox
        Me.hlp_PersoCalculationSheet = New System.Windows.Forms.HelpProvider
        Me.chk_Modal = New System.Windows.Forms.CheckBox
        Me.grp_Data.SuspendLayout()
        Me.grp_AnalysisResults.SuspendLayout()
        Me.tpanel_Results.SuspendLayout()
        Me.grp_VerificationResults.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp_Data
        '
        Me.grp_Data.Controls.Add(Me.chk_PortalFrame_FEModel)
        Me.grp_Data.Controls.Add(Me.chk_PortalFrame_SLS)
        Me.grp_Data.Controls.Add(Me.chk_PortalFrame_ULS)
        Me.grp_Data.Controls.Add(Me.chk_PortalFrame_LoadCases)
        Me.grp_Data.Controls.Add(Me.chk_PortalFrame_Loads)
        Me.grp_Data.Controls.Add(Me.chk_PortalFrame_Restraints)
        Me.grp_Data.Controls.Add(Me.chk_PortalFrame_Supports)
        Me.grp_Data.Controls.Add(Me.chk_PortalFrame_Haunches)
        Me.grp_Data.Controls.Add(Me.chk_PortalFrame_Sections)
        Me.grp_Data.Controls.Add(Me.chk_CalculationParameters)
        Me.grp_Data.Controls.Add(Me.chk_Building)
        Me.grp_Data.Controls.Add(Me.chk_PortalFrame)
        Me.grp_Data.Location = New System.Drawing.Point(13, 13)
        Me.grp_Data.Name = "grp_Data"
        Me.grp_Data.Size = New System.Drawing.Size(608, 170)
        Me.grp_Data.TabIndex = 0
        Me.grp_Data.TabStop = False
        Me.grp_Data.Text = "Data"
        '
        'chk_PortalFrame_FEModel
        '
        Me.chk_PortalFrame_FEModel.AutoSize = True
        Me.chk_PortalFrame_FEModel.Location = New System.Drawing.Point(472, 135)
        Me.chk_PortalFrame_FEModel.Name = "chk_PortalFrame_FEModel"
        Me.chk_PortalFrame_FEModel.Size = New System.Drawing.Size(70, 17)
        Me.chk_PortalFrame_FEModel.TabIndex = 9
        Me.chk_PortalFrame_FEModel.Text = "FE model"
        Me.chk_PortalFrame_FEModel.UseVisualStyleBackColor = True
        '
        'chk_PortalFrame_SLS
        '
        Me.chk_PortalFrame_SLS.AutoSize = True
        Me.chk_PortalFrame_SLS.Location = New System.Drawing.Point(281, 135)
        Me.chk_PortalFrame_SLS.Name = "chk_PortalFrame_SLS"
        Me.chk_PortalFrame_SLS.Size = New System.Drawing.Size(111, 17)
        Me.chk_PortalFrame_SLS.TabIndex = 8
        Me.chk_PortalFrame_SLS.Text = "SLS combinations"
        Me.chk_PortalFrame_SLS.UseVisualStyleBackColor = True
        '
        'chk_PortalFrame_ULS
        '
        Me.chk_PortalFrame_ULS.AutoSize = True
        Me.chk_PortalFrame_ULS.Location = New System.Drawing.Point(45, 135)
        Me.chk_PortalFrame_ULS.Name = "chk_PortalFrame_ULS"
        Me.chk_PortalFrame_ULS.Size = New System.Drawing.Size(112, 17)
        Me.chk_PortalFrame_ULS.TabIndex = 7
        Me.chk_PortalFrame_ULS.Text = "ULS combinations"
        Me.chk_PortalFrame_ULS.UseVisualStyleBackColor = True
        '
        'chk_PortalFrame_LoadCases
        '
        Me.chk_PortalFrame_LoadCases.AutoSize = True
        Me.chk_PortalFrame_LoadCases.Location = New System.Drawing.Point(472, 112)
        Me.chk_PortalFrame_LoadCases.Name = "chk_PortalFrame_LoadCases"
        Me.chk_PortalFrame_LoadCases.Size = New System.Drawing.Size(81, 17)
        Me.chk_PortalFrame_LoadCases.TabIndex = 6
        Me.chk_PortalFrame_LoadCases.Text = "Load cases"
        Me.chk_PortalFrame_LoadCases.UseVisualStyleBackColor = True
        '
        'chk_PortalFrame_Loads
        '
        Me.chk_PortalFrame_Loads.AutoSize = True
        Me.chk_PortalFrame_Loads.Location = New System.Drawing.Point(281, 112)
        Me.chk_PortalFrame_Loads.Name = "chk_PortalFrame_Loads"
        Me.chk_PortalFrame_Loads.Size = New System.Drawing.Size(55, 17)
        Me.chk_PortalFrame_Loads.TabIndex = 5
        Me.chk_PortalFrame_Loads.Text = "Loads"
        Me.chk_PortalFrame_Loads.UseVisualStyleBackColor = True
        '
        'chk_PortalFrame_Restraints
        '
        Me.chk_PortalFrame_Restraints.AutoSize = True
        Me.chk_PortalFrame_Restraints.Location = New System.Drawing.Point(45, 112)
        Me.chk_PortalFrame_Restraints.Name = "chk_PortalFrame_Restraints"
        Me.chk_PortalFrame_Restraints.Size = New System.Drawing.Size(73, 17)
        Me.chk_PortalFrame_Restraints.TabIndex = 4
        Me.chk_PortalFrame_Restraints.Text = "Restraints"
        Me.chk_PortalFrame_Restraints.UseVisualStyleBackColor = True
        '
        'chk_PortalFrame_Supports
        '
        Me.chk_PortalFrame_Supports.AutoSize = True
        Me.chk_PortalFrame_Supports.Location = New System.Drawing.Point(472, 89)
        Me.chk_PortalFrame_Supports.Name = "chk_PortalFrame_Supports"
        Me.chk_PortalFrame_Supports.Size = New System.Drawing.Size(68, 17)
        Me.chk_PortalFrame_Supports.TabIndex = 3
        Me.chk_PortalFrame_Supports.Text = "Supports"
        Me.chk_PortalFrame_Supports.UseVisualStyleBackColor = True
        '
        'chk_PortalFrame_Haunches
        '
        Me.chk_PortalFrame_Haunches.AutoSize = True
        Me.chk_PortalFrame_Haunches.Location = New System.Drawing.Point(281, 89)
        Me.chk_PortalFrame_Haunches.Name = "chk_PortalFrame_Haunches"
        Me.chk_PortalFrame_Haunches.Size = New System.Drawing.Size(75, 17)
        Me.chk_PortalFrame_Haunches.TabIndex = 2
        Me.chk_PortalFrame_Haunches.Text = "Haunches"
        Me.chk_PortalFrame_Haunches.UseVisualStyleBackColor = True
        '
        'chk_PortalFrame_Sections
        '
        Me.chk_PortalFrame_Sections.AutoSize = True
        Me.chk_PortalFrame_Sections.Location = New System.Drawing.Point(45, 89)
        Me.chk_PortalFrame_Sections.Name = "chk_PortalFrame_Sections"
        Me.chk_PortalFrame_Sections.Size = New System.Drawing.Size(67, 17)
        Me.chk_PortalFrame_Sections.TabIndex = 1
        Me.chk_PortalFrame_Sections.Text = "Sections"
        Me.chk_PortalFrame_Sections.UseVisualStyleBackColor = True
        '
        'chk_CalculationParameters
        '
        Me.chk_CalculationParameters.AutoSize = True
        Me.chk_CalculationParameters.Location = New System.Drawing.Point(23, 43)
        Me.chk_CalculationParameters.Name = "chk_CalculationParameters"
        Me.chk_CalculationParameters.Size = New System.Drawing.Size(133, 17)
        Me.chk_CalculationParameters.TabIndex = 0
        Me.chk_CalculationParameters.Text = "Calculation parameters"
        Me.chk_CalculationParameters.UseVisualStyleBackColor = True
        '
        'chk_Building
        '
        Me.chk_Building.AutoSize = True
        Me.chk_Building.Location = New System.Drawing.Point(23, 20)
        Me.chk_Building.Name = "chk_Building"
        Me.chk_Building.Size = New System.Drawing.Size(63, 17)
        Me.chk_Building.TabIndex = 0
        Me.chk_Building.Text = "Building"
        Me.chk_Building.UseVisualStyleBackColor = True
        '
        'chk_PortalFrame
        '
        Me.chk_PortalFrame.AutoSize = True
        Me.chk_PortalFrame.Location = New System.Drawing.Point(23, 66)
        Me.chk_PortalFrame.Name = "chk_PortalFrame"
        Me.chk_PortalFrame.Size = New System.Drawing.Size(82, 17)
        Me.chk_PortalFrame.TabIndex = 0
        Me.chk_PortalFrame.Text = "Portal frame"
        Me.chk_PortalFrame.UseVisualStyleBackColor = True
        '
        'grp_AnalysisResults
        '
        Me.grp_AnalysisResults.Controls.Add(Me.chk_Modal)
        Me.grp_AnalysisResults.Controls.Add(Me.chk_CriticalFactors)
        Me.grp_AnalysisResults.Controls.Add(Me.btn_ListSLSComb)
        Me.grp_AnalysisResults.Controls.Add(Me.btn_ListULSComb)
        Me.grp_AnalysisResults.Controls.Add(Me.btn_ListLoadCases)
        Me.grp_AnalysisResults.Controls.Add(Me.chk_OnlyMaxValues)
        Me.grp_AnalysisResults.Controls.Add(Me.tpanel_Results)
        Me.grp_AnalysisResults.Controls.Add(Me.chk_AnalysisResults)
        Me.grp_AnalysisResults.Location = New System.Drawing.Point(12, 189)
        Me.grp_AnalysisResults.Name = "grp_AnalysisResults"
        Me.grp_AnalysisResults.Size = New System.Drawing.Size(609, 260)
        Me.grp_AnalysisResults.TabIndex = 4
        Me.grp_AnalysisResults.TabStop = False
        Me.grp_AnalysisResults.Text = "Analysis results"
        '
        'chk_CriticalFactors
        '
        Me.chk_CriticalFactors.AutoSize = True
        Me.chk_CriticalFactors.Location = New System.Drawing.Point(46, 71)
        Me.chk_CriticalFactors.Name = "chk_CriticalFactors"
        Me.chk_CriticalFactors.Size = New System.Drawing.Size(227, 17)
        Me.chk_CriticalFactors.TabIndex = 12
        Me.chk_CriticalFactors.Text = "Critical load factors and global imperfection"
        Me.chk_CriticalFactors.UseVisualStyleBackColor = True
        '
        'btn_ListSLSComb
        '
        Me.btn_ListSLSComb.Location = New System.Drawing.Point(485, 208)
        Me.btn_ListSLSComb.Name = "btn_ListSLSComb"
        Me.btn_ListSLSComb.Size = New System.Drawing.Size(101, 43)
        Me.btn_ListSLSComb.TabIndex = 11
        Me.btn_ListSLSComb.Text = "SLS comb. list"
        Me.btn_ListSLSComb.UseVisualStyleBackColor = True
        '
        'btn_ListULSComb
        '
        Me.btn_ListULSComb.Location = New System.Drawing.Point(376, 208)
        Me.btn_ListULSComb.Name = "btn_ListULSComb"
        Me.btn_ListULSComb.Size = New System.Drawing.Size(99, 43)
        Me.btn_ListULSComb.TabIndex = 10
        Me.btn_ListULSComb.Text = "ULS comb. list"
        Me.btn_ListULSComb.UseVisualStyleBackColor = True
        '
        'btn_ListLoadCases
        '
        Me.btn_ListLoadCases.Location = New System.Drawing.Point(267, 208)
        Me.btn_ListLoadCases.Name = "btn_ListLoadCases"
        Me.btn_ListLoadCases.Size = New System.Drawing.Size(99, 43)
        Me.btn_ListLoadCases.TabIndex = 9
        Me.btn_ListLoadCases.Text = "Load cases list"
        Me.btn_ListLoadCases.UseVisualStyleBackColor = True
        '
        'chk_OnlyMaxValues
        '
        Me.chk_OnlyMaxValues.AutoSize = True
        Me.chk_OnlyMaxValues.Location = New System.Drawing.Point(282, 24)
        Me.chk_OnlyMaxValues.Name = "chk_OnlyMaxValues"
        Me.chk_OnlyMaxValues.Size = New System.Drawing.Size(162, 17)
        Me.chk_OnlyMaxValues.TabIndex = 8
        Me.chk_OnlyMaxValues.Text = "Display only maximum values"
        Me.chk_OnlyMaxValues.UseVisualStyleBackColor = True
        '
        'tpanel_Results
        '
        Me.tpanel_Results.BackColor = System.Drawing.SystemColors.Window
        Me.tpanel_Results.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tpanel_Results.ColumnCount = 4
        Me.tpanel_Results.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.tpanel_Results.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tpanel_Results.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tpanel_Results.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tpanel_Results.Controls.Add(Me.chk_InternalForces_ULS, 2, 3)
        Me.tpanel_Results.Controls.Add(Me.chk_InternalForces_LoadCases, 1, 3)
        Me.tpanel_Results.Controls.Add(Me.lbl_LoadCases, 1, 0)
        Me.tpanel_Results.Controls.Add(Me.lbl_ULS, 2, 0)
        Me.tpanel_Results.Controls.Add(Me.lbl_SLS, 3, 0)
        Me.tpanel_Results.Controls.Add(Me.chk_Reactions_SLS, 3, 1)
        Me.tpanel_Results.Controls.Add(Me.chk_Reactions_LoadCases, 1, 1)
        Me.tpanel_Results.Controls.Add(Me.chk_Reactions_ULS, 2, 1)
        Me.tpanel_Results.Controls.Add(Me.chk_Reactions, 0, 1)
        Me.tpanel_Results.Controls.Add(Me.chk_Displacements, 0, 2)
        Me.tpanel_Results.Controls.Add(Me.chk_Displacements_LoadCases, 1, 2)
        Me.tpanel_Results.Controls.Add(Me.chk_Displacements_ULS, 2, 2)
        Me.tpanel_Results.Controls.Add(Me.chk_Displacements_SLS, 3, 2)
        Me.tpanel_Results.Controls.Add(Me.chk_InternalForces_SLS, 3, 3)
        Me.tpanel_Results.Controls.Add(Me.chk_InternalForces, 0, 3)
        Me.tpanel_Results.Location = New System.Drawing.Point(42, 94)
        Me.tpanel_Results.Name = "tpanel_Results"
        Me.tpanel_Results.RowCount = 4
        Me.tpanel_Results.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tpanel_Results.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tpanel_Results.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tpanel_Results.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tpanel_Results.Size = New System.Drawing.Size(548, 108)
        Me.tpanel_Results.TabIndex = 1
        '
        'chk_InternalForces_ULS
        '
        Me.chk_InternalForces_ULS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chk_InternalForces_ULS.AutoSize = True
        Me.chk_InternalForces_ULS.Location = New System.Drawing.Point(374, 82)
        Me.chk_InternalForces_ULS.Name = "chk_InternalForces_ULS"
        Me.chk_InternalForces_ULS.Size = New System.Drawing.Size(15, 22)
        Me.chk_InternalForces_ULS.TabIndex = 21
        Me.chk_InternalForces_ULS.UseVisualStyleBackColor = True
        '
        'chk_InternalForces_LoadCases
        '
        Me.chk_InternalForces_LoadCases.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chk_InternalForces_LoadCases.AutoSize = True
        Me.chk_InternalForces_LoadCases.Location = New System.Drawing.Point(265, 82)
        Me.chk_InternalForces_LoadCases.Name = "chk_InternalForces_LoadCases"
        Me.chk_InternalForces_LoadCases.Size = New System.Drawing.Size(15, 22)
        Me.chk_InternalForces_LoadCases.TabIndex = 20
        Me.chk_InternalForces_LoadCases.UseVisualStyleBackColor = True
        '
        'lbl_LoadCases
        '
        Me.lbl_LoadCases.AutoSize = True
        Me.lbl_LoadCases.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_LoadCases.Location = New System.Drawing.Point(222, 1)
        Me.lbl_LoadCases.Name = "lbl_LoadCases"
        Me.lbl_LoadCases.Size = New System.Drawing.Size(102, 25)
        Me.lbl_LoadCases.TabIndex = 10
        Me.lbl_LoadCases.Text = "Load cases"
        Me.lbl_LoadCases.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_ULS
        '
        Me.lbl_ULS.AutoSize = True
        Me.lbl_ULS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_ULS.Location = New System.Drawing.Point(331, 1)
        Me.lbl_ULS.Name = "lbl_ULS"
        Me.lbl_ULS.Size = New System.Drawing.Size(102, 25)
        Me.lbl_ULS.TabIndex = 11
        Me.lbl_ULS.Text = "ULS"
        Me.lbl_ULS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_SLS
        '
        Me.lbl_SLS.AutoSize = True
        Me.lbl_SLS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbl_SLS.Location = New System.Drawing.Point(440, 1)
        Me.lbl_SLS.Name = "lbl_SLS"
        Me.lbl_SLS.Size = New System.Drawing.Size(104, 25)
        Me.lbl_SLS.TabIndex = 12
        Me.lbl_SLS.Text = "SLS"
        Me.lbl_SLS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chk_Reactions_SLS
        '
        Me.chk_Reactions_SLS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chk_Reactions_SLS.AutoSize = True
        Me.chk_Reactions_SLS.Location = New System.Drawing.Point(484, 30)
        Me.chk_Reactions_SLS.Name = "chk_Reactions_SLS"
        Me.chk_Reactions_SLS.Size = New System.Drawing.Size(15, 19)
        Me.chk_Reactions_SLS.TabIndex = 9
        Me.chk_Reactions_SLS.UseVisualStyleBackColor = True
        '
        'chk_Reactions_LoadCases
        '
        Me.chk_Reactions_LoadCases.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chk_Reactions_LoadCases.AutoSize = True
        Me.chk_Reactions_LoadCases.Location = New System.Drawing.Point(265, 30)
        Me.chk_Reactions_LoadCases.Name = "chk_Reactions_LoadCases"
        Me.chk_Reactions_LoadCases.Size = New System.Drawing.Size(15, 19)
        Me.chk_Reactions_LoadCases.TabIndex = 13
        Me.chk_Reactions_LoadCases.UseVisualStyleBackColor = True
        '
        'chk_Reactions_ULS
        '
        Me.chk_Reactions_ULS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chk_Reactions_ULS.AutoSize = True
        Me.chk_Reactions_ULS.Location = New System.Drawing.Point(374, 30)
        Me.chk_Reactions_ULS.Name = "chk_Reactions_ULS"
        Me.chk_Reactions_ULS.Size = New System.Drawing.Size(15, 19)
        Me.chk_Reactions_ULS.TabIndex = 8
        Me.chk_Reactions_ULS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Reactions_ULS.UseVisualStyleBackColor = True
        '
        'chk_Reactions
        '
        Me.chk_Reactions.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left)), System.Windows.Forms.AnchorStyles)
        Me.chk_Reactions.AutoSize = True
        Me.chk_Reactions.Location = New System.Drawing.Point(4, 30)
        Me.chk_Reactions.Name = "chk_Reactions"
        Me.chk_Reactions.Size = New System.Drawing.Size(129, 19)
        Me.chk_Reactions.TabIndex = 7
        Me.chk_Reactions.Text = "Reactions at supports"
        Me.chk_Reactions.UseVisualStyleBackColor = True
        '
        'chk_Displacements
        '
        Me.chk_Displacements.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chk_Displacements.AutoSize = True
        Me.chk_Displacements.Location = New System.Drawing.Point(4, 56)
        Me.chk_Displacements.Name = "chk_Displacements"
        Me.chk_Displacements.Size = New System.Drawing.Size(122, 19)
        Me.chk_Displacements.TabIndex = 14
        Me.chk_Displacements.Text = "Node displacements"
        Me.chk_Displacements.UseVisualStyleBackColor = True
        '
        'chk_Displacements_LoadCases
        '
        Me.chk_Displacements_LoadCases.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chk_Displacements_LoadCases.AutoSize = True
        Me.chk_Displacements_LoadCases.Location = New System.Drawing.Point(265, 56)
        Me.chk_Displacements_LoadCases.Name = "chk_Displacements_LoadCases"
        Me.chk_Displacements_LoadCases.Size = New System.Drawing.Size(15, 19)
        Me.chk_Displacements_LoadCases.TabIndex = 15
        Me.chk_Displacements_LoadCases.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_Displacements_LoadCases.UseVisualStyleBackColor = True
        '
        'chk_Displacements_ULS
        '
        Me.chk_Displacements_ULS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chk_Displacements_ULS.AutoSize = True
        Me.chk_Displacements_ULS.Location = New System.Drawing.Point(374, 56)
        Me.chk_Displacements_ULS.Name = "chk_Displacements_ULS"
        Me.chk_Displacements_ULS.Size = New System.Drawing.Size(15, 19)
        Me.chk_Displacements_ULS.TabIndex = 16
        Me.chk_Displacements_ULS.UseVisualStyleBackColor = True
        '
        'chk_Displacements_SLS
        '
        Me.chk_Displacements_SLS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chk_Displacements_SLS.AutoSize = True
        Me.chk_Displacements_SLS.Location = New System.Drawing.Point(484, 56)
        Me.chk_Displacements_SLS.Name = "chk_Displacements_SLS"
        Me.chk_Displacements_SLS.Size = New System.Drawing.Size(15, 19)
        Me.chk_Displacements_SLS.TabIndex = 17
        Me.chk_Displacements_SLS.UseVisualStyleBackColor = True
        '
        'chk_InternalForces_SLS
        '
        Me.chk_InternalForces_SLS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.chk_InternalForces_SLS.AutoSize = True
        Me.chk_InternalForces_SLS.Location = New System.Drawing.Point(484, 82)
        Me.chk_InternalForces_SLS.Name = "chk_InternalForces_SLS"
        Me.chk_InternalForces_SLS.Size = New System.Drawing.Size(15, 22)
        Me.chk_InternalForces_SLS.TabIndex = 19
        Me.chk_InternalForces_SLS.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chk_InternalForces_SLS.UseVisualStyleBackColor = True
        '
        'chk_InternalForces
        '
        Me.chk_InternalForces.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chk_InternalForces.AutoSize = True
        Me.chk_InternalForces.Location = New System.Drawing.Point(4, 82)
        Me.chk_InternalForces.Name = "chk_InternalForces"
        Me.chk_InternalForces.Size = New System.Drawing.Size(93, 22)
        Me.chk_InternalForces.TabIndex = 18
        Me.chk_InternalForces.Text = "Internal forces"
        Me.chk_InternalForces.UseVisualStyleBackColor = True
        '
        'chk_AnalysisResults
        '
        Me.chk_AnalysisResults.AutoSize = True
        Me.chk_AnalysisResults.Location = New System.Drawing.Point(23, 25)
        Me.chk_AnalysisResults.Name = "chk_AnalysisResults"
        Me.chk_AnalysisResults.Size = New System.Drawing.Size(97, 17)
        Me.chk_AnalysisResults.TabIndex = 0
        Me.chk_AnalysisResults.Text = "Analysis results"
        Me.chk_AnalysisResults.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_OK.Location = New System.Drawing.Point(466, 557)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 5
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(547, 557)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 6
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grp_VerificationResults
        '
        Me.grp_VerificationResults.Controls.Add(Me.btn_ElementsList)
        Me.grp_VerificationResults.Controls.Add(Me.chk_VerificationSLS)
        Me.grp_VerificationResults.Controls.Add(Me.chk_VerificationULS)
        Me.grp_VerificationResults.Controls.Add(Me.chk_VerificationResults)
        Me.grp_VerificationResults.Location = New System.Drawing.Point(12, 455)
        Me.grp_VerificationResults.Name = "grp_VerificationResults"
        Me.grp_VerificationResults.Size = New System.Drawing.Size(609, 96)
        Me.grp_VerificationResults.TabIndex = 7
        Me.grp_VerificationResults.TabStop = False
        Me.grp_VerificationResults.Text = "Verification results"
        '
        'btn_ElementsList
        '
        Me.btn_ElementsList.Location = New System.Drawing.Point(136, 44)
        Me.btn_ElementsList.Name = "btn_ElementsList"
        Me.btn_ElementsList.Size = New System.Drawing.Size(126, 23)
        Me.btn_ElementsList.TabIndex = 10
        Me.btn_ElementsList.Text = "Elements list"
        Me.btn_ElementsList.UseVisualStyleBackColor = True
        '
        'chk_VerificationSLS
        '
        Me.chk_VerificationSLS.AutoSize = True
        Me.chk_VerificationSLS.Location = New System.Drawing.Point(46, 71)
        Me.chk_VerificationSLS.Name = "chk_VerificationSLS"
        Me.chk_VerificationSLS.Size = New System.Drawing.Size(46, 17)
        Me.chk_VerificationSLS.TabIndex = 3
        Me.chk_VerificationSLS.Text = "SLS"
        Me.chk_VerificationSLS.UseVisualStyleBackColor = True
        '
        'chk_VerificationULS
        '
        Me.chk_VerificationULS.AutoSize = True
        Me.chk_VerificationULS.Location = New System.Drawing.Point(46, 48)
        Me.chk_VerificationULS.Name = "chk_VerificationULS"
        Me.chk_VerificationULS.Size = New System.Drawing.Size(47, 17)
        Me.chk_VerificationULS.TabIndex = 2
        Me.chk_VerificationULS.Text = "ULS"
        Me.chk_VerificationULS.UseVisualStyleBackColor = True
        '
        'chk_VerificationResults
        '
        Me.chk_VerificationResults.AutoSize = True
        Me.chk_VerificationResults.Location = New System.Drawing.Point(24, 19)
        Me.chk_VerificationResults.Name = "chk_VerificationResults"
        Me.chk_VerificationResults.Size = New System.Drawing.Size(111, 17)
        Me.chk_VerificationResults.TabIndex = 1
        Me.chk_VerificationResults.Text = "Verification results"
        Me.chk_VerificationResults.UseVisualStyleBackColor = True
        '
        'chk_Modal
        '
        Me.chk_Modal.AutoSize = True
        Me.chk_Modal.Location = New System.Drawing.Point(46, 48)
        Me.chk_Modal.Name = "chk_Modal"
        Me.chk_Modal.Size = New System.Drawing.Size(95, 17)
        Me.chk_Modal.TabIndex = 13
        Me.chk_Modal.Text = "Modal analysis"
        Me.chk_Modal.UseVisualStyleBackColor = True
        '
        'Frm_NoteCalculPerso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(633, 590)
        Me.Controls.Add(Me.grp_VerificationResults)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.grp_AnalysisResults)
        Me.Controls.Add(Me.grp_Data)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_PersoCalculationSheet.SetHelpKeyword(Me, "0023")
        Me.hlp_PersoCalculationSheet.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_NoteCalculPerso"
        Me.hlp_PersoCalculationSheet.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Customize the calculation sheet"
        Me.grp_Data.ResumeLayout(False)
        Me.grp_Data.PerformLayout()
        Me.grp_AnalysisResults.ResumeLayout(False)
        Me.grp_AnalysisResults.PerformLayout()
        Me.tpanel_Results.ResumeLayout(False)
        Me.tpanel_Results.PerformLayout()
        Me.grp_VerificationResults.ResumeLayout(False)
        Me.grp_VerificationResults.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_Data As System.Windows.Forms.GroupBox
    Friend WithEvents chk_Building As System.Windows.Forms.CheckBox
    Friend WithEvents chk_CalculationParameters As System.Windows.Forms.CheckBox
    Friend WithEvents chk_PortalFrame As System.Windows.Forms.CheckBox
    Friend WithEvents grp_AnalysisResults As System.Windows.Forms.GroupBox
    Friend WithEvents chk_AnalysisResults As System.Windows.Forms.CheckBox
    Friend WithEvents tpanel_Results As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chk_Reactions As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_LoadCases As System.Windows.Forms.Label
    Friend WithEvents lbl_ULS As System.Windows.Forms.Label
    Friend WithEvents lbl_SLS As System.Windows.Forms.Label
    Friend WithEvents chk_Displacements As System.Windows.Forms.CheckBox
    Friend WithEvents chk_InternalForces As System.Windows.Forms.CheckBox
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents chk_InternalForces_ULS As System.Windows.Forms.CheckBox
    Friend WithEvents chk_InternalForces_LoadCases As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Reactions_SLS As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Reactions_LoadCases As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Reactions_ULS As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Displacements_LoadCases As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Displacements_ULS As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Displacements_SLS As System.Windows.Forms.CheckBox
    Friend WithEvents chk_InternalForces_SLS As System.Windows.Forms.CheckBox
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents grp_VerificationResults As System.Windows.Forms.GroupBox
    Friend WithEvents chk_VerificationSLS As System.Windows.Forms.CheckBox
    Friend WithEvents chk_VerificationULS As System.Windows.Forms.CheckBox
    Friend WithEvents chk_VerificationResults As System.Windows.Forms.CheckBox
    Friend WithEvents hlp_PersoCalculationSheet As System.Windows.Forms.HelpProvider
    Friend WithEvents chk_PortalFrame_Haunches As System.Windows.Forms.CheckBox
    Friend WithEvents chk_PortalFrame_Sections As System.Windows.Forms.CheckBox
    Friend WithEvents chk_PortalFrame_Supports As System.Windows.Forms.CheckBox
    Friend WithEvents chk_PortalFrame_FEModel As System.Windows.Forms.CheckBox
    Friend WithEvents chk_PortalFrame_SLS As System.Windows.Forms.CheckBox
    Friend WithEvents chk_PortalFrame_ULS As System.Windows.Forms.CheckBox
    Friend WithEvents chk_PortalFrame_LoadCases As System.Windows.Forms.CheckBox
    Friend WithEvents chk_PortalFrame_Loads As System.Windows.Forms.CheckBox
    Friend WithEvents chk_PortalFrame_Restraints As System.Windows.Forms.CheckBox
    Friend WithEvents chk_OnlyMaxValues As System.Windows.Forms.CheckBox
    Friend WithEvents btn_ListSLSComb As System.Windows.Forms.Button
    Friend WithEvents btn_ListULSComb As System.Windows.Forms.Button
    Friend WithEvents btn_ListLoadCases As System.Windows.Forms.Button
    Friend WithEvents chk_CriticalFactors As System.Windows.Forms.CheckBox
    Friend WithEvents btn_ElementsList As System.Windows.Forms.Button
    Friend WithEvents chk_Modal As System.Windows.Forms.CheckBox
End Class
