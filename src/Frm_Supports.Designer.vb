<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Supports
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Supports))
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.grp_PortalFrame = New System.Windows.Forms.GroupBox()
        Me.pic_Span = New System.Windows.Forms.PictureBox()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.grp_Supports = New System.Windows.Forms.GroupBox()
        Me.grid_Supports = New System.Windows.Forms.DataGridView()
        Me.grp_Connections = New System.Windows.Forms.GroupBox()
        Me.grid_Connections = New System.Windows.Forms.DataGridView()
        Me.err_Supports = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btn_Units = New System.Windows.Forms.Button()
        Me.hlp_Supports = New System.Windows.Forms.HelpProvider()
        Me.col_SupportNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_SupportType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_zSupport = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_SupportStiffness = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ConnectionsNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ConnectionType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_ConnectionsStiffness = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grp_PortalFrame.SuspendLayout()
        CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Supports.SuspendLayout()
        CType(Me.grid_Supports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_Connections.SuspendLayout()
        CType(Me.grid_Connections, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.err_Supports, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_PortalFrame
        '
        Me.grp_PortalFrame.Controls.Add(Me.pic_Span)
        Me.grp_PortalFrame.Location = New System.Drawing.Point(16, 220)
        Me.grp_PortalFrame.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_PortalFrame.Name = "grp_PortalFrame"
        Me.grp_PortalFrame.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_PortalFrame.Size = New System.Drawing.Size(1069, 345)
        Me.grp_PortalFrame.TabIndex = 5
        Me.grp_PortalFrame.TabStop = False
        Me.grp_PortalFrame.Text = "Portal frame"
        '
        'pic_Span
        '
        Me.pic_Span.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Span.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Span.Location = New System.Drawing.Point(19, 23)
        Me.pic_Span.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pic_Span.Name = "pic_Span"
        Me.pic_Span.Size = New System.Drawing.Size(1031, 305)
        Me.pic_Span.TabIndex = 36
        Me.pic_Span.TabStop = False
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(877, 572)
        Me.btn_OK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(100, 28)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(985, 572)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(100, 28)
        Me.btn_Cancel.TabIndex = 7
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grp_Supports
        '
        Me.grp_Supports.Controls.Add(Me.grid_Supports)
        Me.grp_Supports.Location = New System.Drawing.Point(16, 15)
        Me.grp_Supports.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_Supports.Name = "grp_Supports"
        Me.grp_Supports.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_Supports.Size = New System.Drawing.Size(597, 198)
        Me.grp_Supports.TabIndex = 1
        Me.grp_Supports.TabStop = False
        Me.grp_Supports.Text = "Supports"
        '
        'grid_Supports
        '
        Me.grid_Supports.AllowUserToAddRows = False
        Me.grid_Supports.AllowUserToDeleteRows = False
        Me.grid_Supports.AllowUserToResizeColumns = False
        Me.grid_Supports.AllowUserToResizeRows = False
        Me.grid_Supports.BackgroundColor = System.Drawing.SystemColors.Control
        Me.grid_Supports.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle25.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle25.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle25.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle25.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle25.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle25.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Supports.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle25
        Me.grid_Supports.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Supports.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_SupportNo, Me.col_SupportType, Me.col_zSupport, Me.col_SupportStiffness})
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_Supports.DefaultCellStyle = DataGridViewCellStyle31
        Me.grid_Supports.Location = New System.Drawing.Point(20, 23)
        Me.grid_Supports.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grid_Supports.MultiSelect = False
        Me.grid_Supports.Name = "grid_Supports"
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Supports.RowHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.grid_Supports.RowHeadersVisible = False
        Me.grid_Supports.RowTemplate.Height = 24
        Me.grid_Supports.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_Supports.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_Supports.Size = New System.Drawing.Size(559, 158)
        Me.grid_Supports.TabIndex = 2
        '
        'grp_Connections
        '
        Me.grp_Connections.Controls.Add(Me.grid_Connections)
        Me.grp_Connections.Location = New System.Drawing.Point(621, 15)
        Me.grp_Connections.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_Connections.Name = "grp_Connections"
        Me.grp_Connections.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_Connections.Size = New System.Drawing.Size(464, 198)
        Me.grp_Connections.TabIndex = 3
        Me.grp_Connections.TabStop = False
        Me.grp_Connections.Text = "Connections"
        '
        'grid_Connections
        '
        Me.grid_Connections.AllowUserToAddRows = False
        Me.grid_Connections.AllowUserToDeleteRows = False
        Me.grid_Connections.AllowUserToResizeColumns = False
        Me.grid_Connections.AllowUserToResizeRows = False
        Me.grid_Connections.BackgroundColor = System.Drawing.SystemColors.Control
        Me.grid_Connections.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Raised
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Connections.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle32
        Me.grid_Connections.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grid_Connections.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_ConnectionsNo, Me.col_ConnectionType, Me.col_ConnectionsStiffness})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_Connections.DefaultCellStyle = DataGridViewCellStyle4
        Me.grid_Connections.Location = New System.Drawing.Point(20, 23)
        Me.grid_Connections.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grid_Connections.MultiSelect = False
        Me.grid_Connections.Name = "grid_Connections"
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Connections.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.grid_Connections.RowHeadersVisible = False
        Me.grid_Connections.RowTemplate.Height = 24
        Me.grid_Connections.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_Connections.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_Connections.Size = New System.Drawing.Size(425, 158)
        Me.grid_Connections.TabIndex = 4
        '
        'err_Supports
        '
        Me.err_Supports.ContainerControl = Me
        '
        'btn_Units
        '
        Me.btn_Units.Image = CType(resources.GetObject("btn_Units.Image"), System.Drawing.Image)
        Me.btn_Units.Location = New System.Drawing.Point(16, 572)
        Me.btn_Units.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_Units.Name = "btn_Units"
        Me.btn_Units.Size = New System.Drawing.Size(100, 28)
        Me.btn_Units.TabIndex = 6
        Me.btn_Units.Text = "&Units"
        Me.btn_Units.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_Units.UseVisualStyleBackColor = True
        '
        'hlp_Supports
        '
        '
        'col_SupportNo
        '
        Me.col_SupportNo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        Me.col_SupportNo.DefaultCellStyle = DataGridViewCellStyle14
        Me.col_SupportNo.FillWeight = 15.0!
        Me.col_SupportNo.HeaderText = "No."
        Me.col_SupportNo.Name = "col_SupportNo"
        Me.col_SupportNo.ReadOnly = True
        Me.col_SupportNo.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SupportNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_SupportType
        '
        Me.col_SupportType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Control
        Me.col_SupportType.DefaultCellStyle = DataGridViewCellStyle18
        Me.col_SupportType.FillWeight = 25.0!
        Me.col_SupportType.HeaderText = "Type"
        Me.col_SupportType.Name = "col_SupportType"
        Me.col_SupportType.ReadOnly = True
        Me.col_SupportType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SupportType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_zSupport
        '
        Me.col_zSupport.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_zSupport.DefaultCellStyle = DataGridViewCellStyle1
        Me.col_zSupport.FillWeight = 25.0!
        Me.col_zSupport.HeaderText = "Support level [m]"
        Me.col_zSupport.Name = "col_zSupport"
        Me.col_zSupport.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_zSupport.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_SupportStiffness
        '
        Me.col_SupportStiffness.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_SupportStiffness.DefaultCellStyle = DataGridViewCellStyle2
        Me.col_SupportStiffness.FillWeight = 25.0!
        Me.col_SupportStiffness.HeaderText = "Stiffness"
        Me.col_SupportStiffness.Name = "col_SupportStiffness"
        Me.col_SupportStiffness.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SupportStiffness.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ConnectionsNo
        '
        Me.col_ConnectionsNo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        Me.col_ConnectionsNo.DefaultCellStyle = DataGridViewCellStyle5
        Me.col_ConnectionsNo.FillWeight = 20.0!
        Me.col_ConnectionsNo.HeaderText = "No."
        Me.col_ConnectionsNo.Name = "col_ConnectionsNo"
        Me.col_ConnectionsNo.ReadOnly = True
        Me.col_ConnectionsNo.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ConnectionsNo.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ConnectionType
        '
        Me.col_ConnectionType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        Me.col_ConnectionType.DefaultCellStyle = DataGridViewCellStyle6
        Me.col_ConnectionType.FillWeight = 40.0!
        Me.col_ConnectionType.HeaderText = "Type"
        Me.col_ConnectionType.Name = "col_ConnectionType"
        Me.col_ConnectionType.ReadOnly = True
        Me.col_ConnectionType.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ConnectionType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_ConnectionsStiffness
        '
        Me.col_ConnectionsStiffness.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_ConnectionsStiffness.DefaultCellStyle = DataGridViewCellStyle8
        Me.col_ConnectionsStiffness.FillWeight = 40.0!
        Me.col_ConnectionsStiffness.HeaderText = "Stiffness"
        Me.col_ConnectionsStiffness.Name = "col_ConnectionsStiffness"
        Me.col_ConnectionsStiffness.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_ConnectionsStiffness.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Frm_Supports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1101, 609)
        Me.Controls.Add(Me.btn_Units)
        Me.Controls.Add(Me.grp_Connections)
        Me.Controls.Add(Me.grp_PortalFrame)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_Supports)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_Supports.SetHelpKeyword(Me, "0016")
        Me.hlp_Supports.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Supports"
        Me.hlp_Supports.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Supports - Connections"
        Me.grp_PortalFrame.ResumeLayout(False)
        CType(Me.pic_Span, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Supports.ResumeLayout(False)
        CType(Me.grid_Supports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_Connections.ResumeLayout(False)
        CType(Me.grid_Connections, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.err_Supports, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_PortalFrame As System.Windows.Forms.GroupBox
    Friend WithEvents pic_Span As System.Windows.Forms.PictureBox
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents grp_Supports As System.Windows.Forms.GroupBox
    Friend WithEvents grid_Supports As System.Windows.Forms.DataGridView
    Friend WithEvents grp_Connections As System.Windows.Forms.GroupBox
    Friend WithEvents grid_Connections As System.Windows.Forms.DataGridView
    Friend WithEvents err_Supports As System.Windows.Forms.ErrorProvider
    Friend WithEvents btn_Units As System.Windows.Forms.Button
    Friend WithEvents hlp_Supports As System.Windows.Forms.HelpProvider
    Friend WithEvents col_SupportNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_SupportType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_zSupport As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_SupportStiffness As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ConnectionsNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ConnectionType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ConnectionsStiffness As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
