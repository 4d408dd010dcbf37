<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Combinations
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Combinations))
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.grid_ULS = New System.Windows.Forms.DataGridView()
        Me.col_ULS_No = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ULS_Screw = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.col_ULS_Notation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ULS_LoadCase = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tab_LimitStates = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grid_SLS = New System.Windows.Forms.DataGridView()
        Me.col_SLS_No = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_SLS_Screw = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.col_SLS_Notation = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_SLS_LoadCase = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btn_Add = New System.Windows.Forms.Button()
        Me.btn_Remove = New System.Windows.Forms.Button()
        Me.btn_DeactiveAll = New System.Windows.Forms.Button()
        Me.btn_ActiveAll = New System.Windows.Forms.Button()
        Me.lbl_TotalnbCombinations = New System.Windows.Forms.Label()
        Me.hlp_Combinations = New System.Windows.Forms.HelpProvider()
        Me.lbl_nbActiveCombs = New System.Windows.Forms.Label()
        CType(Me.grid_ULS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_LimitStates.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.grid_SLS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.Location = New System.Drawing.Point(564, 329)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 11
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_OK.Location = New System.Drawing.Point(483, 329)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'grid_ULS
        '
        Me.grid_ULS.AllowUserToAddRows = False
        Me.grid_ULS.AllowUserToDeleteRows = False
        Me.grid_ULS.AllowUserToResizeColumns = False
        Me.grid_ULS.AllowUserToResizeRows = False
        Me.grid_ULS.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_ULS.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grid_ULS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_ULS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_ULS_No, Me.col_ULS_Screw, Me.col_ULS_Notation, Me.col_ULS_LoadCase})
        Me.grid_ULS.Location = New System.Drawing.Point(6, 6)
        Me.grid_ULS.MultiSelect = False
        Me.grid_ULS.Name = "grid_ULS"
        Me.grid_ULS.RowHeadersVisible = False
        Me.grid_ULS.RowTemplate.Height = 24
        Me.grid_ULS.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_ULS.ShowRowErrors = False
        Me.grid_ULS.Size = New System.Drawing.Size(607, 232)
        Me.grid_ULS.TabIndex = 2
        '
        'col_ULS_No
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        Me.col_ULS_No.DefaultCellStyle = DataGridViewCellStyle2
        Me.col_ULS_No.FillWeight = 1.0!
        Me.col_ULS_No.Frozen = True
        Me.col_ULS_No.HeaderText = "No."
        Me.col_ULS_No.Name = "col_ULS_No"
        Me.col_ULS_No.ReadOnly = True
        Me.col_ULS_No.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ULS_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_ULS_No.Width = 50
        '
        'col_ULS_Screw
        '
        Me.col_ULS_Screw.FillWeight = 1.0!
        Me.col_ULS_Screw.Frozen = True
        Me.col_ULS_Screw.HeaderText = "Screw"
        Me.col_ULS_Screw.Name = "col_ULS_Screw"
        Me.col_ULS_Screw.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ULS_Screw.Width = 50
        '
        'col_ULS_Notation
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        Me.col_ULS_Notation.DefaultCellStyle = DataGridViewCellStyle3
        Me.col_ULS_Notation.FillWeight = 1.0!
        Me.col_ULS_Notation.Frozen = True
        Me.col_ULS_Notation.HeaderText = "Notation"
        Me.col_ULS_Notation.Name = "col_ULS_Notation"
        Me.col_ULS_Notation.ReadOnly = True
        Me.col_ULS_Notation.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ULS_Notation.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_ULS_Notation.Width = 60
        '
        'col_ULS_LoadCase
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        Me.col_ULS_LoadCase.DefaultCellStyle = DataGridViewCellStyle4
        Me.col_ULS_LoadCase.FillWeight = 1.0!
        Me.col_ULS_LoadCase.Frozen = True
        Me.col_ULS_LoadCase.HeaderText = "Load case"
        Me.col_ULS_LoadCase.Name = "col_ULS_LoadCase"
        Me.col_ULS_LoadCase.ReadOnly = True
        Me.col_ULS_LoadCase.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ULS_LoadCase.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_ULS_LoadCase.Width = 300
        '
        'tab_LimitStates
        '
        Me.tab_LimitStates.Controls.Add(Me.TabPage1)
        Me.tab_LimitStates.Controls.Add(Me.TabPage2)
        Me.tab_LimitStates.Location = New System.Drawing.Point(13, 13)
        Me.tab_LimitStates.Name = "tab_LimitStates"
        Me.tab_LimitStates.SelectedIndex = 0
        Me.tab_LimitStates.Size = New System.Drawing.Size(627, 270)
        Me.tab_LimitStates.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.grid_ULS)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage1.Size = New System.Drawing.Size(619, 244)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Ultimate Limit States"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grid_SLS)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage2.Size = New System.Drawing.Size(619, 244)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Serviceability Limit States"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grid_SLS
        '
        Me.grid_SLS.AllowUserToAddRows = False
        Me.grid_SLS.AllowUserToDeleteRows = False
        Me.grid_SLS.AllowUserToResizeColumns = False
        Me.grid_SLS.AllowUserToResizeRows = False
        Me.grid_SLS.BackgroundColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_SLS.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.grid_SLS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_SLS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_SLS_No, Me.col_SLS_Screw, Me.col_SLS_Notation, Me.col_SLS_LoadCase})
        Me.grid_SLS.Location = New System.Drawing.Point(6, 6)
        Me.grid_SLS.Name = "grid_SLS"
        Me.grid_SLS.RowHeadersVisible = False
        Me.grid_SLS.RowTemplate.Height = 24
        Me.grid_SLS.Size = New System.Drawing.Size(607, 232)
        Me.grid_SLS.TabIndex = 3
        '
        'col_SLS_No
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        Me.col_SLS_No.DefaultCellStyle = DataGridViewCellStyle6
        Me.col_SLS_No.Frozen = True
        Me.col_SLS_No.HeaderText = "No."
        Me.col_SLS_No.Name = "col_SLS_No"
        Me.col_SLS_No.ReadOnly = True
        Me.col_SLS_No.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SLS_No.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_SLS_No.Width = 50
        '
        'col_SLS_Screw
        '
        Me.col_SLS_Screw.Frozen = True
        Me.col_SLS_Screw.HeaderText = "Screw"
        Me.col_SLS_Screw.Name = "col_SLS_Screw"
        Me.col_SLS_Screw.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SLS_Screw.Width = 50
        '
        'col_SLS_Notation
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        Me.col_SLS_Notation.DefaultCellStyle = DataGridViewCellStyle7
        Me.col_SLS_Notation.Frozen = True
        Me.col_SLS_Notation.HeaderText = "Notation"
        Me.col_SLS_Notation.Name = "col_SLS_Notation"
        Me.col_SLS_Notation.ReadOnly = True
        Me.col_SLS_Notation.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SLS_Notation.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_SLS_Notation.Width = 60
        '
        'col_SLS_LoadCase
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        Me.col_SLS_LoadCase.DefaultCellStyle = DataGridViewCellStyle8
        Me.col_SLS_LoadCase.Frozen = True
        Me.col_SLS_LoadCase.HeaderText = "Load case"
        Me.col_SLS_LoadCase.Name = "col_SLS_LoadCase"
        Me.col_SLS_LoadCase.ReadOnly = True
        Me.col_SLS_LoadCase.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SLS_LoadCase.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.col_SLS_LoadCase.Width = 300
        '
        'btn_Add
        '
        Me.btn_Add.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Add.Location = New System.Drawing.Point(10, 300)
        Me.btn_Add.Name = "btn_Add"
        Me.btn_Add.Size = New System.Drawing.Size(123, 23)
        Me.btn_Add.TabIndex = 4
        Me.btn_Add.Text = "&Add Combination"
        Me.btn_Add.UseVisualStyleBackColor = True
        '
        'btn_Remove
        '
        Me.btn_Remove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Remove.Location = New System.Drawing.Point(139, 300)
        Me.btn_Remove.Name = "btn_Remove"
        Me.btn_Remove.Size = New System.Drawing.Size(136, 23)
        Me.btn_Remove.TabIndex = 5
        Me.btn_Remove.Text = "&Remove Combination"
        Me.btn_Remove.UseVisualStyleBackColor = True
        '
        'btn_DeactiveAll
        '
        Me.btn_DeactiveAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_DeactiveAll.Location = New System.Drawing.Point(139, 329)
        Me.btn_DeactiveAll.Name = "btn_DeactiveAll"
        Me.btn_DeactiveAll.Size = New System.Drawing.Size(136, 23)
        Me.btn_DeactiveAll.TabIndex = 9
        Me.btn_DeactiveAll.Text = "&Deactivate All"
        Me.btn_DeactiveAll.UseVisualStyleBackColor = True
        '
        'btn_ActiveAll
        '
        Me.btn_ActiveAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_ActiveAll.Location = New System.Drawing.Point(11, 329)
        Me.btn_ActiveAll.Name = "btn_ActiveAll"
        Me.btn_ActiveAll.Size = New System.Drawing.Size(122, 23)
        Me.btn_ActiveAll.TabIndex = 6
        Me.btn_ActiveAll.Text = "Ac&tivate All"
        Me.btn_ActiveAll.UseVisualStyleBackColor = True
        '
        'lbl_TotalnbCombinations
        '
        Me.lbl_TotalnbCombinations.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_TotalnbCombinations.BackColor = System.Drawing.Color.Transparent
        Me.lbl_TotalnbCombinations.ForeColor = System.Drawing.Color.Blue
        Me.lbl_TotalnbCombinations.Location = New System.Drawing.Point(409, 292)
        Me.lbl_TotalnbCombinations.Name = "lbl_TotalnbCombinations"
        Me.lbl_TotalnbCombinations.Size = New System.Drawing.Size(232, 13)
        Me.lbl_TotalnbCombinations.TabIndex = 10
        Me.lbl_TotalnbCombinations.Text = "Total number of combinations : 200"
        Me.lbl_TotalnbCombinations.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_nbActiveCombs
        '
        Me.lbl_nbActiveCombs.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_nbActiveCombs.BackColor = System.Drawing.Color.Transparent
        Me.lbl_nbActiveCombs.ForeColor = System.Drawing.Color.Blue
        Me.lbl_nbActiveCombs.Location = New System.Drawing.Point(424, 310)
        Me.lbl_nbActiveCombs.Name = "lbl_nbActiveCombs"
        Me.lbl_nbActiveCombs.Size = New System.Drawing.Size(217, 13)
        Me.lbl_nbActiveCombs.TabIndex = 12
        Me.lbl_nbActiveCombs.Text = "Number of active combinations : 200"
        Me.lbl_nbActiveCombs.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Frm_Combinations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(651, 358)
        Me.Controls.Add(Me.lbl_nbActiveCombs)
        Me.Controls.Add(Me.lbl_TotalnbCombinations)
        Me.Controls.Add(Me.btn_ActiveAll)
        Me.Controls.Add(Me.btn_DeactiveAll)
        Me.Controls.Add(Me.btn_Remove)
        Me.Controls.Add(Me.btn_Add)
        Me.Controls.Add(Me.tab_LimitStates)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Combinations.SetHelpKeyword(Me, "0021")
        Me.hlp_Combinations.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Combinations"
        Me.hlp_Combinations.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Definition of load combinations"
        CType(Me.grid_ULS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_LimitStates.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.grid_SLS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents grid_ULS As System.Windows.Forms.DataGridView
    Friend WithEvents tab_LimitStates As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents grid_SLS As System.Windows.Forms.DataGridView
    Friend WithEvents btn_Add As System.Windows.Forms.Button
    Friend WithEvents btn_Remove As System.Windows.Forms.Button
    Friend WithEvents col_ULS_No As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ULS_Screw As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents col_ULS_Notation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ULS_LoadCase As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_SLS_No As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_SLS_Screw As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents col_SLS_Notation As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_SLS_LoadCase As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btn_DeactiveAll As System.Windows.Forms.Button
    Friend WithEvents btn_ActiveAll As System.Windows.Forms.Button
    Friend WithEvents lbl_TotalnbCombinations As System.Windows.Forms.Label
    Friend WithEvents hlp_Combinations As System.Windows.Forms.HelpProvider
    Friend WithEvents lbl_nbActiveCombs As System.Windows.Forms.Label

End Class
