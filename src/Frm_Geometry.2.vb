Option Explicit On
Imports Cticm_Modal2D_NET
Imports Cticm_Analys2D_PTP
Imports Cticm_LTBN_PTP
Imports System.Globalization.CultureInfo

Partial Public Class Frm_Geometry
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Geometry))
        Me.grp_InplaneGeometryLongitudinal = New System.Windows.Forms.GroupBox
        Me.txt_nbPortalFrames = New System.Windows.Forms.TextBox
        Me.lbl_TotalLength = New System.Windows.Forms.Label
        Me.lbl_nbFrames = New System.Windows.Forms.Label
        Me.lbl_TotalLengthUnit = New System.Windows.Forms.Label
        Me.txt_TotalLength = New System.Windows.Forms.TextBox
        Me.grp_InplaneGeometryTransversal = New System.Windows.Forms.GroupBox
        Me.txt_nbSpans = New System.Windows.Forms.TextBox
        Me.txt_TotalWidth = New System.Windows.Forms.TextBox
        Me.lbl_nbSpans = New System.Windows.Forms.Label
        Me.lbl_TotalWidth = New System.Windows.Forms.Label
        Me.lbl_TotalWidthUnit = New System.Windows.Forms.Label
        Me.grp_CladdingGable = New System.Windows.Forms.GroupBox
        Me.txt_ThicknessGable = New System.Windows.Forms.TextBox
        Me.lbl_ThicknessGable = New System.Windows.Forms.Label
        Me.lbl_ThicknessGableUnit = New System.Windows.Forms.Label
        Me.txt_MassGable = New System.Windows.Forms.TextBox
        Me.lbl_SurfacicMassGableUnit = New System.Windows.Forms.Label
        Me.lbl_MassGable = New System.Windows.Forms.Label
        Me.grp_Roof = New System.Windows.Forms.GroupBox
        Me.txt_ThicknessRoof = New System.Windows.Forms.TextBox
        Me.lbl_ThicknessRoof = New System.Windows.Forms.Label
        Me.lbl_ThicknessRoofUnit = New System.Windows.Forms.Label
        Me.txt_MassRoof = New System.Windows.Forms.TextBox
        Me.lbl_SurfacicMassRoofUnit = New System.Windows.Forms.Label
        Me.lbl_MassRoof = New System.Windows.Forms.Label
        Me.grp_Column = New System.Windows.Forms.GroupBox
        Me.txt_ColumnHeight = New System.Windows.Forms.TextBox
        Me.lbl_ColumnHeight = New System.Windows.Forms.Label
        Me.lbl_ColumnHeightUnit = New System.Windows.Forms.Label
        Me.pic_Transversal = New System.Windows.Forms.PictureBox
        Me.grid_Spans = New System.Windows.Forms.DataGridView
        Me.col_SpanID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_SpanLength = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_LeftColumn = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_HeightApex = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_ApexPosition = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_ApexRelativePos = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.chk_Parapet = New System.Windows.Forms.CheckBox
        Me.btn_OK = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.grp_DimensionsType = New System.Windows.Forms.GroupBox
        Me.rbtn_Engineer = New System.Windows.Forms.RadioButton
        Me.rbtn_Architect = New System.Windows.Forms.RadioButton
        Me.lbl_ParapetHeight = New System.Windows.Forms.Label
        Me.txt_ParapetHeight = New System.Windows.Forms.TextBox
        Me.lbl_ParapetHeightUnit = New System.Windows.Forms.Label
        Me.grp_Parapet = New System.Windows.Forms.GroupBox
        Me.err_Geometry = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tab_Geometry = New System.Windows.Forms.TabControl
        Me.tab_TransversalDirection = New System.Windows.Forms.TabPage
        Me.grp_CladdingLongpan = New System.Windows.Forms.GroupBox
        Me.lbl_SurfacicMassLongpanUnit = New System.Windows.Forms.Label
        Me.txt_MassLongpan = New System.Windows.Forms.TextBox
        Me.txt_ThicknessLongpan = New System.Windows.Forms.TextBox
        Me.lbl_MassLongpan = New System.Windows.Forms.Label
        Me.lbl_ThicknessLongpan = New System.Windows.Forms.Label
        Me.lbl_ThicknessLongpanUnit = New System.Windows.Forms.Label
        Me.tab_LongitudinalDirection = New System.Windows.Forms.TabPage
        Me.pic_Longitudinal = New System.Windows.Forms.PictureBox
        Me.grid_PortalFrames = New System.Windows.Forms.DataGridView
        Me.col_Frame = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_DFrames = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_PosFrame = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.col_ContinuityFactor = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btn_Units = New System.Windows.Forms.Button
        Me.hlp_Geometry = New System.Windows.Forms.HelpProvider
        Me.grp_InplaneGeometryLongitudinal.SuspendLayout()
        Me.grp_InplaneGeometryTransversal.SuspendLayout()
        Me.grp_CladdingGable.SuspendLayout()
        Me.grp_Roof.SuspendLayout()
        Me.grp_Column.SuspendLayout()
        CType(Me.pic_Transversal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grid_Spans, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_DimensionsType.SuspendLayout()
        Me.grp_Parapet.SuspendLayout()
        CType(Me.err_Geometry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_Geometry.SuspendLayout()
        Me.tab_TransversalDirection.SuspendLayout()
        Me.grp_CladdingLongpan.SuspendLayout()
        Me.tab_LongitudinalDirection.SuspendLayout()
        CType(Me.pic_Longitudinal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grid_PortalFrames, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_InplaneGeometryLongitudinal
        '
        Me.grp_InplaneGeometryLongitudinal.BackColor = System.Drawing.SystemColors.Control
        Me.grp_InplaneGeometryLongitudinal.Controls.Add(Me.txt_nbPortalFrames)
        Me.grp_InplaneGeometryLongitudinal.Controls.Add(Me.lbl_TotalLength)
        Me.grp_InplaneGeometryLongitudinal.Controls.Add(Me.lbl_nbFrames)
        Me.grp_InplaneGeometryLongitudinal.Controls.Add(Me.lbl_TotalLengthUnit)
        Me.grp_InplaneGeometryLongitudinal.Controls.Add(Me.txt_TotalLength)
        Me.grp_InplaneGeometryLongitudinal.Location = New System.Drawing.Point(6, 6)
        Me.grp_InplaneGeometryLongitudinal.Name = "grp_InplaneGeometryLongitudinal"
        Me.grp_InplaneGeometryLongitudinal.Size = New System.Drawing.Size(312, 83)
        Me.grp_InplaneGeometryLongitudinal.TabIndex = 35
        Me.grp_InplaneGeometryLongitudinal.TabStop = False
        Me.grp_InplaneGeometryLongitudinal.Text = "Longitudinal direction"
        '
        'txt_nbPortalFrames
        '
        Me.txt_nbPortalFrames.Location = New System.Drawing.Point(194, 52)
        Me.txt_nbPortalFrames.Name = "txt_nbPortalFrames"
        Me.txt_nbPortalFrames.Size = New System.Drawing.Size(67, 20)
        Me.txt_nbPortalFrames.TabIndex = 40
        Me.txt_nbPortalFrames.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_TotalLength
        '
        Me.lbl_TotalLength.AutoSize = True
        Me.lbl_TotalLength.Location = New System.Drawing.Point(15, 29)
        Me.lbl_TotalLength.Name = "lbl_TotalLength"
        Me.lbl_TotalLength.Size = New System.Drawing.Size(132, 13)
        Me.lbl_TotalLength.TabIndex = 36
        Me.lbl_TotalLength.Text = "Total length of the building"
        Me.lbl_TotalLength.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_nbFrames
        '
        Me.lbl_nbFrames.AutoSize = True
        Me.lbl_nbFrames.Location = New System.Drawing.Point(15, 55)
        Me.lbl_nbFrames.Name = "lbl_nbFrames"
        Me.lbl_nbFrames.Size = New System.Drawing.Size(113, 13)
        Me.lbl_nbFrames.TabIndex = 39
        Me.lbl_nbFrames.Text = "Numer of portal frames"
        Me.lbl_nbFrames.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_TotalLengthUnit
        '
        Me.lbl_TotalLengthUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_TotalLengthUnit.AutoSize = True
        Me.lbl_TotalLengthUnit.Location = New System.Drawing.Point(278, 29)
        Me.lbl_TotalLengthUnit.Name = "lbl_TotalLengthUnit"
        Me.lbl_TotalLengthUnit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_TotalLengthUnit.TabIndex = 38
        Me.lbl_TotalLengthUnit.Text = "mm"
        Me.lbl_TotalLengthUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_TotalLength
        '
        Me.txt_TotalLength.Location = New System.Drawing.Point(194, 26)
        Me.txt_TotalLength.Name = "txt_TotalLength"
        Me.txt_TotalLength.Size = New System.Drawing.Size(67, 20)
        Me.txt_TotalLength.TabIndex = 37
        Me.txt_TotalLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'grp_InplaneGeometryTransversal
        '
        Me.grp_InplaneGeometryTransversal.BackColor = System.Drawing.SystemColors.Control
        Me.grp_InplaneGeometryTransversal.Controls.Add(Me.txt_nbSpans)
        Me.grp_InplaneGeometryTransversal.Controls.Add(Me.txt_TotalWidth)
        Me.grp_InplaneGeometryTransversal.Controls.Add(Me.lbl_nbSpans)
        Me.grp_InplaneGeometryTransversal.Controls.Add(Me.lbl_TotalWidth)
        Me.grp_InplaneGeometryTransversal.Controls.Add(Me.lbl_TotalWidthUnit)
        Me.grp_InplaneGeometryTransversal.Location = New System.Drawing.Point(6, 6)
        Me.grp_InplaneGeometryTransversal.Name = "grp_InplaneGeometryTransversal"
        Me.grp_InplaneGeometryTransversal.Size = New System.Drawing.Size(312, 83)
        Me.grp_InplaneGeometryTransversal.TabIndex = 21
        Me.grp_InplaneGeometryTransversal.TabStop = False
        Me.grp_InplaneGeometryTransversal.Text = "Transversal direction"
        '
        'txt_nbSpans
        '
        Me.txt_nbSpans.Location = New System.Drawing.Point(194, 52)
        Me.txt_nbSpans.Name = "txt_nbSpans"
        Me.txt_nbSpans.Size = New System.Drawing.Size(67, 20)
        Me.txt_nbSpans.TabIndex = 26
        Me.txt_nbSpans.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_TotalWidth
        '
        Me.txt_TotalWidth.Location = New System.Drawing.Point(194, 26)
        Me.txt_TotalWidth.Name = "txt_TotalWidth"
        Me.txt_TotalWidth.Size = New System.Drawing.Size(67, 20)
        Me.txt_TotalWidth.TabIndex = 23
        Me.txt_TotalWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_nbSpans
        '
        Me.lbl_nbSpans.AutoSize = True
        Me.lbl_nbSpans.Location = New System.Drawing.Point(15, 55)
        Me.lbl_nbSpans.Name = "lbl_nbSpans"
        Me.lbl_nbSpans.Size = New System.Drawing.Size(87, 13)
        Me.lbl_nbSpans.TabIndex = 25
        Me.lbl_nbSpans.Text = "Number of spans"
        Me.lbl_nbSpans.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_TotalWidth
        '
        Me.lbl_TotalWidth.AutoSize = True
        Me.lbl_TotalWidth.Location = New System.Drawing.Point(15, 29)
        Me.lbl_TotalWidth.Name = "lbl_TotalWidth"
        Me.lbl_TotalWidth.Size = New System.Drawing.Size(128, 13)
        Me.lbl_TotalWidth.TabIndex = 22
        Me.lbl_TotalWidth.Text = "Total width of the building"
        Me.lbl_TotalWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_TotalWidthUnit
        '
        Me.lbl_TotalWidthUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_TotalWidthUnit.AutoSize = True
        Me.lbl_TotalWidthUnit.Location = New System.Drawing.Point(278, 29)
        Me.lbl_TotalWidthUnit.Name = "lbl_TotalWidthUnit"
        Me.lbl_TotalWidthUnit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_TotalWidthUnit.TabIndex = 24
        Me.lbl_TotalWidthUnit.Text = "mm"
        Me.lbl_TotalWidthUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grp_CladdingGable
        '
        Me.grp_CladdingGable.BackColor = System.Drawing.SystemColors.Control
        Me.grp_CladdingGable.Controls.Add(Me.txt_ThicknessGable)
        Me.grp_CladdingGable.Controls.Add(Me.lbl_ThicknessGable)
        Me.grp_CladdingGable.Controls.Add(Me.lbl_ThicknessGableUnit)
        Me.grp_CladdingGable.Controls.Add(Me.txt_MassGable)
        Me.grp_CladdingGable.Controls.Add(Me.lbl_SurfacicMassGableUnit)
        Me.grp_CladdingGable.Controls.Add(Me.lbl_MassGable)
        Me.grp_CladdingGable.Location = New System.Drawing.Point(324, 6)
        Me.grp_CladdingGable.Name = "grp_CladdingGable"
        Me.grp_CladdingGable.Size = New System.Drawing.Size(360, 83)
        Me.grp_CladdingGable.TabIndex = 41
        Me.grp_CladdingGable.TabStop = False
        Me.grp_CladdingGable.Text = "Gable cladding"
        '
        'txt_ThicknessGable
        '
        Me.txt_ThicknessGable.Location = New System.Drawing.Point(233, 26)
        Me.txt_ThicknessGable.Name = "txt_ThicknessGable"
        Me.txt_ThicknessGable.Size = New System.Drawing.Size(67, 20)
        Me.txt_ThicknessGable.TabIndex = 43
        Me.txt_ThicknessGable.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_ThicknessGable
        '
        Me.lbl_ThicknessGable.AutoSize = True
        Me.lbl_ThicknessGable.Location = New System.Drawing.Point(16, 29)
        Me.lbl_ThicknessGable.Name = "lbl_ThicknessGable"
        Me.lbl_ThicknessGable.Size = New System.Drawing.Size(140, 13)
        Me.lbl_ThicknessGable.TabIndex = 42
        Me.lbl_ThicknessGable.Text = "Thickness of gable cladding"
        Me.lbl_ThicknessGable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ThicknessGableUnit
        '
        Me.lbl_ThicknessGableUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_ThicknessGableUnit.AutoSize = True
        Me.lbl_ThicknessGableUnit.Location = New System.Drawing.Point(312, 29)
        Me.lbl_ThicknessGableUnit.Name = "lbl_ThicknessGableUnit"
        Me.lbl_ThicknessGableUnit.Size = New System.Drawing.Size(21, 13)
        Me.lbl_ThicknessGableUnit.TabIndex = 44
        Me.lbl_ThicknessGableUnit.Text = "cm"
        Me.lbl_ThicknessGableUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_MassGable
        '
        Me.txt_MassGable.Location = New System.Drawing.Point(233, 52)
        Me.txt_MassGable.Name = "txt_MassGable"
        Me.txt_MassGable.Size = New System.Drawing.Size(67, 20)
        Me.txt_MassGable.TabIndex = 46
        Me.txt_MassGable.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txt_MassGable.Visible = False
        '
        'lbl_SurfacicMassGableUnit
        '
        Me.lbl_SurfacicMassGableUnit.AutoSize = True
        Me.lbl_SurfacicMassGableUnit.Location = New System.Drawing.Point(312, 55)
        Me.lbl_SurfacicMassGableUnit.Name = "lbl_SurfacicMassGableUnit"
        Me.lbl_SurfacicMassGableUnit.Size = New System.Drawing.Size(44, 13)
        Me.lbl_SurfacicMassGableUnit.TabIndex = 47
        Me.lbl_SurfacicMassGableUnit.Text = "kg/cm2"
        Me.lbl_SurfacicMassGableUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_SurfacicMassGableUnit.Visible = False
        '
        'lbl_MassGable
        '
        Me.lbl_MassGable.AutoSize = True
        Me.lbl_MassGable.Location = New System.Drawing.Point(16, 54)
        Me.lbl_MassGable.Name = "lbl_MassGable"
        Me.lbl_MassGable.Size = New System.Drawing.Size(173, 13)
        Me.lbl_MassGable.TabIndex = 45
        Me.lbl_MassGable.Text = "Surface mass of the gable cladding"
        Me.lbl_MassGable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_MassGable.Visible = False
        '
        'grp_Roof
        '
        Me.grp_Roof.Controls.Add(Me.txt_ThicknessRoof)
        Me.grp_Roof.Controls.Add(Me.lbl_ThicknessRoof)
        Me.grp_Roof.Controls.Add(Me.lbl_ThicknessRoofUnit)
        Me.grp_Roof.Controls.Add(Me.txt_MassRoof)
        Me.grp_Roof.Controls.Add(Me.lbl_SurfacicMassRoofUnit)
        Me.grp_Roof.Controls.Add(Me.lbl_MassRoof)
        Me.grp_Roof.Location = New System.Drawing.Point(341, 75)
        Me.grp_Roof.Name = "grp_Roof"
        Me.grp_Roof.Size = New System.Drawing.Size(372, 84)
        Me.grp_Roof.TabIndex = 13
        Me.grp_Roof.TabStop = False
        Me.grp_Roof.Text = "Roof"
        '
        'txt_ThicknessRoof
        '
        Me.txt_ThicknessRoof.Location = New System.Drawing.Point(232, 22)
        Me.txt_ThicknessRoof.Name = "txt_ThicknessRoof"
        Me.txt_ThicknessRoof.Size = New System.Drawing.Size(68, 20)
        Me.txt_ThicknessRoof.TabIndex = 15
        Me.txt_ThicknessRoof.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_ThicknessRoof
        '
        Me.lbl_ThicknessRoof.AutoSize = True
        Me.lbl_ThicknessRoof.Location = New System.Drawing.Point(16, 25)
        Me.lbl_ThicknessRoof.Name = "lbl_ThicknessRoof"
        Me.lbl_ThicknessRoof.Size = New System.Drawing.Size(107, 13)
        Me.lbl_ThicknessRoof.TabIndex = 14
        Me.lbl_ThicknessRoof.Text = "Thickness of the roof"
        Me.lbl_ThicknessRoof.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ThicknessRoofUnit
        '
        Me.lbl_ThicknessRoofUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_ThicknessRoofUnit.AutoSize = True
        Me.lbl_ThicknessRoofUnit.Location = New System.Drawing.Point(312, 25)
        Me.lbl_ThicknessRoofUnit.Name = "lbl_ThicknessRoofUnit"
        Me.lbl_ThicknessRoofUnit.Size = New System.Drawing.Size(21, 13)
        Me.lbl_ThicknessRoofUnit.TabIndex = 16
        Me.lbl_ThicknessRoofUnit.Text = "cm"
        Me.lbl_ThicknessRoofUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_MassRoof
        '
        Me.txt_MassRoof.Location = New System.Drawing.Point(233, 49)
        Me.txt_MassRoof.Name = "txt_MassRoof"
        Me.txt_MassRoof.Size = New System.Drawing.Size(67, 20)
        Me.txt_MassRoof.TabIndex = 18
        Me.txt_MassRoof.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_SurfacicMassRoofUnit
        '
        Me.lbl_SurfacicMassRoofUnit.AutoSize = True
        Me.lbl_SurfacicMassRoofUnit.Location = New System.Drawing.Point(312, 52)
        Me.lbl_SurfacicMassRoofUnit.Name = "lbl_SurfacicMassRoofUnit"
        Me.lbl_SurfacicMassRoofUnit.Size = New System.Drawing.Size(44, 13)
        Me.lbl_SurfacicMassRoofUnit.TabIndex = 19
        Me.lbl_SurfacicMassRoofUnit.Text = "kg/cm2"
        Me.lbl_SurfacicMassRoofUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_MassRoof
        '
        Me.lbl_MassRoof.AutoSize = True
        Me.lbl_MassRoof.Location = New System.Drawing.Point(16, 52)
        Me.lbl_MassRoof.Name = "lbl_MassRoof"
        Me.lbl_MassRoof.Size = New System.Drawing.Size(136, 13)
        Me.lbl_MassRoof.TabIndex = 17
        Me.lbl_MassRoof.Text = "Surface mass of the roofing"
        Me.lbl_MassRoof.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grp_Column
        '
        Me.grp_Column.Controls.Add(Me.txt_ColumnHeight)
        Me.grp_Column.Controls.Add(Me.lbl_ColumnHeight)
        Me.grp_Column.Controls.Add(Me.lbl_ColumnHeightUnit)
        Me.grp_Column.Location = New System.Drawing.Point(341, 13)
        Me.grp_Column.Name = "grp_Column"
        Me.grp_Column.Size = New System.Drawing.Size(372, 56)
        Me.grp_Column.TabIndex = 4
        Me.grp_Column.TabStop = False
        Me.grp_Column.Text = "Columns"
        '
        'txt_ColumnHeight
        '
        Me.txt_ColumnHeight.Location = New System.Drawing.Point(232, 24)
        Me.txt_ColumnHeight.Name = "txt_ColumnHeight"
        Me.txt_ColumnHeight.Size = New System.Drawing.Size(68, 20)
        Me.txt_ColumnHeight.TabIndex = 6
        Me.txt_ColumnHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_ColumnHeight
        '
        Me.lbl_ColumnHeight.AutoSize = True
        Me.lbl_ColumnHeight.Location = New System.Drawing.Point(16, 27)
        Me.lbl_ColumnHeight.Name = "lbl_ColumnHeight"
        Me.lbl_ColumnHeight.Size = New System.Drawing.Size(92, 13)
        Me.lbl_ColumnHeight.TabIndex = 5
        Me.lbl_ColumnHeight.Text = "Height of columns"
        Me.lbl_ColumnHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ColumnHeightUnit
        '
        Me.lbl_ColumnHeightUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_ColumnHeightUnit.AutoSize = True
        Me.lbl_ColumnHeightUnit.Location = New System.Drawing.Point(312, 27)
        Me.lbl_ColumnHeightUnit.Name = "lbl_ColumnHeightUnit"
        Me.lbl_ColumnHeightUnit.Size = New System.Drawing.Size(15, 13)
        Me.lbl_ColumnHeightUnit.TabIndex = 7
        Me.lbl_ColumnHeightUnit.Text = "m"
        Me.lbl_ColumnHeightUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pic_Transversal
        '
        Me.pic_Transversal.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Transversal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Transversal.Location = New System.Drawing.Point(6, 185)
        Me.pic_Transversal.Name = "pic_Transversal"
        Me.pic_Transversal.Size = New System.Drawing.Size(677, 282)
        Me.pic_Transversal.TabIndex = 34
        Me.pic_Transversal.TabStop = False
        '
        'grid_Spans
        '
        Me.grid_Spans.AllowUserToAddRows = False
        Me.grid_Spans.AllowUserToDeleteRows = False
        Me.grid_Spans.AllowUserToResizeColumns = False
        Me.grid_Spans.AllowUserToResizeRows = False
        Me.grid_Spans.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grid_Spans.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Spans.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grid_Spans.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Spans.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_SpanID, Me.col_SpanLength, Me.col_LeftColumn, Me.col_HeightApex, Me.col_ApexPosition, Me.col_ApexRelativePos})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_Spans.DefaultCellStyle = DataGridViewCellStyle2
        Me.grid_Spans.Location = New System.Drawing.Point(6, 98)
        Me.grid_Spans.MultiSelect = False
        Me.grid_Spans.Name = "grid_Spans"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Spans.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grid_Spans.RowHeadersVisible = False
        Me.grid_Spans.RowTemplate.Height = 24
        Me.grid_Spans.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_Spans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_Spans.Size = New System.Drawing.Size(677, 65)
        Me.grid_Spans.TabIndex = 34
        '
        'col_SpanID
        '
        Me.col_SpanID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_SpanID.DefaultCellStyle = DataGridViewCellStyle4
        Me.col_SpanID.FillWeight = 10.0!
        Me.col_SpanID.HeaderText = "Span"
        Me.col_SpanID.MaxInputLength = 2
        Me.col_SpanID.Name = "col_SpanID"
        Me.col_SpanID.ReadOnly = True
        Me.col_SpanID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SpanID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_SpanLength
        '
        Me.col_SpanLength.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_SpanLength.DefaultCellStyle = DataGridViewCellStyle5
        Me.col_SpanLength.FillWeight = 18.0!
        Me.col_SpanLength.HeaderText = "Length of the span"
        Me.col_SpanLength.Name = "col_SpanLength"
        Me.col_SpanLength.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SpanLength.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_LeftColumn
        '
        Me.col_LeftColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_LeftColumn.DefaultCellStyle = DataGridViewCellStyle6
        Me.col_LeftColumn.FillWeight = 18.0!
        Me.col_LeftColumn.HeaderText = "Position of the left column"
        Me.col_LeftColumn.Name = "col_LeftColumn"
        Me.col_LeftColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_LeftColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_HeightApex
        '
        Me.col_HeightApex.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_HeightApex.DefaultCellStyle = DataGridViewCellStyle7
        Me.col_HeightApex.FillWeight = 18.0!
        Me.col_HeightApex.HeaderText = "Height of the apex"
        Me.col_HeightApex.MaxInputLength = 10
        Me.col_HeightApex.Name = "col_HeightApex"
        Me.col_HeightApex.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_HeightApex.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ApexPosition
        '
        Me.col_ApexPosition.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_ApexPosition.DefaultCellStyle = DataGridViewCellStyle8
        Me.col_ApexPosition.FillWeight = 18.0!
        Me.col_ApexPosition.HeaderText = "Position of the apex"
        Me.col_ApexPosition.MaxInputLength = 5
        Me.col_ApexPosition.Name = "col_ApexPosition"
        Me.col_ApexPosition.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ApexPosition.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ApexRelativePos
        '
        Me.col_ApexRelativePos.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_ApexRelativePos.DefaultCellStyle = DataGridViewCellStyle9
        Me.col_ApexRelativePos.FillWeight = 18.0!
        Me.col_ApexRelativePos.HeaderText = "Relative position of the apex"
        Me.col_ApexRelativePos.Name = "col_ApexRelativePos"
        Me.col_ApexRelativePos.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ApexRelativePos.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'chk_Parapet
        '
        Me.chk_Parapet.AutoSize = True
        Me.chk_Parapet.Checked = True
        Me.chk_Parapet.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_Parapet.Location = New System.Drawing.Point(29, 24)
        Me.chk_Parapet.Name = "chk_Parapet"
        Me.chk_Parapet.Size = New System.Drawing.Size(63, 17)
        Me.chk_Parapet.TabIndex = 9
        Me.chk_Parapet.Text = "Parapet"
        Me.chk_Parapet.UseVisualStyleBackColor = True
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(557, 670)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(638, 670)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 50
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grp_DimensionsType
        '
        Me.grp_DimensionsType.Controls.Add(Me.rbtn_Engineer)
        Me.grp_DimensionsType.Controls.Add(Me.rbtn_Architect)
        Me.grp_DimensionsType.Location = New System.Drawing.Point(12, 13)
        Me.grp_DimensionsType.Name = "grp_DimensionsType"
        Me.grp_DimensionsType.Size = New System.Drawing.Size(323, 56)
        Me.grp_DimensionsType.TabIndex = 1
        Me.grp_DimensionsType.TabStop = False
        Me.grp_DimensionsType.Text = "Type of dimensions"
        '
        'rbtn_Engineer
        '
        Me.rbtn_Engineer.AutoSize = True
        Me.rbtn_Engineer.Location = New System.Drawing.Point(205, 25)
        Me.rbtn_Engineer.Name = "rbtn_Engineer"
        Me.rbtn_Engineer.Size = New System.Drawing.Size(67, 17)
        Me.rbtn_Engineer.TabIndex = 3
        Me.rbtn_Engineer.TabStop = True
        Me.rbtn_Engineer.Text = "Engineer"
        Me.rbtn_Engineer.UseVisualStyleBackColor = True
        '
        'rbtn_Architect
        '
        Me.rbtn_Architect.AutoSize = True
        Me.rbtn_Architect.Checked = True
        Me.rbtn_Architect.Location = New System.Drawing.Point(29, 25)
        Me.rbtn_Architect.Name = "rbtn_Architect"
        Me.rbtn_Architect.Size = New System.Drawing.Size(67, 17)
        Me.rbtn_Architect.TabIndex = 2
        Me.rbtn_Architect.TabStop = True
        Me.rbtn_Architect.Text = "Architect"
        Me.rbtn_Architect.UseVisualStyleBackColor = True
        '
        'lbl_ParapetHeight
        '
        Me.lbl_ParapetHeight.AutoSize = True
        Me.lbl_ParapetHeight.Location = New System.Drawing.Point(26, 52)
        Me.lbl_ParapetHeight.Name = "lbl_ParapetHeight"
        Me.lbl_ParapetHeight.Size = New System.Drawing.Size(107, 13)
        Me.lbl_ParapetHeight.TabIndex = 10
        Me.lbl_ParapetHeight.Text = "Height of the parapet"
        Me.lbl_ParapetHeight.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_ParapetHeight
        '
        Me.txt_ParapetHeight.Location = New System.Drawing.Point(205, 49)
        Me.txt_ParapetHeight.Name = "txt_ParapetHeight"
        Me.txt_ParapetHeight.Size = New System.Drawing.Size(67, 20)
        Me.txt_ParapetHeight.TabIndex = 11
        Me.txt_ParapetHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_ParapetHeightUnit
        '
        Me.lbl_ParapetHeightUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_ParapetHeightUnit.AutoSize = True
        Me.lbl_ParapetHeightUnit.Location = New System.Drawing.Point(289, 52)
        Me.lbl_ParapetHeightUnit.Name = "lbl_ParapetHeightUnit"
        Me.lbl_ParapetHeightUnit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_ParapetHeightUnit.TabIndex = 12
        Me.lbl_ParapetHeightUnit.Text = "mm"
        Me.lbl_ParapetHeightUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'grp_Parapet
        '
        Me.grp_Parapet.Controls.Add(Me.txt_ParapetHeight)
        Me.grp_Parapet.Controls.Add(Me.chk_Parapet)
        Me.grp_Parapet.Controls.Add(Me.lbl_ParapetHeight)
        Me.grp_Parapet.Controls.Add(Me.lbl_ParapetHeightUnit)
        Me.grp_Parapet.Location = New System.Drawing.Point(12, 75)
        Me.grp_Parapet.Name = "grp_Parapet"
        Me.grp_Parapet.Size = New System.Drawing.Size(323, 84)
        Me.grp_Parapet.TabIndex = 8
        Me.grp_Parapet.TabStop = False
        Me.grp_Parapet.Text = "Parapet"
        '
        'err_Geometry
        '
        Me.err_Geometry.ContainerControl = Me
        '
        'tab_Geometry
        '
        Me.tab_Geometry.Controls.Add(Me.tab_TransversalDirection)
        Me.tab_Geometry.Controls.Add(Me.tab_LongitudinalDirection)
        Me.tab_Geometry.Location = New System.Drawing.Point(13, 165)
        Me.tab_Geometry.Name = "tab_Geometry"
        Me.tab_Geometry.SelectedIndex = 0
        Me.tab_Geometry.Size = New System.Drawing.Size(700, 499)
        Me.tab_Geometry.TabIndex = 20
        '
        'tab_TransversalDirection
        '
        Me.tab_TransversalDirection.BackColor = System.Drawing.SystemColors.Control
        Me.tab_TransversalDirection.Controls.Add(Me.pic_Transversal)
        Me.tab_TransversalDirection.Controls.Add(Me.grp_InplaneGeometryTransversal)
        Me.tab_TransversalDirection.Controls.Add(Me.grid_Spans)
        Me.tab_TransversalDirection.Controls.Add(Me.grp_CladdingLongpan)
        Me.tab_TransversalDirection.Location = New System.Drawing.Point(4, 22)
        Me.tab_TransversalDirection.Name = "tab_TransversalDirection"
        Me.tab_TransversalDirection.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_TransversalDirection.Size = New System.Drawing.Size(692, 473)
        Me.tab_TransversalDirection.TabIndex = 1
        Me.tab_TransversalDirection.Text = "Transversal direction"
        '
        'grp_CladdingLongpan
        '
        Me.grp_CladdingLongpan.BackColor = System.Drawing.SystemColors.Control
        Me.grp_CladdingLongpan.Controls.Add(Me.lbl_SurfacicMassLongpanUnit)
        Me.grp_CladdingLongpan.Controls.Add(Me.txt_MassLongpan)
        Me.grp_CladdingLongpan.Controls.Add(Me.txt_ThicknessLongpan)
        Me.grp_CladdingLongpan.Controls.Add(Me.lbl_MassLongpan)
        Me.grp_CladdingLongpan.Controls.Add(Me.lbl_ThicknessLongpan)
        Me.grp_CladdingLongpan.Controls.Add(Me.lbl_ThicknessLongpanUnit)
        Me.grp_CladdingLongpan.Location = New System.Drawing.Point(324, 6)
        Me.grp_CladdingLongpan.Name = "grp_CladdingLongpan"
        Me.grp_CladdingLongpan.Size = New System.Drawing.Size(360, 83)
        Me.grp_CladdingLongpan.TabIndex = 27
        Me.grp_CladdingLongpan.TabStop = False
        Me.grp_CladdingLongpan.Text = "Longpan cladding"
        '
        'lbl_SurfacicMassLongpanUnit
        '
        Me.lbl_SurfacicMassLongpanUnit.AutoSize = True
        Me.lbl_SurfacicMassLongpanUnit.Location = New System.Drawing.Point(312, 55)
        Me.lbl_SurfacicMassLongpanUnit.Name = "lbl_SurfacicMassLongpanUnit"
        Me.lbl_SurfacicMassLongpanUnit.Size = New System.Drawing.Size(38, 13)
        Me.lbl_SurfacicMassLongpanUnit.TabIndex = 33
        Me.lbl_SurfacicMassLongpanUnit.Text = "kg/m2"
        Me.lbl_SurfacicMassLongpanUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_MassLongpan
        '
        Me.txt_MassLongpan.Location = New System.Drawing.Point(233, 52)
        Me.txt_MassLongpan.Name = "txt_MassLongpan"
        Me.txt_MassLongpan.Size = New System.Drawing.Size(67, 20)
        Me.txt_MassLongpan.TabIndex = 32
        Me.txt_MassLongpan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_ThicknessLongpan
        '
        Me.txt_ThicknessLongpan.Location = New System.Drawing.Point(233, 26)
        Me.txt_ThicknessLongpan.Name = "txt_ThicknessLongpan"
        Me.txt_ThicknessLongpan.Size = New System.Drawing.Size(67, 20)
        Me.txt_ThicknessLongpan.TabIndex = 29
        Me.txt_ThicknessLongpan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_MassLongpan
        '
        Me.lbl_MassLongpan.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_MassLongpan.AutoSize = True
        Me.lbl_MassLongpan.Location = New System.Drawing.Point(16, 54)
        Me.lbl_MassLongpan.Name = "lbl_MassLongpan"
        Me.lbl_MassLongpan.Size = New System.Drawing.Size(185, 13)
        Me.lbl_MassLongpan.TabIndex = 31
        Me.lbl_MassLongpan.Text = "Surface mass of the longpan cladding"
        Me.lbl_MassLongpan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ThicknessLongpan
        '
        Me.lbl_ThicknessLongpan.AutoSize = True
        Me.lbl_ThicknessLongpan.Location = New System.Drawing.Point(16, 29)
        Me.lbl_ThicknessLongpan.Name = "lbl_ThicknessLongpan"
        Me.lbl_ThicknessLongpan.Size = New System.Drawing.Size(170, 13)
        Me.lbl_ThicknessLongpan.TabIndex = 28
        Me.lbl_ThicknessLongpan.Text = "Thickness of the longpan cladding"
        Me.lbl_ThicknessLongpan.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_ThicknessLongpanUnit
        '
        Me.lbl_ThicknessLongpanUnit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_ThicknessLongpanUnit.AutoSize = True
        Me.lbl_ThicknessLongpanUnit.Location = New System.Drawing.Point(312, 29)
        Me.lbl_ThicknessLongpanUnit.Name = "lbl_ThicknessLongpanUnit"
        Me.lbl_ThicknessLongpanUnit.Size = New System.Drawing.Size(21, 13)
        Me.lbl_ThicknessLongpanUnit.TabIndex = 30
        Me.lbl_ThicknessLongpanUnit.Text = "cm"
        Me.lbl_ThicknessLongpanUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tab_LongitudinalDirection
        '
        Me.tab_LongitudinalDirection.BackColor = System.Drawing.SystemColors.Control
        Me.tab_LongitudinalDirection.Controls.Add(Me.pic_Longitudinal)
        Me.tab_LongitudinalDirection.Controls.Add(Me.grid_PortalFrames)
        Me.tab_LongitudinalDirection.Controls.Add(Me.grp_InplaneGeometryLongitudinal)
        Me.tab_LongitudinalDirection.Controls.Add(Me.grp_CladdingGable)
        Me.tab_LongitudinalDirection.Location = New System.Drawing.Point(4, 22)
        Me.tab_LongitudinalDirection.Name = "tab_LongitudinalDirection"
        Me.tab_LongitudinalDirection.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_LongitudinalDirection.Size = New System.Drawing.Size(692, 473)
        Me.tab_LongitudinalDirection.TabIndex = 0
        Me.tab_LongitudinalDirection.Text = "Longitudinal direction"
        '
        'pic_Longitudinal
        '
        Me.pic_Longitudinal.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Longitudinal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Longitudinal.Location = New System.Drawing.Point(6, 185)
        Me.pic_Longitudinal.Name = "pic_Longitudinal"
        Me.pic_Longitudinal.Size = New System.Drawing.Size(677, 282)
        Me.pic_Longitudinal.TabIndex = 56
        Me.pic_Longitudinal.TabStop = False
        '
        'grid_PortalFrames
        '
        Me.grid_PortalFrames.AllowUserToAddRows = False
        Me.grid_PortalFrames.AllowUserToDeleteRows = False
        Me.grid_PortalFrames.AllowUserToResizeColumns = False
        Me.grid_PortalFrames.AllowUserToResizeRows = False
        Me.grid_PortalFrames.BackgroundColor = System.Drawing.SystemColors.Window
        Me.grid_PortalFrames.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_PortalFrames.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.grid_PortalFrames.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_PortalFrames.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_Frame, Me.col_DFrames, Me.col_PosFrame, Me.col_ContinuityFactor})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_PortalFrames.DefaultCellStyle = DataGridViewCellStyle11
        Me.grid_PortalFrames.Location = New System.Drawing.Point(6, 98)
        Me.grid_PortalFrames.MultiSelect = False
        Me.grid_PortalFrames.Name = "grid_PortalFrames"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_PortalFrames.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.grid_PortalFrames.RowHeadersVisible = False
        Me.grid_PortalFrames.RowTemplate.Height = 24
        Me.grid_PortalFrames.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_PortalFrames.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_PortalFrames.Size = New System.Drawing.Size(677, 65)
        Me.grid_PortalFrames.TabIndex = 48
        '
        'col_Frame
        '
        Me.col_Frame.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_Frame.DefaultCellStyle = DataGridViewCellStyle13
        Me.col_Frame.FillWeight = 15.0!
        Me.col_Frame.HeaderText = "Portal frame"
        Me.col_Frame.MaxInputLength = 2
        Me.col_Frame.Name = "col_Frame"
        Me.col_Frame.ReadOnly = True
        Me.col_Frame.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Frame.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_DFrames
        '
        Me.col_DFrames.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_DFrames.DefaultCellStyle = DataGridViewCellStyle14
        Me.col_DFrames.FillWeight = 30.0!
        Me.col_DFrames.HeaderText = "Distance to the right portal frame"
        Me.col_DFrames.Name = "col_DFrames"
        Me.col_DFrames.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_DFrames.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_PosFrame
        '
        Me.col_PosFrame.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_PosFrame.DefaultCellStyle = DataGridViewCellStyle15
        Me.col_PosFrame.FillWeight = 25.0!
        Me.col_PosFrame.HeaderText = "Position of the portal frame"
        Me.col_PosFrame.Name = "col_PosFrame"
        Me.col_PosFrame.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_PosFrame.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ContinuityFactor
        '
        Me.col_ContinuityFactor.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_ContinuityFactor.DefaultCellStyle = DataGridViewCellStyle16
        Me.col_ContinuityFactor.FillWeight = 30.0!
        Me.col_ContinuityFactor.HeaderText = "Load factor for continuous purlins"
        Me.col_ContinuityFactor.Name = "col_ContinuityFactor"
        Me.col_ContinuityFactor.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ContinuityFactor.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'btn_Units
        '
        Me.btn_Units.Image = CType(resources.GetObject("btn_Units.Image"), System.Drawing.Image)
        Me.btn_Units.Location = New System.Drawing.Point(13, 670)
        Me.btn_Units.Name = "btn_Units"
        Me.btn_Units.Size = New System.Drawing.Size(75, 23)
        Me.btn_Units.TabIndex = 49
        Me.btn_Units.Text = "&Units"
        Me.btn_Units.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_Units.UseVisualStyleBackColor = True
        '
        'Frm_Geometry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(725, 705)
        Me.Controls.Add(Me.btn_Units)
        Me.Controls.Add(Me.grp_Column)
        Me.Controls.Add(Me.grp_Roof)
        Me.Controls.Add(Me.tab_Geometry)
        Me.Controls.Add(Me.grp_Parapet)
        Me.Controls.Add(Me.grp_DimensionsType)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Geometry.SetHelpKeyword(Me, "0006")
        Me.hlp_Geometry.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Geometry"
        Me.hlp_Geometry.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Building"
        Me.grp_InplaneGeometryLongitudinal.ResumeLayout(False)
        Me.grp_InplaneGeometryLongitudinal.PerformLayout()
        Me.grp_InplaneGeometryTransversal.ResumeLayout(False)
        Me.grp_InplaneGeometryTransversal.PerformLayout()
        Me.grp_CladdingGable.ResumeLayout(False)
        Me.grp_CladdingGable.PerformLayout()
        Me.grp_Roof.ResumeLayout(False)
        Me.grp_Roof.PerformLayout()
        Me.grp_Column.ResumeLayout(False)
        Me.grp_Column.PerformLayout()
        CType(Me.pic_Transversal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grid_Spans, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_DimensionsType.ResumeLayout(False)
        Me.grp_DimensionsType.PerformLayout()
        Me.grp_Parapet.ResumeLayout(False)
        Me.grp_Parapet.PerformLayout()
        CType(Me.err_Geometry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_Geometry.ResumeLayout(False)
        Me.tab_TransversalDirection.ResumeLayout(False)
        Me.grp_CladdingLongpan.ResumeLayout(False)
        Me.grp_CladdingLongpan.PerformLayout()
        Me.tab_LongitudinalDirection.ResumeLayout(False)
        CType(Me.pic_Longitudinal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grid_PortalFrames, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
