''' <summary>
''' Edits the lateral restraints (Maintiens) of every element of the current portal frame, then
''' writes them back into MyBatiment on OK. Load builds MyPortique from the current frame, fills the
''' element combo, and then translates the labels, in that order. Choosing an element resolves it to
''' MyElement. The grid, the Add, Copy, Remove, Remove All and Uniformise buttons, and the cell
''' edits all change MyElement.Maintiens directly and then repaint both pictures. iMaintien holds
''' the selected restraint row for the element drawing and the Remove button. OK checks every
''' element with CheckRestraints and copies the restraint lists into the building only when
''' something changed.
''' </summary>
Public Class Frm_LateralRestraint

#Region " Déclarations et Initialisations "

    ' Enumération
    '=============
    Private Enum enu_Flanges
        ''' <summary>
        ''' Each value indexes str_Flanges. Left and Right label the flange columns for elements
        ''' whose angle is PI/2; Superior and Inferior label them for all other elements.
        ''' </summary>
        Superior = 0
        Inferior = 1
        Left = 2
        Right = 3
    End Enum

    ' déclaration des variables
    ' -------------------------
    Private MyPortique As Cls_Portique
    ''' <summary>
    ''' Span index that DetermineElement fills along with MyElement; pic_Span_Paint passes it to the
    ''' cross-section drawing.
    ''' </summary>
    Private iTravee As Integer
    ''' <summary>
    ''' Grid row of the selected restraint, and also its index in MyElement.Maintiens. It is -1 when
    ''' no cell is selected. The element drawing, Remove and CellEndEdit all read it.
    ''' </summary>
    Private iMaintien As Integer = -1
    ''' <summary>
    ''' Element currently chosen in the combo. Adding, removing, moving, retyping and spacing
    ''' restraints all modify its Maintiens list in place.
    ''' </summary>
    Private MyElement As Cls_Element
    ''' <summary>
    ''' Set by the dimension toolbar button and passed to the span drawing to show or hide
    ''' dimensions.
    ''' </summary>
    Private lShowDimension As Boolean = True
    ''' <summary>
    ''' English defaults that GestionLangue overwrites. Their order must follow enu_Flanges, because
    ''' they are read back through its values.
    ''' </summary>
    Private str_Flanges() As String = {"Restrained superior flange", "Restrained inferior flange", "Restrained left flange", "Restrained right flange"}
    Private str_SHOW As String = "Show"
    Private str_HIDE As String = "Hide"
    Private str_DIMENSIONS As String = "Dimensions"
    ''' <summary>
    ''' Prompt texts for the Yes/No and error boxes. These defaults stay in use if the
    ''' #FRMRESTRAINTS block lacks their keys.
    ''' </summary>
    Private msg_Remove As String = " Do you really want to remove all the intermediate restraints in the current element ?"
    Private msg_RemoveAll As String = "Do you really want to remove all the intermédiate restraints in some elements ?"
    Private msg_Continu As String = "No flange is restrained at this position. Do you want to continu ?"
    Private msg_Close As String = "The new position is too close to definied restraints :"
    Private msg_NoElement As String = "There is no element with the same type"
    Private msg_Scope As String = "The configuration of restraints is out of the scope of Portal+"
#End Region

#Region " Gestion de la langue "

    ' Gestion du changement de langue
    ' -------------------------------
    Private Sub GestionLangue()

        ' One dictionary serves both language blocks. It is cleared after each block so that keys
        ' from the first cannot be read while processing the second.
        Dim Dico As New Dictionary(Of String, String)
        Dim MyReadFicLanguage As cls_LinesOfFile

        Dim counter As Integer
        Dim i1, i2, i3, i4 As Integer


        ' bloc #FRMRESTRAINTS ' titre de la fenêtre ' libéllés ' chaînes de caractères
        '=========================================================================================
        MyReadFicLanguage = New cls_LinesOfFile(FilePORTAL.Langue, "#FRMRESTRAINTS")
        ' Loads the key/value pairs of the #FRMRESTRAINTS block of the language file into Dico.
        MyReadFicLanguage.CreationBloc(Dico)

        ' Each Dico(key) lookup throws if the key is missing. The Catch then shows one error box,
        ' and every assignment after the missing key keeps its previous text.
        Try
            Me.Text = Dico("TITLE")
            Me.btn_OK.Text = Dico("BTNOK")
            Me.btn_Cancel.Text = Dico("BTNCANCEL")
            Me.btn_Units.Text = Dico("BTNUNITS")
            Me.grp_Element.Text = Dico("GRPELEMENT") & " " & NomPortique(iPortiqueEnCours)
            Me.grp_Restraints.Text = Dico("GRPRESTRAINTS")
            Me.col_No.HeaderText = Dico("NO")
            ' The position header is built from the current length unit, so calling GestionLangue
            ' again after a unit change updates it.
            Me.col_Position.HeaderText = "x (" & tabUnitLongueur(InfoUnit.indUnitLongueur) & ")"
            ' An element counts as vertical when its angle is within Constants.ZERO of PI/2. This
            ' needs MyElement to be set already, which on Load happens through SelectedIndex = 0
            ' in InitialialiseDefaultWindow.
            If Math.Abs(MyElement.Angle - Math.PI / 2) <= Constants.ZERO Then
                Me.col_SuperiorFlange.HeaderText = Dico("LEFT")
                Me.col_InferiorFlange.HeaderText = Dico("RIGHT")
            Else
                Me.col_SuperiorFlange.HeaderText = Dico("SUPERIOR")
                Me.col_InferiorFlange.HeaderText = Dico("INFERIOR")
            End If
            Me.btn_Add.Text = Dico("BTNADD")
            Me.btn_Copy.Text = Dico("BTNCOPY")
            Me.btn_Remove.Text = Dico("BTNREMOVE")
            Me.btn_RemoveAll.Text = Dico("BTNREMOVEALL")
            Me.btn_Uniformise.Text = Dico("BTNUNIFORMISE")
            Me.grp_PortalFrame.Text = Dico("GRPPORTALFRAME") & " " & NomPortique(iPortiqueEnCours)

            Me.str_Flanges(enu_Flanges.Superior) = Dico("SUPERIOR")
            Me.str_Flanges(enu_Flanges.Inferior) = Dico("INFERIOR")
            Me.str_Flanges(enu_Flanges.Left) = Dico("LEFT")
            Me.str_Flanges(enu_Flanges.Right) = Dico("RIGHT")
            Me.str_SHOW = Dico("SHOW")
            Me.str_HIDE = Dico("HIDE")
            Me.str_DIMENSIONS = Dico("DIMENSIONS")

            ' Messages Box
            Me.msg_Remove = Dico("MSGREMOVE")
            Me.msg_RemoveAll = Dico("MSGREMOVEALL")
            Me.msg_Continu = Dico("MSGCONTINU")
            Me.msg_Close = Dico("MSGCLOSE")
            Me.msg_NoElement = Dico("NOELEMENT")
            Me.msg_Scope = Dico("SCOPE")

            ' Combo-box de sélection des éléments
            counter = -1
            ' Items are replaced by index, not added, so the combo must already hold them in this
            ' exact order. The order is nbSpans+1 names, then 2*nbSpans names, then one per
            ' PoteauFaitage span, then one per PoutrePlancher span, then two when lAcrotere is
            ' set. With nbSpans = 2 and no extras, indices 0–2 and 3–6 are filled.
            For i1 = 0 To MyPortique.nbSpans
                counter += 1
                Me.cmb_Elements.Items(counter) = MyPortique.ListElementName(InfoPORTAL.Langue)(counter)
            Next i1
            For i2 = 0 To 2 * MyPortique.nbSpans - 1
                counter += 1
                Me.cmb_Elements.Items(counter) = MyPortique.ListElementName(InfoPORTAL.Langue)(counter)
            Next i2
            For i3 = 0 To MyPortique.nbSpans - 1
                If MyPortique.ElementEnTravee(i3) = enu_ElementEnTravee.PoteauFaitage Then
                    counter += 1
                    Me.cmb_Elements.Items(counter) = MyPortique.ListElementName(InfoPORTAL.Langue)(counter)
                End If
            Next i3
            For i4 = 0 To MyPortique.nbSpans - 1
                If MyPortique.ElementEnTravee(i4) = enu_ElementEnTravee.PoutrePlancher Then
                    counter += 1
                    Me.cmb_Elements.Items(counter) = MyPortique.ListElementName(InfoPORTAL.Langue)(counter)
                End If
            Next i4
            ' The last two entries only exist with lAcrotere. btn_OK visits AcrotereGauche and
            ' then AcrotereDroite in the same order.
            If MyBatiment.lAcrotere Then
                counter += 1
                Me.cmb_Elements.Items(counter) = MyPortique.ListElementName(InfoPORTAL.Langue)(counter)
                counter += 1
                Me.cmb_Elements.Items(counter) = MyPortique.ListElementName(InfoPORTAL.Langue)(counter)
            End If

            ' Tooltip of the restraint-size control. It replaces the English text set in
            ' InitialialiseDefaultWindow.
            Me.tip_Restraints.SetToolTip(Me.lstupdown_RestraintSize, Dico("BTNRESTRAINTSIZE"))

        Catch ex As System.Exception
            ' This text stays in English, since the language file could not supply it.
            MsgBox("Error in reading Language file (" & FilePORTAL.Langue & ")", MsgBoxStyle.Critical, "Error")

        Finally
            Dico.Clear()

        End Try

        ' bloc #ERRORMESSAGES ' codes d'erreur
        '=========================================================================================
        MyReadFicLanguage = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
        ' Second block: the error texts that CellEndEdit passes to GestionErreurDataGridViewCell.
        MyReadFicLanguage.CreationBloc(Dico)

        ' If a key is missing here, nothing is reported and the English defaults remain.
        Try
            str_ERRVALEUR = Dico("ERRVALEUR")
            str_ERRVALNUM = Dico("ERRVALNUM")
            str_ERRVALHLIM = Dico("ERRVALHLIM")
            str_ERRVALINT = Dico("ERRVALINT")

        Catch ex As System.Exception

        Finally
            ' Clears the error-message entries so Dico is left empty at the end of the method.
            Dico.Clear()

        End Try

    End Sub

    ' créer un objet Cls_Portique vide et associé à MyBatiment
    ' -------------------------------------------------------
    Private Sub TransfertData()

        ' From here on, MyPortique is the object all restraint editing acts on. The building's
        ' frame is only written by btn_OK.
        MyPortique = New Cls_Portique(MyBatiment, MyBatiment.Portiques(iPortiqueEnCours), False)

    End Sub

    ' initialisation des combos et des Numeric updown
    '------------------------------------------------
    Private Sub InitialialiseDefaultWindow()
        ' Builds the combo with English names through Items.Add. GestionLangue later overwrites
        ' each item at the same index with the name in the chosen language.
        Dim counter As Integer
        Dim i1, i2, i3, i4 As Integer

        '======================
        ' Infos groupe éléments
        '======================
        Me.grp_Element.Text = "Element of the portal frame " & NomPortique(iPortiqueEnCours)

        ' Combo-box de sélection des éléments
        Me.cmb_Elements.Items.Clear()
        ' counter walks ListElementName in the same group order used by GestionLangue and btn_OK.
        ' This keeps each combo index equal to the element index that DetermineElement and Copy
        ' expect.
        counter = -1
        For i1 = 0 To MyPortique.nbSpans
            counter += 1
            Me.cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(counter))
        Next i1
        For i2 = 0 To 2 * MyPortique.nbSpans - 1
            counter += 1
            Me.cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(counter))
        Next i2
        For i3 = 0 To MyPortique.nbSpans - 1
            If MyPortique.ElementEnTravee(i3) = enu_ElementEnTravee.PoteauFaitage Then
                counter += 1
                Me.cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(counter))
            End If
        Next i3
        For i4 = 0 To MyPortique.nbSpans - 1
            If MyPortique.ElementEnTravee(i4) = enu_ElementEnTravee.PoutrePlancher Then
                counter += 1
                Me.cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(counter))
            End If
        Next i4
        If MyBatiment.lAcrotere Then
            counter += 1
            Me.cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(counter))
            counter += 1
            Me.cmb_Elements.Items.Add(MyPortique.ListElementName("EN")(counter))
        End If

        ' Setting the index raises SelectedIndexChanged. That event sets MyElement and fills the
        ' grid before GestionLangue reads MyElement.Angle.
        Me.cmb_Elements.SelectedIndex = 0

        ' Bas du tableau des restrictions
        '=================================

        ' Tooltips 
        Me.tip_Restraints.SetToolTip(Me.lstupdown_RestraintSize, "Size of restraints (percentage to the sections height)")

        ' Places the size control just below the toolbar: its Y position plus the dimension button
        ' height plus 4 pixels, with the width of the toolbar.
        Me.lstupdown_RestraintSize.Top = Me.Toolbar_Restraints.Location.Y + Me.Toolbar_Loads_Dimension.Height + 4
        Me.lstupdown_RestraintSize.Width = Me.Toolbar_Restraints.Width

    End Sub

#End Region

#Region " Evenements Forms et Toolbar "

    ' Constantes
    '-----------
    Private Const NBLINESMAX As Integer = 10
    ''' <summary>
    ''' Defaults for the cell-validation error texts. They are replaced from the #ERRORMESSAGES
    ''' block.
    ''' </summary>
    Private str_ERRVALEUR As String = "Enter a value"
    Private str_ERRVALNUM As String = "Enter a numerical value"
    Private str_ERRVALHLIM As String = "Value out of limits "
    Private str_ERRVALINT As String = "Enter an integer value"


    '=========================
    ' Création de la fenêtre
    '=========================
    Private Sub Frm_LateralRestraint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Points the help provider at the help file path held in FilePORTAL.Help.
        Me.hlp_Restraints.HelpNamespace = FilePORTAL.Help

        ' The order matters. TransfertData creates MyPortique, which the combo filling uses. The
        ' combo filling sets MyElement and creates the items, which GestionLangue then relabels.
        TransfertData()
        InitialialiseDefaultWindow()
        GestionLangue()

        ' taille maximale des fenêtres
        '=============================
        Me.Height = Math.Min(Me.Height, System.Windows.Forms.SystemInformation.WorkingArea.Height)

    End Sub

    ''' <summary>
    ''' Resolves the combo index to MyElement and its span iTravee. It then relabels the flange
    ''' columns, rebuilds the grid and repaints both drawings.
    ''' </summary>
    Private Sub cmb_Elements_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb_Elements.SelectedIndexChanged

        '==========================================
        ' Mise à jour après modif de l'élément
        '==========================================
        MyPortique.DetermineElement(Me.cmb_Elements.SelectedIndex, MyElement, iTravee)

        ' Same vertical test as GestionLangue, but here it uses the str_Flanges labels already
        ' translated by GestionLangue.
        If Math.Abs(MyElement.Angle - Math.PI / 2) <= Constants.ZERO Then
            Me.col_SuperiorFlange.HeaderText = str_Flanges(enu_Flanges.Left)
            Me.col_InferiorFlange.HeaderText = str_Flanges(enu_Flanges.Right)
        Else
            Me.col_SuperiorFlange.HeaderText = str_Flanges(enu_Flanges.Superior)
            Me.col_InferiorFlange.HeaderText = str_Flanges(enu_Flanges.Inferior)
        End If

        ' Remplissage de la dataGrid
        '===========================
        Remplir_grid_Restraints()

        ' Mise à jour graphique des fenêtres
        '===================================
        Me.pic_Element.Invalidate()
        Me.pic_Span.Invalidate()

        ' Hides Copy when the frame has an odd number of Poteaux and the middle one is selected.
        ' For example, with Count = 3, (3 - 1) / 2 = 1, so index 1 hides it.
        If MyPortique.Poteaux.Count Mod 2 = 1 AndAlso Me.cmb_Elements.SelectedIndex = (MyPortique.Poteaux.Count - 1) / 2 Then
            Me.btn_Copy.Visible = False
        Else
            Me.btn_Copy.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Both drawings are scaled to their picture box sizes, so a resize must repaint them.
    ''' </summary>
    Private Sub Frm_LateralRestraint_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize

        Me.pic_Element.Invalidate()
        Me.pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' The restraint size is a percentage passed only to the span drawing, so only pic_Span is
    ''' repainted.
    ''' </summary>
    Private Sub lstupdown_RestraintSize_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstupdown_RestraintSize.ValueChanged

        Me.pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' The border style holds the toggle state. Sunken means dimensions are shown, so a click
    ''' raises the button, offers "Show" in the tooltip and clears lShowDimension. A Raised button
    ''' does the reverse.
    ''' </summary>
    Private Sub Toolbar_Loads_Dimension_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Toolbar_Loads_Dimension.Click

        '================================
        ' Coder Afficher / Masquer cotes
        '================================
        If Me.Toolbar_Loads_Dimension.BorderStyle = Windows.Forms.Border3DStyle.Sunken Then
            Me.Toolbar_Loads_Dimension.BorderStyle = Windows.Forms.Border3DStyle.Raised
            Me.Toolbar_Loads_Dimension.ToolTipText = str_SHOW & " " & str_DIMENSIONS
            lShowDimension = False
        Else
            Me.Toolbar_Loads_Dimension.BorderStyle = Windows.Forms.Border3DStyle.Sunken
            Me.Toolbar_Loads_Dimension.ToolTipText = str_HIDE & " " & str_DIMENSIONS
            lShowDimension = True
        End If

        ' Rafraichir les images
        '======================

        Me.pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' Opens the configuration dialog on its tab 3 and waits for it to close.
    ''' </summary>
    Private Sub btn_Units_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Units.Click

        '===================
        ' Modification unité
        '===================
        Frm_Configuration.tab_frmConfiguration.SelectedIndex = 3
        Frm_Configuration.ShowDialog()

        ' Re-reads the language labels, which rebuilds the position header with the possibly new
        ' unit.
        GestionLangue()

        '==================
        ' Verif du tableau
        '==================
        Update_grid_Restraints()

    End Sub

    ''' <summary>
    ''' Walks every element in combo order, with i tracking the name index. It sets lModified when
    ''' any restraint count, position or type differs from the building's frame, and collects the
    ''' names of elements that fail CheckRestraints.
    ''' </summary>
    Private Sub btn_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_OK.Click

        Dim i As Integer
        Dim lModified As Boolean = False
        Dim IsUpdatable As Integer = 0
        ' Failing element names are appended after this prefix, each followed by ", ".
        Dim ProblemElement As String = Me.msg_Scope & " : "

        '==========================
        ' Synthese de verification
        '==========================
        i = -1
        ' Lists of equal length are compared pair by pair on position and type. A length
        ' difference alone marks the frame as modified. Once lModified is True it stays True.
        For iElem As Integer = 0 To MyPortique.Poteaux.Count - 1
            i += 1
            If MyBatiment.Portiques(iPortiqueEnCours).Poteaux(iElem).Maintiens.Count = MyPortique.Poteaux(iElem).Maintiens.Count Then
                For k As Integer = 0 To MyPortique.Poteaux(iElem).Maintiens.Count - 1
                    If MyBatiment.Portiques(iPortiqueEnCours).Poteaux(iElem).Maintiens(k).Position <> MyPortique.Poteaux(iElem).Maintiens(k).Position _
                    OrElse MyBatiment.Portiques(iPortiqueEnCours).Poteaux(iElem).Maintiens(k).Type <> MyPortique.Poteaux(iElem).Maintiens(k).Type Then
                        lModified = True
                    End If
                Next k
            Else
                lModified = True
            End If

            ' Validation runs whether or not the element changed, so any failing element blocks
            ' OK.
            If MyPortique.Poteaux(iElem).CheckRestraints() = False Then
                IsUpdatable += 1
                ProblemElement += MyPortique.ListElementName(InfoPORTAL.Langue)(i) & ", "
            End If
        Next iElem
        For iElem As Integer = 0 To MyPortique.Poutres.Count - 1
            i += 1
            If MyBatiment.Portiques(iPortiqueEnCours).Poutres(iElem).Maintiens.Count = MyPortique.Poutres(iElem).Maintiens.Count Then
                For k As Integer = 0 To MyPortique.Poutres(iElem).Maintiens.Count - 1
                    If MyBatiment.Portiques(iPortiqueEnCours).Poutres(iElem).Maintiens(k).Position <> MyPortique.Poutres(iElem).Maintiens(k).Position _
                    OrElse MyBatiment.Portiques(iPortiqueEnCours).Poutres(iElem).Maintiens(k).Type <> MyPortique.Poutres(iElem).Maintiens(k).Type Then
                        lModified = True
                        Exit For
                    End If
                Next k
            Else
                lModified = True
            End If

            If MyPortique.Poutres(iElem).CheckRestraints() = False Then
                IsUpdatable += 1
                ProblemElement += MyPortique.ListElementName(InfoPORTAL.Langue)(i) & ", "
            End If
        Next iElem

        ' Only spans of type PoteauFaitage are visited, and they are indexed by span number. i
        ' advances only for these spans, matching the combo, which lists only those spans.
        For iElem As Integer = 0 To MyPortique.nbSpans - 1
            If MyPortique.ElementEnTravee(iElem) = enu_ElementEnTravee.PoteauFaitage Then
                i += 1
                If MyBatiment.Portiques(iPortiqueEnCours).PoteauxFaitage(iElem).Maintiens.Count = MyPortique.PoteauxFaitage(iElem).Maintiens.Count Then
                    For k As Integer = 0 To MyPortique.PoteauxFaitage(iElem).Maintiens.Count - 1
                        If MyBatiment.Portiques(iPortiqueEnCours).PoteauxFaitage(iElem).Maintiens(k).Position <> MyPortique.PoteauxFaitage(iElem).Maintiens(k).Position _
                        OrElse MyBatiment.Portiques(iPortiqueEnCours).PoteauxFaitage(iElem).Maintiens(k).Type <> MyPortique.PoteauxFaitage(iElem).Maintiens(k).Type Then
                            lModified = True
                            Exit For
                        End If
                    Next k
                Else
                    lModified = True
                End If

                If MyPortique.PoteauxFaitage(iElem).CheckRestraints() = False Then
                    IsUpdatable += 1
                    ProblemElement += MyPortique.ListElementName(InfoPORTAL.Langue)(i) & ", "
                End If
            End If
        Next iElem
        For iElem As Integer = 0 To MyPortique.nbSpans - 1
            If MyPortique.ElementEnTravee(iElem) = enu_ElementEnTravee.PoutrePlancher Then
                i += 1
                If MyBatiment.Portiques(iPortiqueEnCours).PoutresPlancher(iElem).Maintiens.Count = MyPortique.PoutresPlancher(iElem).Maintiens.Count Then
                    For k As Integer = 0 To MyPortique.PoutresPlancher(iElem).Maintiens.Count - 1
                        If MyBatiment.Portiques(iPortiqueEnCours).PoutresPlancher(iElem).Maintiens(k).Position <> MyPortique.PoutresPlancher(iElem).Maintiens(k).Position _
                        OrElse MyBatiment.Portiques(iPortiqueEnCours).PoutresPlancher(iElem).Maintiens(k).Type <> MyPortique.PoutresPlancher(iElem).Maintiens(k).Type Then
                            lModified = True
                            Exit For
                        End If
                    Next k
                Else
                    lModified = True
                End If

                If MyPortique.PoutresPlancher(iElem).CheckRestraints() = False Then
                    IsUpdatable += 1
                    ProblemElement += MyPortique.ListElementName(InfoPORTAL.Langue)(i) & ", "
                End If
            End If
        Next iElem
        ' Two parapet entries, left then right, each taking the next name index.
        If MyBatiment.lAcrotere Then
            i += 1
            If MyBatiment.Portiques(iPortiqueEnCours).AcrotereGauche.Maintiens.Count = MyPortique.AcrotereGauche.Maintiens.Count Then
                For k As Integer = 0 To MyPortique.AcrotereGauche.Maintiens.Count - 1
                    If MyBatiment.Portiques(iPortiqueEnCours).AcrotereGauche.Maintiens(k).Position <> MyPortique.AcrotereGauche.Maintiens(k).Position _
                    OrElse MyBatiment.Portiques(iPortiqueEnCours).AcrotereGauche.Maintiens(k).Type <> MyPortique.AcrotereGauche.Maintiens(k).Type Then
                        lModified = True
                        Exit For
                    End If
                Next k
            Else
                lModified = True
            End If

            If MyPortique.AcrotereGauche.CheckRestraints() = False Then
                IsUpdatable += 1
                ProblemElement += MyPortique.ListElementName(InfoPORTAL.Langue)(i) & ", "
            End If

            i += 1
            If MyBatiment.Portiques(iPortiqueEnCours).AcrotereDroite.Maintiens.Count = MyPortique.AcrotereDroite.Maintiens.Count Then
                For k As Integer = 0 To MyPortique.AcrotereDroite.Maintiens.Count - 1
                    If MyBatiment.Portiques(iPortiqueEnCours).AcrotereDroite.Maintiens(k).Position <> MyPortique.AcrotereDroite.Maintiens(k).Position _
                    OrElse MyBatiment.Portiques(iPortiqueEnCours).AcrotereDroite.Maintiens(k).Type <> MyPortique.AcrotereDroite.Maintiens(k).Type Then
                        lModified = True
                        Exit For
                    End If
                Next k
            Else
                lModified = True
            End If

            If MyPortique.AcrotereDroite.CheckRestraints() = False Then
                IsUpdatable += 1
                ProblemElement += MyPortique.ListElementName(InfoPORTAL.Langue)(i) & ", "
            End If
        End If

        '==================
        ' Gestion d'erreur
        '==================
        If IsUpdatable > 0 Then
            ' Cuts from the last comma to the end to drop the trailing separator. For example, "…
            ' : A, B, " becomes "… : A, B".
            ProblemElement = ProblemElement.Remove(ProblemElement.LastIndexOf(","))
            ' Leaves the form open and writes nothing to the building.
            MsgBox(ProblemElement, MsgBoxStyle.Critical, Me.Text) : Exit Sub
        End If

        '==================================
        ' Recopier dans la structure réelle
        '==================================

        If lModified Then
            ' When nothing changed, this block is skipped and the form closes without marking the
            ' building modified.
            With MyBatiment.Portiques(iPortiqueEnCours)

                ' recopier les restreintes latérales des poteaux en travée
                '=========================================================
                For i = 0 To .Poteaux.Count - 1
                    ' Each list is emptied and refilled with new Cls_Maintien objects built from
                    ' MyPortique's restraints, in the same order.
                    .Poteaux(i).Maintiens.Clear()
                    For j As Integer = 0 To MyPortique.Poteaux(i).Maintiens.Count - 1
                        .Poteaux(i).Maintiens.Add(New Cls_Maintien(MyPortique.Poteaux(i).Maintiens(j)))
                    Next j
                Next i

                ' recopier les restreintes latérales des poutres en travée
                '=========================================================
                For i = 0 To .Poutres.Count - 1
                    .Poutres(i).Maintiens.Clear()
                    For j As Integer = 0 To MyPortique.Poutres(i).Maintiens.Count - 1
                        .Poutres(i).Maintiens.Add(New Cls_Maintien(MyPortique.Poutres(i).Maintiens(j)))
                    Next j
                Next i

                ' Recopier les restreintes latérales des montants en toiture
                '===========================================================
                For i = 0 To .nbSpans - 1
                    ' The span type is read here from the building's frame, whereas the checks
                    ' above read it from MyPortique.
                    If .ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                        .PoteauxFaitage(i).Maintiens.Clear()
                        For j As Integer = 0 To MyPortique.PoteauxFaitage(i).Maintiens.Count - 1
                            .PoteauxFaitage(i).Maintiens.Add(New Cls_Maintien(MyPortique.PoteauxFaitage(i).Maintiens(j)))
                        Next j
                    ElseIf .ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                        .PoutresPlancher(i).Maintiens.Clear()
                        For j As Integer = 0 To MyPortique.PoutresPlancher(i).Maintiens.Count - 1
                            .PoutresPlancher(i).Maintiens.Add(New Cls_Maintien(MyPortique.PoutresPlancher(i).Maintiens(j)))
                        Next j
                    End If
                Next i

                ' Recopier les restreintes latérales des consoles
                '================================================
                If MyBatiment.lAcrotere Then
                    .AcrotereGauche.Maintiens.Clear()
                    For j As Integer = 0 To MyPortique.AcrotereGauche.Maintiens.Count - 1
                        .AcrotereGauche.Maintiens.Add(New Cls_Maintien(MyPortique.AcrotereGauche.Maintiens(j)))
                    Next j
                    .AcrotereDroite.Maintiens.Clear()
                    For j As Integer = 0 To MyPortique.AcrotereDroite.Maintiens.Count - 1
                        .AcrotereDroite.Maintiens.Add(New Cls_Maintien(MyPortique.AcrotereDroite.Maintiens(j)))
                    Next j
                End If

                ' Marks the frame as unverified and modified, flags the building, and resets the
                ' result and criteria states on the main form.
                .lVerified = False
                .lModified = True
                MyBatiment.IsModified = True
                Frm_PortalPlus.UpdateChecked_Results(False)
                Frm_PortalPlus.UpdateEnabled_Criteria(False)
                Frm_PortalPlus.UpdateChecked_Criteria(False)

            End With
        End If

        ' Reached both after copying and when there was nothing to copy.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws the frame cross-section. It passes the selected combo index as the highlighted
    ''' element, along with iTravee, the restraint-size percentage and the dimension flag. All other
    ''' options are fixed for the restraint window.
    ''' </summary>
    Private Sub pic_Span_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Span.Paint

        DrawCoupeTransversale(MyBatiment, e.Graphics, Me.pic_Span.Width, Me.pic_Span.Height, MyPortique, iTravee, _
                              lShowDimension, False, Enu_FenetreActuelle.Maintiens, False, _
                              Enu_ElementsSelectionnes.Element, Me.cmb_Elements.SelectedIndex, Enu_Jarrets.Indetermine, False, False, _
                              Enu_AppuisEtAssemblages.Indetermine, False, True, CDbl(Me.lstupdown_RestraintSize.Value), _
                              False, False, -1, -1, -1, False, False, False, Enu_TypeResultats.Aucun, -1, _
                              Enu_TypeAnalyses.FirstOrder, Enu_TypeImperfections.Sans, False, False, False, False, 1.0, _
                              False, False, Enu_TypeCombinaison.None, 0, False, -1, 0.0F, 0.0F, 1.0F)

    End Sub

    ''' <summary>
    ''' Draws the selected element alone and passes iMaintien so that the selected restraint can be
    ''' highlighted.
    ''' </summary>
    Private Sub pic_Element_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pic_Element.Paint

        DrawElement(MyBatiment, e.Graphics, MyElement, Me.pic_Element.Width, Me.pic_Element.Height, Me.cmb_Elements.SelectedIndex, True, iMaintien, False, False, -1, -1, -1)

    End Sub

    ''' <summary>
    ''' Copies MyElement's restraints onto other elements chosen in Frm_Selection, scaling positions
    ''' by the ratio of the element lengths.
    ''' </summary>
    Private Sub btn_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Copy.Click

        Dim bVerif As Boolean
        ' Prepares MyPortique.ElementsSelectionnes for the current index. When bVerif comes back
        ' False, no copy is made and msg_NoElement is shown.
        MyPortique.InitialiseElementsSectionnes(Me.cmb_Elements.SelectedIndex, MyBatiment.lAcrotere, bVerif)

        '================================
        ' Copie si éléments sélectionnés
        '================================
        If bVerif Then

            Dim tabCopyElementsSelectionnes() As struc_ElementSelection
            Dim TargetElement As Cls_Element
            Dim longueur As Double
            Dim position As Double

            ' save state
            '===========
            tabCopyElementsSelectionnes = CType(MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes.Clone(),  _
                                                struc_ElementSelection())
            ' Frm_Selection works on the building's frame. The building's selection array is
            ' therefore saved, replaced with MyPortique's while the dialog is open, and restored
            ' afterwards.
            MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes = CType(MyPortique.ElementsSelectionnes.Clone(),  _
                                                                                struc_ElementSelection())

            ' Afficher la fenêtre modale des éléments à copier
            '=================================================
            Frm_Selection.ShowDialog()
            ' Disposing the default instance means the next ShowDialog starts with a fresh form.
            Frm_Selection.Dispose()

            ' recopier le tableau des éléments sélectionnés
            '==============================================
            MyPortique.ElementsSelectionnes = CType(MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes.Clone(), struc_ElementSelection())
            MyBatiment.Portiques(iPortiqueEnCours).ElementsSelectionnes = CType(tabCopyElementsSelectionnes.Clone(), struc_ElementSelection())

            ' Copier les maintiens
            '=====================
            TargetElement = Nothing
            ' Visits every element except the source. nbElements depends on lAcrotere, so it
            ' covers the parapets when they exist.
            For i As Integer = 0 To MyPortique.nbElements(MyBatiment.lAcrotere) - 1
                If i <> Me.cmb_Elements.SelectedIndex Then
                    ' Only elements that are both marked lSameType and ticked in the dialog
                    ' receive the copy.
                    If MyPortique.ElementsSelectionnes(i).lSameType AndAlso MyPortique.ElementsSelectionnes(i).lSelected Then
                        MyPortique.DetermineElement(i, TargetElement, iTravee)
                        ' The target length is the position of its last restraint, read before its
                        ' list is cleared.
                        longueur = TargetElement.Maintiens(TargetElement.Maintiens.Count - 1).Position
                        TargetElement.Maintiens.Clear()
                        For j As Integer = 0 To MyElement.Maintiens.Count - 1
                            ' Scales each source position by target length / source length. For
                            ' example, source 0, 2, 4 copied onto a target of length 6 gives 0, 3,
                            ' 6.
                            position = MyElement.Maintiens(j).Position * longueur / MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position
                            ' For source index 0, index nbSpans, or any index after all span and
                            ' extra elements (the parapets), flange types are swapped: SemelleInf
                            ' becomes SemelleSup and the reverse. DeuxSemelles is kept.
                            If Me.cmb_Elements.SelectedIndex = 0 OrElse Me.cmb_Elements.SelectedIndex = MyPortique.nbSpans OrElse Me.cmb_Elements.SelectedIndex > 3 * MyPortique.nbSpans + MyPortique.nbPoteauxFaitage + MyPortique.nbPoutresPlancher Then
                                Select Case MyElement.Maintiens(j).Type
                                    Case enu_TypeMaintien.SemelleInf
                                        TargetElement.Maintiens.Add(New Cls_Maintien(position, enu_TypeMaintien.SemelleSup, False))
                                    Case enu_TypeMaintien.SemelleSup
                                        TargetElement.Maintiens.Add(New Cls_Maintien(position, enu_TypeMaintien.SemelleInf, False))
                                    Case Else
                                        TargetElement.Maintiens.Add(New Cls_Maintien(position, MyElement.Maintiens(j).Type, False))
                                End Select
                            Else
                                ' For a source in the second group, a target at the same index
                                ' parity relative to nbSpans gets the restraints unchanged. Any
                                ' other target gets them mirrored end to end.
                                If Me.cmb_Elements.SelectedIndex > MyPortique.nbSpans AndAlso Me.cmb_Elements.SelectedIndex < 3 * MyPortique.nbSpans + 1 Then
                                    If (Me.cmb_Elements.SelectedIndex - MyPortique.nbSpans) Mod 2 = (i - MyPortique.nbSpans) Mod 2 Then
                                        TargetElement.Maintiens.Add(New Cls_Maintien(position, MyElement.Maintiens(j).Type, False))
                                    Else
                                        ' Mirroring takes restraint Count-1-j and measures it from
                                        ' the far end. For example, source 0, 1, 4 onto length 4
                                        ' gives 0, 3, 4, and the list stays in ascending order.
                                        position = (MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position - MyElement.Maintiens(MyElement.Maintiens.Count - 1 - j).Position) * longueur / MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position
                                        TargetElement.Maintiens.Add(New Cls_Maintien(position, MyElement.Maintiens(MyElement.Maintiens.Count - 1 - j).Type, False))
                                    End If
                                Else
                                    ' Every other source is copied with scaled positions and
                                    ' unchanged types.
                                    TargetElement.Maintiens.Add(New Cls_Maintien(position, MyElement.Maintiens(j).Type, False))
                                End If
                            End If
                        Next j
                    End If
                End If
            Next i
            ' DetermineElement inside the loop overwrote MyElement and iTravee, so they are reset
            ' to the selected element here.
            MyPortique.DetermineElement(Me.cmb_Elements.SelectedIndex, MyElement, iTravee)
            Me.pic_Span.Invalidate()
        Else
            MsgBox(msg_NoElement, MsgBoxStyle.Critical, Me.Text)
        End If

    End Sub

    ''' <summary>
    ''' Rewrites only the position column in the current unit. It assumes the grid still has one row
    ''' per restraint.
    ''' </summary>
    Private Sub Update_grid_Restraints()

        For i As Integer = 0 To MyElement.Maintiens.Count - 1
            Me.grid_Restraints.Item(1, i).Value = GetStringWithUnit(MyElement.Maintiens(i).Position, enu_TypeVariable.Longueur, False)
        Next i

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from MyElement.Maintiens. Column 0 holds the 1-based number, column 1 the
    ''' position, and columns 2 and 3 the upper and lower flange checks. lDefaut rows are shown
    ''' read-only on the control colour.
    ''' </summary>
    Private Sub Remplir_grid_Restraints()

        ' clear grid
        Me.grid_Restraints.Rows.Clear()

        ' Boucle sur les maintiens
        For i As Integer = 0 To MyElement.Maintiens.Count - 1
            ' Each Add raises RowsAdded, which resizes the grid and updates the Add button as rows
            ' accumulate.
            Me.grid_Restraints.Rows.Add()
            Me.grid_Restraints.Rows(i).Height = Constants.ROWHEIGH
            Me.grid_Restraints.Item(0, i).Value = i + 1
            Me.grid_Restraints.Item(1, i).Value = GetStringWithUnit(MyElement.Maintiens(i).Position, enu_TypeVariable.Longueur, False)
            If MyElement.Maintiens(i).lDefaut Then
                Me.grid_Restraints.Item(1, i).ReadOnly = True
                Me.grid_Restraints.Item(1, i).Style.BackColor = System.Drawing.SystemColors.Control
            Else
                Me.grid_Restraints.Item(1, i).ReadOnly = False
                Me.grid_Restraints.Item(1, i).Style.BackColor = System.Drawing.SystemColors.Window
            End If

            ' SemelleSup checks column 2 only, SemelleInf checks column 3 only, and DeuxSemelles
            ' checks both.
            Me.grid_Restraints.Item(2, i).Value = (MyElement.Maintiens(i).Type = enu_TypeMaintien.DeuxSemelles OrElse MyElement.Maintiens(i).Type = enu_TypeMaintien.SemelleSup)
            If MyElement.Maintiens(i).lDefaut Then
                Me.grid_Restraints.Item(2, i).ReadOnly = True
                Me.grid_Restraints.Item(2, i).Style.BackColor = System.Drawing.SystemColors.Control
            Else
                Me.grid_Restraints.Item(2, i).ReadOnly = False
                Me.grid_Restraints.Item(2, i).Style.BackColor = System.Drawing.SystemColors.Window
            End If
            Me.grid_Restraints.Item(3, i).Value = (MyElement.Maintiens(i).Type = enu_TypeMaintien.DeuxSemelles OrElse MyElement.Maintiens(i).Type = enu_TypeMaintien.SemelleInf)
            If MyElement.Maintiens(i).lDefaut Then
                Me.grid_Restraints.Item(3, i).ReadOnly = True
                Me.grid_Restraints.Item(3, i).Style.BackColor = System.Drawing.SystemColors.Control
            Else
                Me.grid_Restraints.Item(3, i).ReadOnly = False
                Me.grid_Restraints.Item(3, i).Style.BackColor = System.Drawing.SystemColors.Window
            End If
        Next i

        ' activate the buttons Uniformise and Remove All only if there are intermediate restraints
        '=========================================================================================
        Me.btn_Uniformise.Enabled = (MyElement.Maintiens.Count > 2)
        Me.btn_RemoveAll.Enabled = (MyElement.Maintiens.Count > 2)

    End Sub

    ''' <summary>
    ''' Finds the widest gap between consecutive restraints and inserts a two-flange restraint at
    ''' its middle. Ties go to the first gap because the test is strict.
    ''' </summary>
    Private Sub btn_Add_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Add.Click

        Dim maxInterval As Double = 0
        Dim indiceMax As Integer = 0
        For i As Integer = 0 To MyElement.Maintiens.Count - 2
            If MyElement.Maintiens(i + 1).Position - MyElement.Maintiens(i).Position > maxInterval Then
                maxInterval = MyElement.Maintiens(i + 1).Position - MyElement.Maintiens(i).Position
                indiceMax = i
            End If
        Next i

        ' Example: positions 0, 2, 6 have gaps 2 and 4, so indiceMax = 1 and 4 is inserted at
        ' index 2, giving 0, 2, 4, 6. Inserting inside the gap keeps the list ascending.
        MyElement.Maintiens.Insert(indiceMax + 1, New Cls_Maintien((MyElement.Maintiens(indiceMax + 1).Position + MyElement.Maintiens(indiceMax).Position) / 2, enu_TypeMaintien.DeuxSemelles, False))


        Remplir_grid_Restraints()
        ' Moving the selection to the new row's number cell raises SelectionChanged, which points
        ' iMaintien at the new restraint.
        Me.grid_Restraints.Item(0, 0).Selected = False
        Me.grid_Restraints.Item(0, indiceMax + 1).Selected = True
        Me.btn_Uniformise.Enabled = (MyElement.Maintiens.Count > 2)

        Me.pic_Element.Invalidate()
        Me.pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' Removes the restraint, rebuilds the grid, and selects the number cell at the same index,
    ''' which now holds the restraint that followed the removed one.
    ''' </summary>
    Private Sub RemoveRestraint(ByVal iRestraint As Integer)

        MyElement.Maintiens.RemoveAt(iRestraint)
        Remplir_grid_Restraints()
        Me.pic_Element.Invalidate()
        Me.pic_Span.Invalidate()
        Me.grid_Restraints.Item(0, iRestraint).Selected = True
        Me.btn_Uniformise.Enabled = (MyElement.Maintiens.Count > 2)

    End Sub

    ''' <summary>
    ''' Asks for confirmation through the shared Yes/No form before removing the row in iMaintien.
    ''' SelectionChanged enables Remove only for rows between the first and the last.
    ''' </summary>
    Private Sub btn_Remove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Remove.Click

        With Frm_MsgBoxYesNo
            .Icon = Me.Icon
            .Text = Me.Text
            .lbl_MsgBox_Question.Text = Me.msg_Remove
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then

                ' iMaintien is the row SelectionChanged stored for the current selection.
                RemoveRestraint(iMaintien)

            End If
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Sizes the grid to show its rows without reaching the Add button, with the row count as the
    ''' upper limit.
    ''' </summary>
    Private Sub UpdateSize_grid_Restraints()

        ' Visible rows = min(RowCount, floor((Add top − grid top − header − 11) / ROWHEIGH)). For
        ' example, a gap of 200 with a header of 20 and a row height of 20 allows floor(169 / 20)
        ' = 8 rows, then the header plus 2 is added.
        Me.grid_Restraints.Height = Math.Min(Me.grid_Restraints.RowCount, Math.Floor((Me.btn_Add.Location.Y - Me.grid_Restraints.Location.Y - Me.grid_Restraints.ColumnHeadersHeight - 11) / Constants.ROWHEIGH)) * Constants.ROWHEIGH + Me.grid_Restraints.ColumnHeadersHeight + 2
        ' Add stays enabled while the grid has fewer than NBRESTRAINTSMAX + 2 rows.
        Me.btn_Add.Enabled = (Me.grid_Restraints.RowCount < Limits.NBRESTRAINTSMAX + 2)

    End Sub

    Private Sub grid_Restraints_RowsAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grid_Restraints.RowsAdded

        UpdateSize_grid_Restraints()

    End Sub

    Private Sub grid_Restraints_RowsRemoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grid_Restraints.RowsRemoved

        UpdateSize_grid_Restraints()

    End Sub

    ''' <summary>
    ''' After confirmation, keeps only the first and last restraints.
    ''' </summary>
    Private Sub btn_RemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_RemoveAll.Click

        With Frm_MsgBoxYesNo
            .Icon = Me.Icon
            .Text = Me.Text
            .lbl_MsgBox_Question.Text = Me.msg_RemoveAll
            If .ShowDialog() = Windows.Forms.DialogResult.Yes Then


                ' Runs backwards from Count-2 down to 1 so that each RemoveAt leaves the indices
                ' still to be visited unchanged.
                For i As Integer = MyElement.Maintiens.Count - 2 To 1 Step -1
                    MyElement.Maintiens.RemoveAt(i)
                Next i
                Remplir_grid_Restraints()
                ' If the selection lies beyond the two remaining rows, it is moved to the first
                ' number cell.
                If Me.grid_Restraints.SelectedCells(0).RowIndex > 1 Then
                    Me.grid_Restraints.Item(0, 0).Selected = True
                End If

                Me.pic_Element.Invalidate()
                Me.pic_Span.Invalidate()

            End If
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' Spreads all restraints evenly from 0 up to the last position, keeping their types.
    ''' </summary>
    Private Sub btn_Uniformise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Uniformise.Click

        Dim ICol, IRow As Integer

        For i As Integer = 0 To MyElement.Maintiens.Count - 1
            ' x(i) = L * i / (n − 1). For example, L = 9 with 4 restraints gives 0, 3, 6, 9. The
            ' first restraint is set to 0 as well.
            MyElement.Maintiens(i).Position = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position * i / (MyElement.Maintiens.Count - 1)
        Next i
        ' The selected cell is saved before the rebuild and selected again afterwards.
        IRow = Me.grid_Restraints.SelectedCells(0).RowIndex
        ICol = Me.grid_Restraints.SelectedCells(0).ColumnIndex
        Remplir_grid_Restraints()
        Me.grid_Restraints.Item(ICol, IRow).Selected = True
        Me.pic_Element.Invalidate()
        Me.pic_Span.Invalidate()

    End Sub

    ''' <summary>
    ''' Keeps iMaintien and the Remove button in step with the grid selection. It then repaints the
    ''' element to move the highlight.
    ''' </summary>
    Private Sub grid_Restraints_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grid_Restraints.SelectionChanged

        iMaintien = -1
        For i As Integer = 0 To Me.grid_Restraints.RowCount - 1
            Me.grid_Restraints.Item(0, i).Style.BackColor = System.Drawing.SystemColors.Control
        Next i
        If Me.grid_Restraints.SelectedCells.Count > 0 Then
            ' Only the first selected cell counts, and its row becomes the current restraint.
            iMaintien = Me.grid_Restraints.SelectedCells(0).RowIndex
            ' The first and last restraints cannot be removed, so Remove is enabled only strictly
            ' between them.
            Me.btn_Remove.Enabled = (iMaintien > 0 AndAlso iMaintien < MyElement.Maintiens.Count - 1)
            ' When a data cell is selected, the row's number cell turns red as a marker. All
            ' number cells were reset to the control colour above.
            If Me.grid_Restraints.SelectedCells(0).ColumnIndex > 0 Then Me.grid_Restraints.Item(0, iMaintien).Style.BackColor = System.Drawing.Color.Red
        Else
            Me.btn_Remove.Enabled = False
        End If
        Me.pic_Element.Invalidate()

    End Sub

    ''' <summary>
    ''' Applies a click on a flange check box to the restraint type. Header clicks (negative row)
    ''' are ignored, and lDefaut restraints are not changed.
    ''' </summary>
    Private Sub grid_Restraints_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Restraints.CellContentClick, grid_Restraints.CellContentDoubleClick

        Dim Type As enu_TypeMaintien
        If e.RowIndex < 0 Then Exit Sub
        iMaintien = e.RowIndex
        Type = MyElement.Maintiens(iMaintien).Type
        ' tester si la cellule est checkée
        '=================================
        If Not MyElement.Maintiens(iMaintien).lDefaut Then
            Select Case e.ColumnIndex
                Case 2
                    ' Cellule aile sup
                    '=================
                    Select Case MyElement.Maintiens(iMaintien).Type
                        ' Unticking the upper flange of a two-flange restraint leaves only the
                        ' lower flange, and ticking it on a lower-only restraint gives both.
                        Case enu_TypeMaintien.DeuxSemelles
                            MyElement.Maintiens(iMaintien).Type = enu_TypeMaintien.SemelleInf
                        Case enu_TypeMaintien.SemelleInf
                            MyElement.Maintiens(iMaintien).Type = enu_TypeMaintien.DeuxSemelles
                        ' Unticking the only restrained flange would leave none. The user is asked
                        ' whether to continue: Yes removes the restraint, and No ticks the box
                        ' again and reselects the row.
                        Case enu_TypeMaintien.SemelleSup
                            With Frm_MsgBoxYesNo
                                .Icon = Me.Icon
                                .Text = Me.Text
                                .lbl_MsgBox_Question.Text = Me.msg_Continu
                                If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                                    RemoveRestraint(iMaintien)
                                Else
                                    Me.grid_Restraints.Item(0, iMaintien).Selected = True
                                    Me.grid_Restraints.Item(2, iMaintien).Value = True
                                End If
                                .Dispose()
                            End With
                    End Select
                    Me.pic_Element.Invalidate()
                    Me.pic_Span.Invalidate()

                ' Lower-flange column. It mirrors the upper-flange rules with SemelleSup and
                ' SemelleInf swapped.
                Case 3
                    ' Cellule aile inf
                    '=================
                    Select Case MyElement.Maintiens(iMaintien).Type
                        Case enu_TypeMaintien.DeuxSemelles
                            MyElement.Maintiens(iMaintien).Type = enu_TypeMaintien.SemelleSup
                        Case enu_TypeMaintien.SemelleSup
                            MyElement.Maintiens(iMaintien).Type = enu_TypeMaintien.DeuxSemelles
                        Case enu_TypeMaintien.SemelleInf
                            With Frm_MsgBoxYesNo
                                .Icon = Me.Icon
                                .Text = Me.Text
                                .lbl_MsgBox_Question.Text = Me.msg_Continu
                                If .ShowDialog() = Windows.Forms.DialogResult.Yes Then
                                    RemoveRestraint(iMaintien)
                                Else
                                    Me.grid_Restraints.Item(0, iMaintien).Selected = True
                                    Me.grid_Restraints.Item(3, iMaintien).Value = True
                                End If
                                .Dispose()
                            End With
                    End Select
                    Me.pic_Element.Invalidate()
                    Me.pic_Span.Invalidate()

                Case Else

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Returns False as soon as any position cell carries error text. It governs the OK button and
    ''' whether the next edit first rebuilds the grid.
    ''' </summary>
    Private Function CheckData() As Boolean

        Dim lOK As Boolean = True

        If lOK Then
            For i As Integer = 0 To Me.grid_Restraints.RowCount - 1
                If Me.grid_Restraints.Item(1, i).ErrorText <> String.Empty Then
                    lOK = False
                    Exit For
                End If
            Next i
        End If

        Return lOK

    End Function

    ''' <summary>
    ''' Before a position edit, records the edited row in iMaintien so that CellEndEdit knows which
    ''' restraint to move.
    ''' </summary>
    Private Sub grid_Restraints_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles grid_Restraints.CellBeginEdit

        If e.ColumnIndex = 1 Then
            ' If a position cell still holds an error, the grid is rebuilt from the model. This
            ' discards the rejected text and its error mark, and the cell of this edit with them,
            ' so the edit is cancelled and the next one starts on the rebuilt grid.
            If Not CheckData() Then
                Remplir_grid_Restraints()
                e.Cancel = True
            End If

            ' The edited row becomes the current restraint, and its cell is selected so the
            ' element drawing highlights it.
            iMaintien = e.RowIndex
            Me.grid_Restraints.Item(e.ColumnIndex, iMaintien).Selected = True
            Me.pic_Element.Invalidate()

        End If

    End Sub

    ''' <summary>
    ''' Validates a typed position, rejects it if it is too close to another restraint, and
    ''' otherwise moves the restraint to its sorted place.
    ''' </summary>
    Private Sub grid_Restraints_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grid_Restraints.CellEndEdit

        Dim bMax, bMin, Position As Double
        Dim lOK As Boolean
        Dim _tabIndex As System.Collections.Generic.List(Of Integer)
        Dim ExistingMaintien As Cls_Maintien

        If e.ColumnIndex = 1 Then

            lOK = True

            ' bMax is the last restraint's position, and bMin, the minimum spacing, is bMax /
            ' (NBRESTRAINTSMAX + 1). For example, bMax = 12 with NBRESTRAINTSMAX = 5 gives bMin =
            ' 2.
            bMax = MyElement.Maintiens(MyElement.Maintiens.Count - 1).Position
            bMin = bMax / (Limits.NBRESTRAINTSMAX + 1)

            ' The allowed range runs from max(bMin, Lgauche) up to bMax − max(bMin, Ldroite), with
            ' input converted through the length unit factor. A True result takes the error
            ' branch. For example, bMax 12, bMin 2, Lgauche 1 and Ldroite 3 give the range 2 to 9.
            If ValideSaisieTextBox(Me.grid_Restraints.Item(e.ColumnIndex, e.RowIndex).Value, True, True, Math.Max(bMin, MyElement.ZoneMaintiens.Lgauche), True, True, bMax - Math.Max(bMin, MyElement.ZoneMaintiens.Ldroite), kUnitLongueur(InfoUnit.indUnitLongueur), False, Position) Then
                GestionErreurDataGridViewCell(Me.grid_Restraints.Item(e.ColumnIndex, e.RowIndex), Math.Max(bMin, MyElement.ZoneMaintiens.Lgauche), True, True, bMax - Math.Max(bMin, MyElement.ZoneMaintiens.Ldroite), True, True, kUnitLongueur(InfoUnit.indUnitLongueur), False, lOK, "x", str_ERRVALEUR, str_ERRVALNUM, str_ERRVALHLIM, str_ERRVALINT, tabUnitLongueur(InfoUnit.indUnitLongueur))
                Me.btn_OK.Enabled = False
            Else

                _tabIndex = New System.Collections.Generic.List(Of Integer)
                _tabIndex.Clear()
                For i As Integer = 0 To MyElement.Maintiens.Count - 1
                    ' Lists every other restraint lying closer than bMin to the new position.
                    If i <> iMaintien AndAlso Math.Abs(MyElement.Maintiens(i).Position - Position) < bMin Then
                        _tabIndex.Add(i)
                    End If
                Next i

                ' Writes the too-close restraints into the cell error as 1-based numbers, for
                ' example "… : 2, 4". The OK button is disabled, and the rejected text stays until
                ' the next edit rebuilds the grid.
                If _tabIndex.Count > 0 Then
                    Me.grid_Restraints.Item(e.ColumnIndex, e.RowIndex).ErrorText = msg_Close & " " & CStr(_tabIndex(0) + 1)
                    Me.grid_Restraints.Item(e.ColumnIndex, e.RowIndex).Style.ForeColor = ColorError
                    For i As Integer = 1 To _tabIndex.Count - 1
                        Me.grid_Restraints.Item(e.ColumnIndex, e.RowIndex).ErrorText &= ", " & CStr(_tabIndex(i) + 1)
                    Next i

                    Me.btn_OK.Enabled = False

                Else
                    Me.grid_Restraints.Item(e.ColumnIndex, e.RowIndex).ErrorText = String.Empty
                    ' A new restraint keeps the old type at the new position. The old one is
                    ' removed, and the new one is inserted before the first restraint lying
                    ' further along, so the list stays ascending.
                    ExistingMaintien = New Cls_Maintien(Position, MyElement.Maintiens(iMaintien).Type, False)
                    MyElement.Maintiens.RemoveAt(iMaintien)
                    For i As Integer = 0 To MyElement.Maintiens.Count - 1
                        If MyElement.Maintiens(i).Position > Position Then
                            iMaintien = i
                            Exit For
                        End If
                    Next i
                    ' When bMax is positive, the upper bound lies below the last position, so the
                    ' last restraint ends the search at the latest.
                    MyElement.Maintiens.Insert(iMaintien, ExistingMaintien)


                    ' The row count is unchanged, since one restraint was removed and one
                    ' inserted, so every row is rewritten in place with the same layout as
                    ' Remplir_grid_Restraints.
                    For i As Integer = 0 To MyElement.Maintiens.Count - 1
                        Me.grid_Restraints.Item(0, i).Value = i + 1
                        Me.grid_Restraints.Item(1, i).Value = GetStringWithUnit(MyElement.Maintiens(i).Position, enu_TypeVariable.Longueur, False)
                        If MyElement.Maintiens(i).lDefaut Then
                            Me.grid_Restraints.Item(1, i).ReadOnly = True
                            Me.grid_Restraints.Item(1, i).Style.BackColor = System.Drawing.SystemColors.Control
                        Else
                            Me.grid_Restraints.Item(1, i).ReadOnly = False
                            Me.grid_Restraints.Item(1, i).Style.BackColor = System.Drawing.SystemColors.Window
                        End If
                        Me.grid_Restraints.Item(2, i).Value = (MyElement.Maintiens(i).Type = enu_TypeMaintien.DeuxSemelles OrElse MyElement.Maintiens(i).Type = enu_TypeMaintien.SemelleSup)
                        If MyElement.Maintiens(i).lDefaut Then
                            Me.grid_Restraints.Item(2, i).ReadOnly = True
                            Me.grid_Restraints.Item(2, i).Style.BackColor = System.Drawing.SystemColors.Control
                        Else
                            Me.grid_Restraints.Item(2, i).ReadOnly = False
                            Me.grid_Restraints.Item(2, i).Style.BackColor = System.Drawing.SystemColors.Window
                        End If
                        Me.grid_Restraints.Item(3, i).Value = (MyElement.Maintiens(i).Type = enu_TypeMaintien.DeuxSemelles OrElse MyElement.Maintiens(i).Type = enu_TypeMaintien.SemelleInf)
                        If MyElement.Maintiens(i).lDefaut Then
                            Me.grid_Restraints.Item(3, i).ReadOnly = True
                            Me.grid_Restraints.Item(3, i).Style.BackColor = System.Drawing.SystemColors.Control
                        Else
                            Me.grid_Restraints.Item(3, i).ReadOnly = False
                            Me.grid_Restraints.Item(3, i).Style.BackColor = System.Drawing.SystemColors.Window
                        End If
                    Next i

                    Me.pic_Element.Invalidate()
                    Me.pic_Span.Invalidate()

                    ' OK is enabled again only if no other position cell still carries an error.
                    Me.btn_OK.Enabled = CheckData()


                End If

            End If
        End If

    End Sub

#End Region

#Region "Classe Flags "

    ''' <summary>
    ''' Drops the reference to the edited frame when the form closes. Restraints reach the building
    ''' only through an earlier OK.
    ''' </summary>
    Private Sub Frm_LateralRestraint_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        MyPortique = Nothing
    End Sub

#End Region

End Class
