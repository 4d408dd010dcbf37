<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_NewProfilePRS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_NewProfilePRS))
        Me.grp_Name = New System.Windows.Forms.GroupBox
        Me.txt_Name = New System.Windows.Forms.TextBox
        Me.lbl_Name = New System.Windows.Forms.Label
        Me.btn_OK = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.grp_Geometry = New System.Windows.Forms.GroupBox
        Me.rtxt_PRSDimensions_r = New System.Windows.Forms.RichTextBox
        Me.rtxt_PRSDimensions_h = New System.Windows.Forms.RichTextBox
        Me.rtxt_PRSDimensions_tw = New System.Windows.Forms.RichTextBox
        Me.rtxt_PRSDimensions_tf = New System.Windows.Forms.RichTextBox
        Me.rtxt_PRSDimensions_bf = New System.Windows.Forms.RichTextBox
        Me.lbl_Rc_Unit = New System.Windows.Forms.Label
        Me.txt_Rc = New System.Windows.Forms.TextBox
        Me.lbl_Tw_Unit = New System.Windows.Forms.Label
        Me.txt_Tw = New System.Windows.Forms.TextBox
        Me.lbl_Tf_Unit = New System.Windows.Forms.Label
        Me.txt_Tf = New System.Windows.Forms.TextBox
        Me.lbl_Bf_Unit = New System.Windows.Forms.Label
        Me.txt_Bf = New System.Windows.Forms.TextBox
        Me.lbl_H_Unit = New System.Windows.Forms.Label
        Me.txt_H = New System.Windows.Forms.TextBox
        Me.err_NewPRSprofile = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grp_Name.SuspendLayout()
        Me.grp_Geometry.SuspendLayout()
        CType(Me.err_NewPRSprofile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grp_Name
        '
        Me.grp_Name.Controls.Add(Me.txt_Name)
        Me.grp_Name.Controls.Add(Me.lbl_Name)
        Me.grp_Name.Location = New System.Drawing.Point(12, 12)
        Me.grp_Name.Name = "grp_Name"
        Me.grp_Name.Size = New System.Drawing.Size(220, 50)
        Me.grp_Name.TabIndex = 1
        Me.grp_Name.TabStop = False
        Me.grp_Name.Text = "Profile name"
        '
        'txt_Name
        '
        Me.txt_Name.Location = New System.Drawing.Point(64, 19)
        Me.txt_Name.MaxLength = 20
        Me.txt_Name.Name = "txt_Name"
        Me.txt_Name.Size = New System.Drawing.Size(126, 20)
        Me.txt_Name.TabIndex = 3
        '
        'lbl_Name
        '
        Me.lbl_Name.AutoSize = True
        Me.lbl_Name.Location = New System.Drawing.Point(23, 22)
        Me.lbl_Name.Name = "lbl_Name"
        Me.lbl_Name.Size = New System.Drawing.Size(35, 13)
        Me.lbl_Name.TabIndex = 2
        Me.lbl_Name.Text = "Name"
        '
        'btn_OK
        '
        Me.btn_OK.Location = New System.Drawing.Point(77, 233)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(75, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Location = New System.Drawing.Point(158, 233)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cancel.TabIndex = 20
        Me.btn_Cancel.Text = "&Cancel"
        Me.btn_Cancel.UseVisualStyleBackColor = True
        '
        'grp_Geometry
        '
        Me.grp_Geometry.Controls.Add(Me.rtxt_PRSDimensions_r)
        Me.grp_Geometry.Controls.Add(Me.rtxt_PRSDimensions_h)
        Me.grp_Geometry.Controls.Add(Me.rtxt_PRSDimensions_tw)
        Me.grp_Geometry.Controls.Add(Me.rtxt_PRSDimensions_tf)
        Me.grp_Geometry.Controls.Add(Me.rtxt_PRSDimensions_bf)
        Me.grp_Geometry.Controls.Add(Me.lbl_Rc_Unit)
        Me.grp_Geometry.Controls.Add(Me.txt_Rc)
        Me.grp_Geometry.Controls.Add(Me.lbl_Tw_Unit)
        Me.grp_Geometry.Controls.Add(Me.txt_Tw)
        Me.grp_Geometry.Controls.Add(Me.lbl_Tf_Unit)
        Me.grp_Geometry.Controls.Add(Me.txt_Tf)
        Me.grp_Geometry.Controls.Add(Me.lbl_Bf_Unit)
        Me.grp_Geometry.Controls.Add(Me.txt_Bf)
        Me.grp_Geometry.Controls.Add(Me.lbl_H_Unit)
        Me.grp_Geometry.Controls.Add(Me.txt_H)
        Me.grp_Geometry.Location = New System.Drawing.Point(13, 68)
        Me.grp_Geometry.Name = "grp_Geometry"
        Me.grp_Geometry.Size = New System.Drawing.Size(220, 159)
        Me.grp_Geometry.TabIndex = 8
        Me.grp_Geometry.TabStop = False
        Me.grp_Geometry.Text = "Geometry"
        '
        'rtxt_PRSDimensions_r
        '
        Me.rtxt_PRSDimensions_r.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_PRSDimensions_r.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_PRSDimensions_r.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_PRSDimensions_r.Location = New System.Drawing.Point(38, 124)
        Me.rtxt_PRSDimensions_r.Multiline = False
        Me.rtxt_PRSDimensions_r.Name = "rtxt_PRSDimensions_r"
        Me.rtxt_PRSDimensions_r.ReadOnly = True
        Me.rtxt_PRSDimensions_r.Size = New System.Drawing.Size(19, 15)
        Me.rtxt_PRSDimensions_r.TabIndex = 17
        Me.rtxt_PRSDimensions_r.Text = "r"
        '
        'rtxt_PRSDimensions_h
        '
        Me.rtxt_PRSDimensions_h.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_PRSDimensions_h.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_PRSDimensions_h.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_PRSDimensions_h.Location = New System.Drawing.Point(38, 20)
        Me.rtxt_PRSDimensions_h.Multiline = False
        Me.rtxt_PRSDimensions_h.Name = "rtxt_PRSDimensions_h"
        Me.rtxt_PRSDimensions_h.ReadOnly = True
        Me.rtxt_PRSDimensions_h.Size = New System.Drawing.Size(19, 15)
        Me.rtxt_PRSDimensions_h.TabIndex = 5
        Me.rtxt_PRSDimensions_h.Text = "h"
        '
        'rtxt_PRSDimensions_tw
        '
        Me.rtxt_PRSDimensions_tw.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_PRSDimensions_tw.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_PRSDimensions_tw.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_PRSDimensions_tw.Location = New System.Drawing.Point(38, 98)
        Me.rtxt_PRSDimensions_tw.Multiline = False
        Me.rtxt_PRSDimensions_tw.Name = "rtxt_PRSDimensions_tw"
        Me.rtxt_PRSDimensions_tw.ReadOnly = True
        Me.rtxt_PRSDimensions_tw.Size = New System.Drawing.Size(19, 15)
        Me.rtxt_PRSDimensions_tw.TabIndex = 14
        Me.rtxt_PRSDimensions_tw.Text = "tw"
        '
        'rtxt_PRSDimensions_tf
        '
        Me.rtxt_PRSDimensions_tf.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_PRSDimensions_tf.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_PRSDimensions_tf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_PRSDimensions_tf.Location = New System.Drawing.Point(38, 72)
        Me.rtxt_PRSDimensions_tf.Multiline = False
        Me.rtxt_PRSDimensions_tf.Name = "rtxt_PRSDimensions_tf"
        Me.rtxt_PRSDimensions_tf.ReadOnly = True
        Me.rtxt_PRSDimensions_tf.Size = New System.Drawing.Size(19, 15)
        Me.rtxt_PRSDimensions_tf.TabIndex = 11
        Me.rtxt_PRSDimensions_tf.Text = "tf"
        '
        'rtxt_PRSDimensions_bf
        '
        Me.rtxt_PRSDimensions_bf.BackColor = System.Drawing.SystemColors.Control
        Me.rtxt_PRSDimensions_bf.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtxt_PRSDimensions_bf.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtxt_PRSDimensions_bf.Location = New System.Drawing.Point(38, 46)
        Me.rtxt_PRSDimensions_bf.Multiline = False
        Me.rtxt_PRSDimensions_bf.Name = "rtxt_PRSDimensions_bf"
        Me.rtxt_PRSDimensions_bf.ReadOnly = True
        Me.rtxt_PRSDimensions_bf.Size = New System.Drawing.Size(19, 15)
        Me.rtxt_PRSDimensions_bf.TabIndex = 50
        Me.rtxt_PRSDimensions_bf.Text = "bf"
        '
        'lbl_Rc_Unit
        '
        Me.lbl_Rc_Unit.AutoSize = True
        Me.lbl_Rc_Unit.Location = New System.Drawing.Point(153, 126)
        Me.lbl_Rc_Unit.Name = "lbl_Rc_Unit"
        Me.lbl_Rc_Unit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_Rc_Unit.TabIndex = 19
        Me.lbl_Rc_Unit.Text = "mm"
        '
        'txt_Rc
        '
        Me.txt_Rc.Location = New System.Drawing.Point(64, 123)
        Me.txt_Rc.Name = "txt_Rc"
        Me.txt_Rc.Size = New System.Drawing.Size(83, 20)
        Me.txt_Rc.TabIndex = 18
        Me.txt_Rc.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_Tw_Unit
        '
        Me.lbl_Tw_Unit.AutoSize = True
        Me.lbl_Tw_Unit.Location = New System.Drawing.Point(153, 100)
        Me.lbl_Tw_Unit.Name = "lbl_Tw_Unit"
        Me.lbl_Tw_Unit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_Tw_Unit.TabIndex = 16
        Me.lbl_Tw_Unit.Text = "mm"
        '
        'txt_Tw
        '
        Me.txt_Tw.Location = New System.Drawing.Point(64, 97)
        Me.txt_Tw.Name = "txt_Tw"
        Me.txt_Tw.Size = New System.Drawing.Size(83, 20)
        Me.txt_Tw.TabIndex = 15
        Me.txt_Tw.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_Tf_Unit
        '
        Me.lbl_Tf_Unit.AutoSize = True
        Me.lbl_Tf_Unit.Location = New System.Drawing.Point(153, 74)
        Me.lbl_Tf_Unit.Name = "lbl_Tf_Unit"
        Me.lbl_Tf_Unit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_Tf_Unit.TabIndex = 13
        Me.lbl_Tf_Unit.Text = "mm"
        '
        'txt_Tf
        '
        Me.txt_Tf.Location = New System.Drawing.Point(64, 71)
        Me.txt_Tf.Name = "txt_Tf"
        Me.txt_Tf.Size = New System.Drawing.Size(83, 20)
        Me.txt_Tf.TabIndex = 12
        Me.txt_Tf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_Bf_Unit
        '
        Me.lbl_Bf_Unit.AutoSize = True
        Me.lbl_Bf_Unit.Location = New System.Drawing.Point(153, 48)
        Me.lbl_Bf_Unit.Name = "lbl_Bf_Unit"
        Me.lbl_Bf_Unit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_Bf_Unit.TabIndex = 10
        Me.lbl_Bf_Unit.Text = "mm"
        '
        'txt_Bf
        '
        Me.txt_Bf.Location = New System.Drawing.Point(64, 45)
        Me.txt_Bf.Name = "txt_Bf"
        Me.txt_Bf.Size = New System.Drawing.Size(83, 20)
        Me.txt_Bf.TabIndex = 9
        Me.txt_Bf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_H_Unit
        '
        Me.lbl_H_Unit.AutoSize = True
        Me.lbl_H_Unit.Location = New System.Drawing.Point(153, 22)
        Me.lbl_H_Unit.Name = "lbl_H_Unit"
        Me.lbl_H_Unit.Size = New System.Drawing.Size(23, 13)
        Me.lbl_H_Unit.TabIndex = 7
        Me.lbl_H_Unit.Text = "mm"
        '
        'txt_H
        '
        Me.txt_H.Location = New System.Drawing.Point(64, 19)
        Me.txt_H.Name = "txt_H"
        Me.txt_H.Size = New System.Drawing.Size(83, 20)
        Me.txt_H.TabIndex = 6
        Me.txt_H.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'err_NewPRSprofile
        '
        Me.err_NewPRSprofile.ContainerControl = Me
        '
        'frm_NewProfilePRS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(244, 265)
        Me.Controls.Add(Me.grp_Name)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.grp_Geometry)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frm_NewProfilePRS"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Definition of the PRS profile"
        Me.grp_Name.ResumeLayout(False)
        Me.grp_Name.PerformLayout()
        Me.grp_Geometry.ResumeLayout(False)
        Me.grp_Geometry.PerformLayout()
        CType(Me.err_NewPRSprofile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grp_Name As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Name As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Name As System.Windows.Forms.Label
    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents grp_Geometry As System.Windows.Forms.GroupBox
    Friend WithEvents rtxt_PRSDimensions_r As System.Windows.Forms.RichTextBox
    Friend WithEvents rtxt_PRSDimensions_h As System.Windows.Forms.RichTextBox
    Friend WithEvents rtxt_PRSDimensions_tw As System.Windows.Forms.RichTextBox
    Friend WithEvents rtxt_PRSDimensions_tf As System.Windows.Forms.RichTextBox
    Friend WithEvents rtxt_PRSDimensions_bf As System.Windows.Forms.RichTextBox
    Friend WithEvents lbl_Rc_Unit As System.Windows.Forms.Label
    Friend WithEvents txt_Rc As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Tw_Unit As System.Windows.Forms.Label
    Friend WithEvents txt_Tw As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Tf_Unit As System.Windows.Forms.Label
    Friend WithEvents txt_Tf As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Bf_Unit As System.Windows.Forms.Label
    Friend WithEvents txt_Bf As System.Windows.Forms.TextBox
    Friend WithEvents lbl_H_Unit As System.Windows.Forms.Label
    Friend WithEvents txt_H As System.Windows.Forms.TextBox
    Friend WithEvents err_NewPRSprofile As System.Windows.Forms.ErrorProvider
End Class
