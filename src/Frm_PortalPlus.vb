<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_PortalPlus
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbl_panelCriteria As System.Windows.Forms.Label
    Friend WithEvents grp_panelCriteria As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_panelCriteria_Gamma As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_panelCriteria_Criteria As System.Windows.Forms.Label
    Friend WithEvents panel_Criteria As System.Windows.Forms.Panel
    Friend WithEvents grp_panelCriteria_Combination As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_panelCriteria_Combination As System.Windows.Forms.ComboBox
    Friend WithEvents panel_Avancement As System.Windows.Forms.Panel
    Friend WithEvents split_Avancement As System.Windows.Forms.SplitContainer
    Friend WithEvents panelAvancement_btn_Close As System.Windows.Forms.Button
    Friend WithEvents lbl_panelAvancement_Text As System.Windows.Forms.Label
    Friend WithEvents lbl_panelAvancement_Task As System.Windows.Forms.Label
    ''' <summary>
    ''' Setting the progress bar's Value outside Minimum to Maximum throws
    ''' ArgumentOutOfRangeException. A step counter that overshoots Maximum by one fails the update
    ''' instead of stopping at full.
    ''' </summary>
    Friend WithEvents pbar_Avancement As System.Windows.Forms.ProgressBar
    Friend WithEvents rtxt_panelResults_alphacr As System.Windows.Forms.RichTextBox
    Friend WithEvents mnu_Building_CloseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_Frame_Close As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_Frame_SeparateurClose As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_Building_Opennings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents hlp_Main As System.Windows.Forms.HelpProvider
    Friend WithEvents mnu_Frame_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu_tab_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmnu_tab_Separator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents status_CopyPortalFrame As System.Windows.Forms.StatusStrip
    Friend WithEvents Toolbar_Graphique_btnCopy As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PortalFrameAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PortalFrameBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMain_SeparateurOpenings As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusBar_lbl_NiveauNDC As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnu_Building_Parameters As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_Building_SeparateurParameters As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolsMain_Earthquake As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnu_Building_Earthquake As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grp_panelResults_ModalAnalysis As System.Windows.Forms.GroupBox
    Friend WithEvents rtxt_panelResults_Period As System.Windows.Forms.RichTextBox
    Friend WithEvents cmb_panelResults_Mode As System.Windows.Forms.ComboBox

#Region "Fields"

    'Déplacement de l'image
    ''' <summary>
    ''' MousePos starts at (0, 0) until a position is stored. A drag step that reads it before any
    ''' button press measures from the origin.
    ''' </summary>
    Private MousePos As PointF

    'Gestion du focus de la fenêtre principale

#End Region 'Fields

#Region "declaration"
    ''''''''''''
    'SI OPEN
    ''' <summary>
    ''' Dim at class level declares a Private field. Bloc and Mots stay Nothing until assigned, so
    ''' calling Length, using For Each or doing a lookup on them before then throws
    ''' NullReferenceException.
    ''' </summary>
    Dim Mots() As String
#End Region

#Region "Declaration des checkBox dans le Panel_layers"
    'Gestion de la couche en tableau(checkbox)
    Dim tab_ChkCouches() As CheckBox
#End Region

#Region "Declaration des chaines de charactères"
    'Tableau contenant les contextes pour ELS/ELU/autres
#End Region '"Declaration des chaines de charactères"

#Region "Constant DECREMENTWHEEL"
    'Constante permettant de gérer le zoom de la molette de la souris
    Const DECREMENTWHEEL As Double = 0.95
#End Region

#Region "Tableaux de zoom"
    'Déclaration des variables de Zoom
#End Region

End Class
