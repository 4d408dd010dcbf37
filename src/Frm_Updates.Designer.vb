<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Updates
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Updates))
        Me.lkl_Update = New System.Windows.Forms.LinkLabel()
        Me.lbl_Download = New System.Windows.Forms.Label()
        Me.grp_UpdateVersion = New System.Windows.Forms.GroupBox()
        Me.lbl_Version = New System.Windows.Forms.Label()
        Me.btn_Continue = New System.Windows.Forms.Button()
        Me.grp_Database = New System.Windows.Forms.GroupBox()
        Me.lbl_DatabaseSteel = New System.Windows.Forms.Label()
        Me.btn_Database = New System.Windows.Forms.Button()
        Me.lbl_DatabaseProfiles = New System.Windows.Forms.Label()
        Me.btn_Exit = New System.Windows.Forms.Button()
        Me.grp_UpdateVersion.SuspendLayout()
        Me.grp_Database.SuspendLayout()
        Me.SuspendLayout()
        '
        'lkl_Update
        '
        Me.lkl_Update.Location = New System.Drawing.Point(23, 81)
        Me.lkl_Update.Name = "lkl_Update"
        Me.lkl_Update.Size = New System.Drawing.Size(392, 13)
        Me.lkl_Update.TabIndex = 2
        Me.lkl_Update.TabStop = True
        Me.lkl_Update.Text = "lkl_Update"
        Me.lkl_Update.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lkl_Update.Visible = False
        '
        'lbl_Download
        '
        Me.lbl_Download.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Download.AutoSize = True
        Me.lbl_Download.Location = New System.Drawing.Point(20, 55)
        Me.lbl_Download.Name = "lbl_Download"
        Me.lbl_Download.Size = New System.Drawing.Size(168, 13)
        Me.lbl_Download.TabIndex = 1
        Me.lbl_Download.Text = "Please follow this link to download"
        Me.lbl_Download.Visible = False
        '
        'grp_UpdateVersion
        '
        Me.grp_UpdateVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_UpdateVersion.Controls.Add(Me.lkl_Update)
        Me.grp_UpdateVersion.Controls.Add(Me.lbl_Download)
        Me.grp_UpdateVersion.Controls.Add(Me.lbl_Version)
        Me.grp_UpdateVersion.Location = New System.Drawing.Point(12, 12)
        Me.grp_UpdateVersion.Name = "grp_UpdateVersion"
        Me.grp_UpdateVersion.Size = New System.Drawing.Size(438, 107)
        Me.grp_UpdateVersion.TabIndex = 9
        Me.grp_UpdateVersion.TabStop = False
        Me.grp_UpdateVersion.Text = "Portal+ update"
        '
        'lbl_Version
        '
        Me.lbl_Version.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Version.AutoSize = True
        Me.lbl_Version.Location = New System.Drawing.Point(20, 32)
        Me.lbl_Version.Name = "lbl_Version"
        Me.lbl_Version.Size = New System.Drawing.Size(236, 13)
        Me.lbl_Version.TabIndex = 0
        Me.lbl_Version.Text = "The new version 1.01 of Portal+ is now available" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'btn_Continue
        '
        Me.btn_Continue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Continue.Location = New System.Drawing.Point(368, 256)
        Me.btn_Continue.Name = "btn_Continue"
        Me.btn_Continue.Size = New System.Drawing.Size(82, 24)
        Me.btn_Continue.TabIndex = 10
        Me.btn_Continue.Text = "&Continue"
        Me.btn_Continue.UseVisualStyleBackColor = True
        '
        'grp_Database
        '
        Me.grp_Database.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grp_Database.Controls.Add(Me.lbl_DatabaseSteel)
        Me.grp_Database.Controls.Add(Me.btn_Database)
        Me.grp_Database.Controls.Add(Me.lbl_DatabaseProfiles)
        Me.grp_Database.Location = New System.Drawing.Point(12, 125)
        Me.grp_Database.Name = "grp_Database"
        Me.grp_Database.Size = New System.Drawing.Size(438, 119)
        Me.grp_Database.TabIndex = 11
        Me.grp_Database.TabStop = False
        Me.grp_Database.Text = "Profiles database"
        '
        'lbl_DatabaseSteel
        '
        Me.lbl_DatabaseSteel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_DatabaseSteel.AutoSize = True
        Me.lbl_DatabaseSteel.Location = New System.Drawing.Point(20, 52)
        Me.lbl_DatabaseSteel.Name = "lbl_DatabaseSteel"
        Me.lbl_DatabaseSteel.Size = New System.Drawing.Size(191, 13)
        Me.lbl_DatabaseSteel.TabIndex = 6
        Me.lbl_DatabaseSteel.Text = "The current steels database is updated"
        '
        'btn_Database
        '
        Me.btn_Database.Enabled = False
        Me.btn_Database.Location = New System.Drawing.Point(23, 78)
        Me.btn_Database.Name = "btn_Database"
        Me.btn_Database.Size = New System.Drawing.Size(392, 23)
        Me.btn_Database.TabIndex = 4
        Me.btn_Database.Text = "Donwload the new database"
        Me.btn_Database.UseVisualStyleBackColor = True
        '
        'lbl_DatabaseProfiles
        '
        Me.lbl_DatabaseProfiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_DatabaseProfiles.AutoSize = True
        Me.lbl_DatabaseProfiles.Location = New System.Drawing.Point(20, 26)
        Me.lbl_DatabaseProfiles.Name = "lbl_DatabaseProfiles"
        Me.lbl_DatabaseProfiles.Size = New System.Drawing.Size(197, 13)
        Me.lbl_DatabaseProfiles.TabIndex = 3
        Me.lbl_DatabaseProfiles.Text = "The current profiles database is updated"
        '
        'btn_Exit
        '
        Me.btn_Exit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Exit.Location = New System.Drawing.Point(280, 256)
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.Size = New System.Drawing.Size(82, 24)
        Me.btn_Exit.TabIndex = 12
        Me.btn_Exit.Text = "&Exit"
        Me.btn_Exit.UseVisualStyleBackColor = True
        '
        'Frm_Updates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(462, 292)
        Me.Controls.Add(Me.btn_Exit)
        Me.Controls.Add(Me.grp_Database)
        Me.Controls.Add(Me.btn_Continue)
        Me.Controls.Add(Me.grp_UpdateVersion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Updates"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Update"
        Me.grp_UpdateVersion.ResumeLayout(False)
        Me.grp_UpdateVersion.PerformLayout()
        Me.grp_Database.ResumeLayout(False)
        Me.grp_Database.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lkl_Update As System.Windows.Forms.LinkLabel
    Friend WithEvents lbl_Download As System.Windows.Forms.Label
    Friend WithEvents grp_UpdateVersion As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Version As System.Windows.Forms.Label
    Friend WithEvents btn_Continue As System.Windows.Forms.Button
    Friend WithEvents grp_Database As System.Windows.Forms.GroupBox
    Friend WithEvents btn_Database As System.Windows.Forms.Button
    Friend WithEvents lbl_DatabaseProfiles As System.Windows.Forms.Label
    Friend WithEvents btn_Exit As System.Windows.Forms.Button
    Friend WithEvents lbl_DatabaseSteel As System.Windows.Forms.Label
End Class
