<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_NoteCalcul
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_NoteCalcul))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.Btn_Fermer = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BtnPageDeb = New System.Windows.Forms.ToolStripButton
        Me.BtnPagePrec = New System.Windows.Forms.ToolStripButton
        Me.BtnPageSuiv = New System.Windows.Forms.ToolStripButton
        Me.BtnPageFin = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btn_ExportNDC = New System.Windows.Forms.ToolStripButton
        Me.BtnImprimer = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.Btn_Langue = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.Btn_Sommaire = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.Btn_Options = New System.Windows.Forms.ToolStripDropDownButton
        Me.Btn_Synthese = New System.Windows.Forms.ToolStripMenuItem
        Me.Btn_Complet = New System.Windows.Forms.ToolStripMenuItem
        Me.Btn_Detail = New System.Windows.Forms.ToolStripMenuItem
        Me.Btn_Personalized = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator_Affichage = New System.Windows.Forms.ToolStripSeparator
        Me.Btn_Affichage = New System.Windows.Forms.ToolStripDropDownButton
        Me.Btn_Element = New System.Windows.Forms.ToolStripMenuItem
        Me.Btn_Criterion = New System.Windows.Forms.ToolStripMenuItem
        Me.img_Note = New System.Windows.Forms.PictureBox
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.StatusBeam = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusPage = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusLangue = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusDetail = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusProgressBar = New System.Windows.Forms.ToolStripProgressBar
        Me.StatusTest = New System.Windows.Forms.ToolStripStatusLabel
        Me.PrintDialog = New System.Windows.Forms.PrintDialog
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument
        Me.hlp_CalculationSheet = New System.Windows.Forms.HelpProvider
        Me.etq_test = New System.Windows.Forms.Label
        Me.ListImg = New System.Windows.Forms.ImageList(Me.components)
        Me.panel_Avancement = New System.Windows.Forms.Panel
        Me.split_Avancement = New System.Windows.Forms.SplitContainer
        Me.lbl_panelAvancement_Text = New System.Windows.Forms.Label
        Me.lbl_panelAvancement_Task = New System.Windows.Forms.Label
        Me.pbar_Avancement = New System.Windows.Forms.ProgressBar
        Me.mnu_NDC = New System.Windows.Forms.MenuStrip
        Me.mnu_Print = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1.SuspendLayout()
        CType(Me.img_Note, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.panel_Avancement.SuspendLayout()
        Me.split_Avancement.Panel1.SuspendLayout()
        Me.split_Avancement.Panel2.SuspendLayout()
        Me.split_Avancement.SuspendLayout()
        Me.mnu_NDC.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Fermer, Me.ToolStripSeparator1, Me.BtnPageDeb, Me.BtnPagePrec, Me.BtnPageSuiv, Me.BtnPageFin, Me.ToolStripSeparator2, Me.btn_ExportNDC, Me.BtnImprimer, Me.ToolStripSeparator3, Me.Btn_Langue, Me.ToolStripSeparator4, Me.Btn_Sommaire, Me.ToolStripSeparator5, Me.Btn_Options, Me.Separator_Affichage, Me.Btn_Affichage})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(868, 31)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'Btn_Fermer
        '
        Me.Btn_Fermer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Btn_Fermer.Image = CType(resources.GetObject("Btn_Fermer.Image"), System.Drawing.Image)
        Me.Btn_Fermer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Btn_Fermer.Name = "Btn_Fermer"
        Me.Btn_Fermer.Size = New System.Drawing.Size(28, 28)
        Me.Btn_Fermer.Text = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'BtnPageDeb
        '
        Me.BtnPageDeb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnPageDeb.Image = CType(resources.GetObject("BtnPageDeb.Image"), System.Drawing.Image)
        Me.BtnPageDeb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPageDeb.Name = "BtnPageDeb"
        Me.BtnPageDeb.Size = New System.Drawing.Size(28, 28)
        Me.BtnPageDeb.Text = "ToolStripButton1"
        '
        'BtnPagePrec
        '
        Me.BtnPagePrec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnPagePrec.Image = CType(resources.GetObject("BtnPagePrec.Image"), System.Drawing.Image)
        Me.BtnPagePrec.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPagePrec.Name = "BtnPagePrec"
        Me.BtnPagePrec.Size = New System.Drawing.Size(28, 28)
        Me.BtnPagePrec.Text = "ToolStripButton1"
        '
        'BtnPageSuiv
        '
        Me.BtnPageSuiv.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnPageSuiv.Image = CType(resources.GetObject("BtnPageSuiv.Image"), System.Drawing.Image)
        Me.BtnPageSuiv.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPageSuiv.Name = "BtnPageSuiv"
        Me.BtnPageSuiv.Size = New System.Drawing.Size(28, 28)
        Me.BtnPageSuiv.Text = "ToolStripButton1"
        '
        'BtnPageFin
        '
        Me.BtnPageFin.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnPageFin.Image = CType(resources.GetObject("BtnPageFin.Image"), System.Drawing.Image)
        Me.BtnPageFin.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnPageFin.Name = "BtnPageFin"
        Me.BtnPageFin.Size = New System.Drawing.Size(28, 28)
        Me.BtnPageFin.Text = "ToolStripButton1"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 31)
        '
        'btn_ExportNDC
        '
        Me.btn_ExportNDC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn_ExportNDC.Image = CType(resources.GetObject("btn_ExportNDC.Image"), System.Drawing.Image)
        Me.btn_ExportNDC.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn_ExportNDC.Name = "btn_ExportNDC"
        Me.btn_ExportNDC.Size = New System.Drawing.Size(28, 28)
        Me.btn_ExportNDC.Text = "Export Calculation sheet"
        '
        'BtnImprimer
        '
        Me.BtnImprimer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BtnImprimer.Image = CType(resources.GetObject("BtnImprimer.Image"), System.Drawing.Image)
        Me.BtnImprimer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BtnImprimer.Name = "BtnImprimer"
        Me.BtnImprimer.Size = New System.Drawing.Size(28, 28)
        Me.BtnImprimer.Text = "ToolStripButton1"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 31)
        '
        'Btn_Langue
        '
        Me.Btn_Langue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Btn_Langue.Image = CType(resources.GetObject("Btn_Langue.Image"), System.Drawing.Image)
        Me.Btn_Langue.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Btn_Langue.Name = "Btn_Langue"
        Me.Btn_Langue.Size = New System.Drawing.Size(82, 28)
        Me.Btn_Langue.Text = "Btn_Langue"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 31)
        '
        'Btn_Sommaire
        '
        Me.Btn_Sommaire.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Btn_Sommaire.Image = CType(resources.GetObject("Btn_Sommaire.Image"), System.Drawing.Image)
        Me.Btn_Sommaire.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Btn_Sommaire.Name = "Btn_Sommaire"
        Me.Btn_Sommaire.Size = New System.Drawing.Size(97, 28)
        Me.Btn_Sommaire.Text = "Btn_Sommaire"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 31)
        '
        'Btn_Options
        '
        Me.Btn_Options.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Btn_Options.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Synthese, Me.Btn_Complet, Me.Btn_Detail, Me.Btn_Personalized})
        Me.Btn_Options.Image = CType(resources.GetObject("Btn_Options.Image"), System.Drawing.Image)
        Me.Btn_Options.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Btn_Options.Name = "Btn_Options"
        Me.Btn_Options.Size = New System.Drawing.Size(85, 28)
        Me.Btn_Options.Text = "Btn_Options"
        '
        'Btn_Synthese
        '
        Me.Btn_Synthese.Name = "Btn_Synthese"
        Me.Btn_Synthese.Size = New System.Drawing.Size(163, 22)
        Me.Btn_Synthese.Text = "Btn_Synthese"
        '
        'Btn_Complet
        '
        Me.Btn_Complet.Name = "Btn_Complet"
        Me.Btn_Complet.Size = New System.Drawing.Size(163, 22)
        Me.Btn_Complet.Text = "Btn_Complet"
        '
        'Btn_Detail
        '
        Me.Btn_Detail.Name = "Btn_Detail"
        Me.Btn_Detail.Size = New System.Drawing.Size(163, 22)
        Me.Btn_Detail.Text = "Btn_Detail"
        '
        'Btn_Personalized
        '
        Me.Btn_Personalized.Name = "Btn_Personalized"
        Me.Btn_Personalized.Size = New System.Drawing.Size(163, 22)
        Me.Btn_Personalized.Text = "Btn_Personalized"
        '
        'Separator_Affichage
        '
        Me.Separator_Affichage.Name = "Separator_Affichage"
        Me.Separator_Affichage.Size = New System.Drawing.Size(6, 31)
        '
        'Btn_Affichage
        '
        Me.Btn_Affichage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Btn_Affichage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Element, Me.Btn_Criterion})
        Me.Btn_Affichage.Image = CType(resources.GetObject("Btn_Affichage.Image"), System.Drawing.Image)
        Me.Btn_Affichage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Btn_Affichage.Name = "Btn_Affichage"
        Me.Btn_Affichage.Size = New System.Drawing.Size(94, 28)
        Me.Btn_Affichage.Text = "Btn_Affichage"
        '
        'Btn_Element
        '
        Me.Btn_Element.Name = "Btn_Element"
        Me.Btn_Element.Size = New System.Drawing.Size(185, 22)
        Me.Btn_Element.Text = "Element by Element"
        '
        'Btn_Criterion
        '
        Me.Btn_Criterion.Name = "Btn_Criterion"
        Me.Btn_Criterion.Size = New System.Drawing.Size(185, 22)
        Me.Btn_Criterion.Text = "Criterion by Criterion"
        '
        'img_Note
        '
        Me.img_Note.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.img_Note.BackColor = System.Drawing.Color.White
        Me.img_Note.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.img_Note.Location = New System.Drawing.Point(0, 31)
        Me.img_Note.Name = "img_Note"
        Me.img_Note.Size = New System.Drawing.Size(850, 645)
        Me.img_Note.TabIndex = 1
        Me.img_Note.TabStop = False
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VScrollBar1.Location = New System.Drawing.Point(850, 31)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(18, 645)
        Me.VScrollBar1.TabIndex = 0
        Me.VScrollBar1.TabStop = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBeam, Me.StatusPage, Me.StatusLangue, Me.StatusDetail, Me.StatusProgressBar, Me.StatusTest})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 672)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(868, 26)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'StatusBeam
        '
        Me.StatusBeam.Name = "StatusBeam"
        Me.StatusBeam.Size = New System.Drawing.Size(69, 21)
        Me.StatusBeam.Text = "StatusBeam"
        '
        'StatusPage
        '
        Me.StatusPage.AutoSize = False
        Me.StatusPage.Name = "StatusPage"
        Me.StatusPage.Size = New System.Drawing.Size(62, 21)
        Me.StatusPage.Text = "StatusPage"
        '
        'StatusLangue
        '
        Me.StatusLangue.AutoSize = False
        Me.StatusLangue.Name = "StatusLangue"
        Me.StatusLangue.Size = New System.Drawing.Size(73, 21)
        Me.StatusLangue.Text = "StatusLangue"
        '
        'StatusDetail
        '
        Me.StatusDetail.Name = "StatusDetail"
        Me.StatusDetail.Size = New System.Drawing.Size(69, 21)
        Me.StatusDetail.Text = "StatusDetail"
        '
        'StatusProgressBar
        '
        Me.StatusProgressBar.Name = "StatusProgressBar"
        Me.StatusProgressBar.Size = New System.Drawing.Size(100, 20)
        '
        'StatusTest
        '
        Me.StatusTest.Name = "StatusTest"
        Me.StatusTest.Size = New System.Drawing.Size(61, 21)
        Me.StatusTest.Text = "StatusTest"
        '
        'PrintDialog
        '
        Me.PrintDialog.UseEXDialog = True
        '
        'etq_test
        '
        Me.etq_test.AutoSize = True
        Me.etq_test.Location = New System.Drawing.Point(627, 9)
        Me.etq_test.Name = "etq_test"
        Me.etq_test.Size = New System.Drawing.Size(45, 13)
        Me.etq_test.TabIndex = 4
        Me.etq_test.Text = "etq_test"
        Me.etq_test.Visible = False
        '
        'ListImg
        '
        Me.ListImg.ImageStream = CType(resources.GetObject("ListImg.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ListImg.TransparentColor = System.Drawing.Color.Transparent
        Me.ListImg.Images.SetKeyName(0, "1")
        Me.ListImg.Images.SetKeyName(1, "2")
        Me.ListImg.Images.SetKeyName(2, "3")
        Me.ListImg.Images.SetKeyName(3, "4")
        Me.ListImg.Images.SetKeyName(4, "5")
        Me.ListImg.Images.SetKeyName(5, "6")
        '
        'panel_Avancement
        '
        Me.panel_Avancement.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.panel_Avancement.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_Avancement.Controls.Add(Me.split_Avancement)
        Me.panel_Avancement.Location = New System.Drawing.Point(278, 311)
        Me.panel_Avancement.Name = "panel_Avancement"
        Me.panel_Avancement.Size = New System.Drawing.Size(313, 76)
        Me.panel_Avancement.TabIndex = 36
        Me.panel_Avancement.Visible = False
        '
        'split_Avancement
        '
        Me.split_Avancement.Dock = System.Windows.Forms.DockStyle.Fill
        Me.split_Avancement.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.split_Avancement.IsSplitterFixed = True
        Me.split_Avancement.Location = New System.Drawing.Point(0, 0)
        Me.split_Avancement.Name = "split_Avancement"
        Me.split_Avancement.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'split_Avancement.Panel1
        '
        Me.split_Avancement.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.split_Avancement.Panel1.Controls.Add(Me.lbl_panelAvancement_Text)
        Me.split_Avancement.Panel1MinSize = 10
        '
        'split_Avancement.Panel2
        '
        Me.split_Avancement.Panel2.Controls.Add(Me.lbl_panelAvancement_Task)
        Me.split_Avancement.Panel2.Controls.Add(Me.pbar_Avancement)
        Me.split_Avancement.Size = New System.Drawing.Size(311, 74)
        Me.split_Avancement.SplitterDistance = 15
        Me.split_Avancement.SplitterWidth = 1
        Me.split_Avancement.TabIndex = 0
        '
        'lbl_panelAvancement_Text
        '
        Me.lbl_panelAvancement_Text.AutoSize = True
        Me.lbl_panelAvancement_Text.Dock = System.Windows.Forms.DockStyle.Left
        Me.lbl_panelAvancement_Text.Location = New System.Drawing.Point(0, 0)
        Me.lbl_panelAvancement_Text.Name = "lbl_panelAvancement_Text"
        Me.lbl_panelAvancement_Text.Size = New System.Drawing.Size(67, 13)
        Me.lbl_panelAvancement_Text.TabIndex = 1
        Me.lbl_panelAvancement_Text.Text = "Avancement"
        '
        'lbl_panelAvancement_Task
        '
        Me.lbl_panelAvancement_Task.AutoSize = True
        Me.lbl_panelAvancement_Task.ForeColor = System.Drawing.Color.Blue
        Me.lbl_panelAvancement_Task.Location = New System.Drawing.Point(12, 8)
        Me.lbl_panelAvancement_Task.Name = "lbl_panelAvancement_Task"
        Me.lbl_panelAvancement_Task.Size = New System.Drawing.Size(38, 13)
        Me.lbl_panelAvancement_Task.TabIndex = 3
        Me.lbl_panelAvancement_Task.Text = "Tâche"
        '
        'pbar_Avancement
        '
        Me.pbar_Avancement.Location = New System.Drawing.Point(12, 28)
        Me.pbar_Avancement.MarqueeAnimationSpeed = 1
        Me.pbar_Avancement.Name = "pbar_Avancement"
        Me.pbar_Avancement.Size = New System.Drawing.Size(287, 19)
        Me.pbar_Avancement.TabIndex = 4
        '
        'mnu_NDC
        '
        Me.mnu_NDC.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Print})
        Me.mnu_NDC.Location = New System.Drawing.Point(0, 0)
        Me.mnu_NDC.Name = "mnu_NDC"
        Me.mnu_NDC.Size = New System.Drawing.Size(868, 24)
        Me.mnu_NDC.TabIndex = 37
        Me.mnu_NDC.Text = "MenuStrip1"
        Me.mnu_NDC.Visible = False
        '
        'mnu_Print
        '
        Me.mnu_Print.Name = "mnu_Print"
        Me.mnu_Print.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnu_Print.Size = New System.Drawing.Size(44, 20)
        Me.mnu_Print.Text = "&Print"
        '
        'Frm_NoteCalcul
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(868, 698)
        Me.Controls.Add(Me.panel_Avancement)
        Me.Controls.Add(Me.etq_test)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.img_Note)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.mnu_NDC)
        Me.HelpButton = True
        Me.hlp_CalculationSheet.SetHelpKeyword(Me, "0022")
        Me.hlp_CalculationSheet.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.TopicId)
        Me.MainMenuStrip = Me.mnu_NDC
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_NoteCalcul"
        Me.hlp_CalculationSheet.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Frm_NoteCalcul"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.img_Note, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.panel_Avancement.ResumeLayout(False)
        Me.split_Avancement.Panel1.ResumeLayout(False)
        Me.split_Avancement.Panel1.PerformLayout()
        Me.split_Avancement.Panel2.ResumeLayout(False)
        Me.split_Avancement.Panel2.PerformLayout()
        Me.split_Avancement.ResumeLayout(False)
        Me.mnu_NDC.ResumeLayout(False)
        Me.mnu_NDC.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents img_Note As System.Windows.Forms.PictureBox
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Btn_Fermer As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnPageDeb As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnPagePrec As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnPageSuiv As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnPageFin As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnImprimer As System.Windows.Forms.ToolStripButton
    Friend WithEvents StatusProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents PrintDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
    Friend WithEvents StatusBeam As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusTest As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Btn_Langue As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Btn_Sommaire As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents hlp_CalculationSheet As System.Windows.Forms.HelpProvider
    Friend WithEvents StatusLangue As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusPage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Btn_Options As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Btn_Synthese As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Btn_Complet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Btn_Detail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusDetail As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents etq_test As System.Windows.Forms.Label
    Friend WithEvents ListImg As System.Windows.Forms.ImageList
    Friend WithEvents Btn_Personalized As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_ExportNDC As System.Windows.Forms.ToolStripButton
    Friend WithEvents Separator_Affichage As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Btn_Affichage As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Btn_Element As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Btn_Criterion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents panel_Avancement As System.Windows.Forms.Panel
    Friend WithEvents split_Avancement As System.Windows.Forms.SplitContainer
    Friend WithEvents lbl_panelAvancement_Text As System.Windows.Forms.Label
    Friend WithEvents lbl_panelAvancement_Task As System.Windows.Forms.Label
    Friend WithEvents pbar_Avancement As System.Windows.Forms.ProgressBar
    Friend WithEvents mnu_NDC As System.Windows.Forms.MenuStrip
    Friend WithEvents mnu_Print As System.Windows.Forms.ToolStripMenuItem
End Class
