' Lets the user drag the progress panel with the mouse, shows the PEP export menu only in expert
' mode away from the first tab, and opens the help file. Dragging depends on the lMouseDown flag
' and the MousePos grab point, which must be set before mouse moves arrive. The enum lists the
' keys for words used by the form.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Security
Imports System.Security.AccessControl
Imports PortalPlus.Cls_Language
Imports System.Drawing.Drawing2D
Partial Public Class Frm_PortalPlus
    Inherits System.Windows.Forms.Form

    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////
    '//// GESTION DU LOGICIEL PORTAIL
    '////////////////////////////////////////////////////////////////////////////////////////////////////////////////

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '                                  VARIABLES
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    'Déclaration des variables

    Private Enum enu_Mots As Integer
        ''' <summary>
        ''' Members take implicit values from 0 (User) up to 64 (Mode), so inserting or reordering a
        ''' member shifts the value of every member after it.
        ''' </summary>
        User
        Company
        Project
        BuildingID
        Internet
        UnitLongueur
        UnitDimension
        UnitForce
        PortalFrame
        Close
        Continu
        Rigid
        SemiRigid
        Pinned
        File
        Layers
        LoadCase
        Combination
        LoadCases
        ULS
        SLS
        ULSComb
        SLSComb
        Diagram_N
        Diagram_V
        Diagram_M
        DeformedShape
        WithoutGI
        WithGI
        Criteria
        GammaMax
        GammaN
        GammaV
        GammaM
        GammaMN
        GammaMV
        GammaMNV
        GammaVb
        GammaMNVb
        Gammaby
        Gammabz
        GammaLT
        GammabMN1
        GammabMN2
        wmax
        w3max
        StopCalculation
        Gammaop
        Restraint
        FirstOrder
        SecondOrder
        Copy
        Calculation
        Recalculate
        Synthesis
        Intermediate
        Detailed
        Customized
        LevelNDC
        Language
        NoCombination
        OutOfScope
        ULSVerifications
        ModalAnalysis
        Mode
    End Enum

#Region "Déplacement du Verificateur de planches"

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '                                DEPLACEMENT DU VERIFICATEUR DE PLANCHES
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    'Evènement de maintien du click de souris sur le titre du verificateur)
    Private Sub split_Avancement_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles split_Avancement.MouseMove, lbl_panelAvancement_Text.MouseMove
        ' Offsets are recomputed on each move event and are not carried between events.
        Dim X, Y As Single

        ' Moves are ignored unless the button is held, so hovering over the title never shifts the
        ' panel.
        If lMouseDown = True Then
            ' The offset is measured from the grab point rather than the last event. For example,
            ' with MousePos.X = 10 and e.X = 25, X is 15 and the panel moves 15 pixels right.
            X = e.X - MousePos.X
            Y = e.Y - MousePos.Y
            ' Each axis is checked on its own, so a move blocked horizontally can still apply
            ' vertically. A step that would push any edge outside split_Niveau4.Panel1 is dropped
            ' whole, not clamped. For example, with Left = 100, Width = 200, X = 30 and a
            ' container width of 320, the right edge would reach 330, so Left stays at 100 and the
            ' panel can stop short of the border.
            If panel_Avancement.Left + X >= 0 AndAlso panel_Avancement.Left + X + panel_Avancement.Width <= split_Niveau4.Panel1.Width Then
                panel_Avancement.Left += X
            End If
            ' This is the same containment rule as the horizontal check, tested against the
            ' container height.
            If panel_Avancement.Top + Y >= 0 AndAlso panel_Avancement.Top + Y + panel_Avancement.Height <= split_Niveau4.Panel1.Height Then
                panel_Avancement.Top += Y
            End If
        End If

    End Sub

#End Region

#Region "Activation des precriptions"

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '                                ACTIVATION DES PRECONISATION LIEES AU MODE EXPERT
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    'Evènement lors du changement de page (dans le tableau) -> méthode séquentielle du clic sur les onglets
    Private Sub ActiveModeExpert()

        'Mode expert
        mnu_File_ExportPEP.Visible = (tab_PortalPlus.SelectedIndex > 0) AndAlso InfoPORTAL.lExpert

    End Sub

#End Region

#Region "Aide"

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    '                                AIDE
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    Private Sub mnu_Help_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Help_Help.Click

        'Lance le fichier d'aide (CHM)
        If FilePORTAL.Help <> String.Empty Then Process.Start(FilePORTAL.Help)

    End Sub

#End Region

End Class
