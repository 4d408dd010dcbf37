<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_FloorBeam
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_FloorBeam))
        Me.grp_FloorBeam = New System.Windows.Forms.GroupBox()
        Me.pic_Geometry = New System.Windows.Forms.PictureBox()
        Me.grid_Spans = New System.Windows.Forms.DataGridView()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.btn_Cancel = New System.Windows.Forms.Button()
        Me.err_FloorBeam = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.hlp_FloorBeams = New System.Windows.Forms.HelpProvider()
        Me.col_SpanID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Element = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_FloorBeam = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grp_FloorBeam.SuspendLayout()
        CType(Me.pic_Geometry, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grid_Spans, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.err_FloorBeam, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_FloorBeam
        '
        Me.grp_FloorBeam.Controls.Add(Me.pic_Geometry)
        Me.grp_FloorBeam.Controls.Add(Me.grid_Spans)
        Me.grp_FloorBeam.Location = New System.Drawing.Point(17, 16)
        Me.grp_FloorBeam.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_FloorBeam.Name = "grp_FloorBeam"
        Me.grp_FloorBeam.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grp_FloorBeam.Size = New System.Drawing.Size(948, 496)
        Me.grp_FloorBeam.TabIndex = 1
        Me.grp_FloorBeam.TabStop = False
        '
        'pic_Geometry
        '
        Me.pic_Geometry.BackColor = System.Drawing.SystemColors.Window
        Me.pic_Geometry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic_Geometry.Location = New System.Drawing.Point(23, 185)
        Me.pic_Geometry.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pic_Geometry.Name = "pic_Geometry"
        Me.pic_Geometry.Size = New System.Drawing.Size(903, 292)
        Me.pic_Geometry.TabIndex = 36
        Me.pic_Geometry.TabStop = False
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
        Me.grid_Spans.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_SpanID, Me.col_Element, Me.col_FloorBeam})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grid_Spans.DefaultCellStyle = DataGridViewCellStyle4
        Me.grid_Spans.Location = New System.Drawing.Point(23, 26)
        Me.grid_Spans.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grid_Spans.MultiSelect = False
        Me.grid_Spans.Name = "grid_Spans"
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grid_Spans.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.grid_Spans.RowHeadersVisible = False
        Me.grid_Spans.RowTemplate.Height = 24
        Me.grid_Spans.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.grid_Spans.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grid_Spans.Size = New System.Drawing.Size(904, 140)
        Me.grid_Spans.TabIndex = 2
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(757, 519)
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
        Me.btn_Cancel.Location = New System.Drawing.Point(865, 519)
        Me.btn_Cancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(100, 28)
        Me.btn_Cancel.TabIndex = 3
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'err_FloorBeam
        '
        Me.err_FloorBeam.ContainerControl = Me
        '
        'col_SpanID
        '
        Me.col_SpanID.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        Me.col_SpanID.DefaultCellStyle = DataGridViewCellStyle6
        Me.col_SpanID.FillWeight = 20.0!
        Me.col_SpanID.HeaderText = "Spans"
        Me.col_SpanID.MaxInputLength = 2
        Me.col_SpanID.Name = "col_SpanID"
        Me.col_SpanID.ReadOnly = True
        Me.col_SpanID.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_SpanID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_Element
        '
        Me.col_Element.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_Element.DefaultCellStyle = DataGridViewCellStyle2
        Me.col_Element.FillWeight = 40.0!
        Me.col_Element.HeaderText = "Element"
        Me.col_Element.Name = "col_Element"
        Me.col_Element.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_Element.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'col_FloorBeam
        '
        Me.col_FloorBeam.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.col_FloorBeam.DefaultCellStyle = DataGridViewCellStyle3
        Me.col_FloorBeam.FillWeight = 40.0!
        Me.col_FloorBeam.HeaderText = "Level of the floor beam"
        Me.col_FloorBeam.Name = "col_FloorBeam"
        Me.col_FloorBeam.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.col_FloorBeam.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Frm_FloorBeam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 558)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_FloorBeam)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.hlp_FloorBeams.SetHelpKeyword(Me, "0010")
        Me.hlp_FloorBeams.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_FloorBeam"
        Me.hlp_FloorBeams.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Floor beam and Intermediate Column"
        Me.grp_FloorBeam.ResumeLayout(False)
        CType(Me.pic_Geometry, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grid_Spans, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.err_FloorBeam, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_FloorBeam As System.Windows.Forms.GroupBox
    Friend WithEvents pic_Geometry As System.Windows.Forms.PictureBox
    Friend WithEvents grid_Spans As System.Windows.Forms.DataGridView
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents err_FloorBeam As System.Windows.Forms.ErrorProvider
    Friend WithEvents hlp_FloorBeams As System.Windows.Forms.HelpProvider
    Friend WithEvents col_SpanID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Element As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_FloorBeam As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
