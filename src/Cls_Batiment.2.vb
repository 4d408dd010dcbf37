' Keeps portal frame geometry in step with building dimensions, derives roof slope data, draws the
' building's longitudinal section with GDI+, and counts element types per span.
' Modification_EpPignon and Modification_HPoteaux edit the frames held in Portiques (and
' PortiqueGeneral) after a building dimension changes. GetAnglesVersants and GetLongueurVersants
' read only the cross-section of frame 0 to describe every span. DrawCoupeLongitudinale places the
' first and last frames through PosPortique, which applies the same Architect rule as
' Modification_EpPignon. Modification_HPoteaux expects HPoteaux to hold the new height already and
' takes the previous value as its argument.
Imports VB = Microsoft.VisualBasic

Partial Public Class Cls_Batiment

#Region "Déclaration des propriétés des portiques"


#End Region

    ''' <summary>
    ''' Modifie le positionnement des portiques de rive (actif si le batiment est en architect)
    ''' </summary>
    Public Sub Modification_EpPignon()
        ' Only Architect dimensions move the end frames, so that the outer face of each end post
        ' sits against the gable cladding of thickness EpPignon. Example: EpPignon = 0.2, Bf = 0.3
        ' and Longueur = 30 give positions 0.35 and 29.65. In other modes the stored positions are
        ' left as they are.
        If TypeDeDimensions = enu_TypeOfDimensions.Architect Then
            ' The first post's flange width Bf is the post width along the building, so half of it
            ' reaches from the frame axis to the post face.
            Portiques(0).Position = EpPignon + Portiques(0).Poteaux(0).Section.Bf / 2
            ' Mirrors the first frame, measured back from Longueur. With a single frame this line
            ' overwrites the position set just above.
            Portiques(nbPortiques - 1).Position = Longueur - EpPignon - Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2
        End If
    End Sub

    ''' <summary>
    ''' Modifie les poteaux et les faitages si la hauteur des poteaux evolue
    ''' </summary>
    ''' <param name="HPoteauxOld"> ancienne valeur de la hauteur des poteaux</param>
    Public Sub Modification_HPoteaux_Portique(ByVal HPoteauxOld As Double, ByRef MyPortique As Cls_Portique)

        ' Each ridge height moves by the same delta as the posts, so roof rise above the eaves is
        ' kept. Example: old 6, new 7, ridge 8 becomes 9. HPoteaux must already hold the new
        ' value.
        For iTravee = 0 To nbTravees - 1
            MyPortique.HFaitage(iTravee) = MyPortique.HFaitage(iTravee) - HPoteauxOld + HPoteaux
        Next iTravee

        ' Runs to nbTravees inclusive because a frame with n spans has n + 1 posts.
        For i = 0 To nbTravees
            MyPortique.Poteaux(i).Longueur = MyPortique.Poteaux(i).Longueur + HPoteaux - HPoteauxOld
        Next
        ' The haunches are rebuilt last, after the ridge heights and post lengths already reflect
        ' the new height.
        MyPortique.ModifyAllJarrets(TypeDeDimensions, Largeur, HPoteaux, EpLongpan)
    End Sub


    ''' <summary>
    ''' Applies the same old height to the general template frame and to every frame of the
    ''' building. Call it once per change: a second call with the same old value would add the delta
    ''' twice.
    ''' </summary>
    Public Sub Modification_HPoteaux(ByVal HPoteauxOld As Double)
        Modification_HPoteaux_Portique(HPoteauxOld, PortiqueGeneral)

        For iPortique = 0 To nbPortiques - 1
            Modification_HPoteaux_Portique(HPoteauxOld, Portiques(iPortique))
        Next
    End Sub


    ''' <summary>
    ''' retourne la liste des angles des versants ( de gauche à droite haut puis bas )
    ''' </summary>
    Public Sub GetAnglesVersants(ByRef Angles() As Double, ByVal Unite As Enu_UniteAngle)
        Dim PosDebutTraveePoteau As Double
        Dim PosFinTraveePoteau As Double
        Dim LVersant As Double
        Dim HVersant As Double
        Dim pFaitage As Double

        ' Two entries per span: index 2i holds the slope to the left of the ridge and 2i+1 the
        ' slope to its right. With zero spans the array is empty.
        ReDim Angles(2 * nbTravees - 1)

        ' Span i lies between posts i and i+1 of frame 0. The outer bounds are replaced by 0 and
        ' Largeur, so the outer post positions are never read.
        For iTravee = 0 To nbTravees - 1
            If iTravee = 0 Then
                PosDebutTraveePoteau = 0
            Else
                PosDebutTraveePoteau = Portiques(0).Poteaux(iTravee).Position
            End If
            If iTravee = nbTravees - 1 Then
                PosFinTraveePoteau = Largeur
            Else
                PosFinTraveePoteau = Portiques(0).Poteaux(iTravee + 1).Position
            End If

            LVersant = PosFinTraveePoteau - PosDebutTraveePoteau
            ' Rise is the ridge height above the eaves (HPoteaux). pFaitage is the fraction of the
            ' span width that lies left of the ridge.
            HVersant = Portiques(0).HFaitage(iTravee) - HPoteaux
            pFaitage = Portiques(0).pFaitage(iTravee)

            ' Angles come from Math.Atan in radians. Example: span 20, rise 2, pFaitage 0.5 gives
            ' atan(2 / 10) ≈ 0.197 rad ≈ 11.3°. With pFaitage = 0 or 1 one divisor is zero. Double
            ' division then yields Infinity, so the angle is π/2, or NaN if the rise is also zero.
            Angles(2 * iTravee) = Math.Atan(HVersant / (pFaitage * LVersant))
            Angles(2 * iTravee + 1) = Math.Atan(HVersant / ((1 - pFaitage) * LVersant))
        Next

        ' Only Degre converts. Every other unit value leaves the angles in radians.
        Select Case Unite

            Case Enu_UniteAngle.Degre
                For iAngle = 0 To nbTravees * 2 - 1
                    Angles(iAngle) = Angles(iAngle) * 180 / Math.PI '' passage en degrés
                Next

        End Select

    End Sub

    ''' <summary>
    ''' retourne la liste des longueurs des versants ( de gauche à droite haut puis bas )
    ''' </summary>
    Public Sub GetLongueurVersants(ByRef Longueurs As Double())
        Dim PosDebutTraveePoteau As Double
        Dim PosFinTraveePoteau As Double
        Dim LVersant As Double
        Dim HVersant As Double

        ' Same span layout and index order as GetAnglesVersants.
        ReDim Longueurs(2 * nbTravees - 1)

        For iTravee = 0 To nbTravees - 1
            If iTravee = 0 Then
                PosDebutTraveePoteau = 0
            Else
                PosDebutTraveePoteau = Portiques(0).Poteaux(iTravee).Position
            End If
            If iTravee = nbTravees - 1 Then
                PosFinTraveePoteau = Largeur
            Else
                PosFinTraveePoteau = Portiques(0).Poteaux(iTravee + 1).Position
            End If

            LVersant = PosFinTraveePoteau - PosDebutTraveePoteau
            HVersant = Portiques(0).HFaitage(iTravee) - HPoteaux
            Dim pFaitage As Double
            pFaitage = Portiques(0).pFaitage(iTravee)

            ' These are horizontal projections of the two slopes, not lengths along the slope.
            ' Example: span 20 with pFaitage 0.3 gives 6 and 14.
            Longueurs(2 * iTravee) = pFaitage * LVersant
            Longueurs(2 * iTravee + 1) = (1 - pFaitage) * LVersant
        Next

    End Sub

    ''' <summary>
    ''' retourne le nom du répertoire du batiment
    ''' </summary>
    Public Function DirectoryName() As String
        ' A new building has no file yet, so it falls back to the work data folder. Otherwise the
        ' folder is the file path cut before its last separator, for example "C:\a\b.x" gives
        ' "C:\a".
        If IsNewBatiment Then
            Return RepPORTAL.WorkData
        Else
            ' FileName must contain a backslash or a slash. Without one LastIndexOfAny returns -1 and
            ' Substring throws.
            Return FileName.Substring(0, FileName.LastIndexOfAny({"\"c, "/"c}))
        End If
    End Function

    ''' <summary>
    ''' affiche la coupe longitudinale du bâtiment
    ''' </summary>
    Public Sub DrawCoupeLongitudinale(ByVal MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal sWI As Single, ByVal sHI As Single, ByVal yTop As Single, ByVal lCotation As Boolean, ByVal lEntoure As Boolean, ByVal lShowAllSpans As Boolean, ByVal iPortiqueSelectionne As Integer, ByVal ElementsSelectionnes As Enu_ElementsSelectionnes, ByVal lGridPortalFrames As Boolean, ByVal lShowNotation As Boolean, ByVal lShowCoordinates As Boolean)
        Dim bF As Double
        Dim xG As Double
        Dim xD As Double
        Dim yH As Double
        Dim yB As Double
        Dim iPortique As Integer
        Dim MyBrush As Drawing2D.LinearGradientBrush
        Dim MyBrushPoutre As Drawing2D.LinearGradientBrush
        Dim MyPen As Pen
        Dim sTexte As String
        Dim HChar As Double
        Dim NbChar As Integer
        Dim MyPenCotationFaitage As Pen
        Dim iPoteau As Integer
        Dim iPoteau_Section As Integer
        Dim MyPenRepereRed As Pen
        Dim MyPenRepereGreen As Pen

        ' Vertical gradient across the drawing height, used to fill posts and parapets that are
        ' not highlighted.
        MyBrush = New Drawing2D.LinearGradientBrush(New PointF(0, yTop), New PointF(0, yTop + sHI), Color.DarkGray, ColorPoteau)
        MyBrushPoutre = New Drawing2D.LinearGradientBrush(New PointF(0, yTop), New PointF(sWI, yTop + sHI), Color.DarkGray, ColorPoutre)

        MyPen = New Pen(Color.Black, 1)

        ' Text height is measured once. Every label and dimension offset below is a multiple of
        ' HChar / CRed, so the spacing scales with the dimension font.
        HChar = MyGr.MeasureString("X", MyFontCotation).Height

        If lCotation Then
            MyPenCotationFaitage = New Pen(MyPenCotationInactive.Color)
            MyPenCotationFaitage.DashStyle = Drawing2D.DashStyle.Dash
            ' Dashed reference line at level 0, overhanging the building by 4 text heights on the
            ' left and 3 on the right.
            AddLigne(MyGr, MyPenCotationFaitage, -4 * HChar / MyParAff.CRed, 0, CSng(Longueur + 3 * HChar / MyParAff.CRed), 0, MyParAff)

            ' These three segments draw a small downward-pointing triangle left of the building,
            ' with its tip on the level-0 line.
            AddLigne(MyGr, MyPenCotationInactive, -3 * HChar / MyParAff.CRed, 1 * HChar / MyParAff.CRed, -2 * HChar / MyParAff.CRed, 1 * HChar / MyParAff.CRed, MyParAff)
            AddLigne(MyGr, MyPenCotationInactive, -3 * HChar / MyParAff.CRed, 1 * HChar / MyParAff.CRed, -2.5 * HChar / MyParAff.CRed, 0, MyParAff)
            AddLigne(MyGr, MyPenCotationInactive, -2.5 * HChar / MyParAff.CRed, 0, -2 * HChar / MyParAff.CRed, 1 * HChar / MyParAff.CRed, MyParAff)
            MyPenCotationFaitage.Dispose()
        End If

        '' affichage des acrotères gauche
        bF = Portiques(0).AcrotereGauche.Section.Bf
        ' The parapet is drawn from the eaves (HPoteaux) up by HAcrotere. Its outer edge is flush
        ' with the outer face of the first post, and its width is the parapet section's Bf.
        If lAcrotere AndAlso HAcrotere > 0 Then
            yB = HPoteaux
            yH = yB + HAcrotere
            xG = PosPortique(0) - Portiques(0).Poteaux(0).Section.Bf / 2
            xD = xG + bF

            If ElementsSelectionnes = Enu_ElementsSelectionnes.Acroteres Then
                AddRectanglePlein(MyGr, Brushes.Red, MyPen, xG, yB, xD, yH, MyParAff, True, True)
            Else
                AddRectanglePlein(MyGr, MyBrush, MyPen, xG, yB, xD, yH, MyParAff, True, True)
            End If

            If lCotation Then
                ' The vertical parapet height dimension sits at the outer face of the left gable
                ' cladding.
                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, PosPortique(0) - Portiques(0).Poteaux(0).Section.Bf / 2 - EpPignon, PosPortique(0) - Portiques(0).Poteaux(0).Section.Bf / 2 - EpPignon, yB, yH, HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Vertical, True)
            End If
        End If


        '' affichage du bardage gauche
        If EpPignon > 0 Then
            ' lAcrotere is Boolean, and in arithmetic VB converts True to -1. So HPoteaux -
            ' lAcrotere * HAcrotere is HPoteaux + HAcrotere when parapets are on, and the cladding
            ' then rises to the parapet top. Otherwise it stops at HPoteaux.
            If ElementsSelectionnes = Enu_ElementsSelectionnes.Bardages Then
                AddRectanglePlein(MyGr, Brushes.Red, MyPen, PosPortique(0) - Portiques(0).Poteaux(0).Section.Bf / 2 - EpPignon, 0, PosPortique(0) - Portiques(0).Poteaux(0).Section.Bf / 2, HPoteaux - lAcrotere * HAcrotere, MyParAff, True, True)
            Else
                AddRectanglePlein(MyGr, Brushes.LightGray, MyPen, PosPortique(0) - Portiques(0).Poteaux(0).Section.Bf / 2 - EpPignon, 0, PosPortique(0) - Portiques(0).Poteaux(0).Section.Bf / 2, HPoteaux - lAcrotere * HAcrotere, MyParAff, True, True)
            End If
        End If

        '' affichage des acrotères droits
        bF = Portiques(nbPortiques - 1).AcrotereDroite.Section.Bf
        If lAcrotere AndAlso HAcrotere > 0 Then
            yB = HPoteaux
            yH = yB + HAcrotere
            ' The right parapet is placed inward from the outer face of the last post, so it stays
            ' flush with that face like the left one.
            xG = PosPortique(nbPortiques - 1) + Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2 - bF
            xD = xG + bF

            If ElementsSelectionnes = Enu_ElementsSelectionnes.Acroteres Then
                AddRectanglePlein(MyGr, Brushes.Red, MyPen, xG, yB, xD, yH, MyParAff, True, True)
            Else
                AddRectanglePlein(MyGr, MyBrush, MyPen, xG, yB, xD, yH, MyParAff, True, True)
            End If

        End If


        '' affichage du bardage droit
        If EpPignon > 0 Then
            If ElementsSelectionnes = Enu_ElementsSelectionnes.Bardages Then
                AddRectanglePlein(MyGr, Brushes.Red, MyPen, PosPortique(nbPortiques - 1) + Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2, 0, PosPortique(nbPortiques - 1) + Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2 + EpPignon, HPoteaux - lAcrotere * HAcrotere, MyParAff, True, True)
            Else
                AddRectanglePlein(MyGr, Brushes.LightGray, MyPen, PosPortique(nbPortiques - 1) + Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2, 0, PosPortique(nbPortiques - 1) + Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2 + EpPignon, HPoteaux - lAcrotere * HAcrotere, MyParAff, True, True)
            End If
            If lCotation Then
                ' Horizontal dimension of the right cladding thickness, placed at the top of the
                ' cladding 1.5 text heights away.
                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, PosPortique(nbPortiques - 1) + Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2, PosPortique(nbPortiques - 1) + Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2 + EpPignon, HPoteaux - lAcrotere * HAcrotere, HPoteaux - lAcrotere * HAcrotere, 1.5 * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)
            End If
        End If

        ' Eaves line between the inner edges of the two parapets. It is drawn even when parapets
        ' are hidden, using the parapet sections' widths.
        AddLigne(MyGr, PosPortique(0) - Portiques(0).Poteaux(0).Section.Bf / 2 + Portiques(0).AcrotereGauche.Section.Bf, HPoteaux, PosPortique(nbPortiques - 1) + Portiques(nbPortiques - 1).Poteaux(0).Section.Bf / 2 - Portiques(nbPortiques - 1).AcrotereDroite.Section.Bf, HPoteaux, MyParAff)

        Dim HCharCota As Double
        HCharCota = HChar / MyParAff.CRed

        ' Despite its name, MyPosXTraveeZero ends up as the lowest post-foot level over every post
        ' of every frame. Example: feet at 0, -0.5 and 0.2 give -0.5. It is the baseline for the
        ' frame labels and the length dimensions drawn below.
        Dim MyPosXTraveeZero As Double
        MyPosXTraveeZero = 0
        For iPortique = 0 To nbPortiques - 1
            yB = Portiques(iPortique).zPiedsPoteaux(0)
            For iPoteau = 1 To (Portiques(iPortique).Poteaux.Count - 1)
                If yB > Portiques(iPortique).zPiedsPoteaux(iPoteau) Then yB = Portiques(iPortique).zPiedsPoteaux(iPoteau)
            Next
            If iPortique = 0 Then
                MyPosXTraveeZero = yB
            Else
                MyPosXTraveeZero = Math.Min(yB, MyPosXTraveeZero)
            End If
        Next

        ' Each frame shows one post, its first, centred on PosPortique, running from that frame's
        ' lowest foot up to the eaves.
        For iPortique = 0 To nbPortiques - 1
            bF = Portiques(iPortique).Poteaux(0).Section.Bf
            xG = PosPortique(iPortique) - bF / 2

            yB = Portiques(iPortique).zPiedsPoteaux(0)
            For iPoteau_Section = 1 To (Portiques(iPortique).Poteaux.Count - 1)
                If yB > Portiques(iPortique).zPiedsPoteaux(iPoteau_Section) Then yB = Portiques(iPortique).zPiedsPoteaux(iPoteau_Section)
            Next

            xD = xG + bF

            yH = HPoteaux
            ' A post is red when all posts are selected, or when frame-grid mode is on and this is
            ' the selected frame.
            If ElementsSelectionnes = Enu_ElementsSelectionnes.Poteaux OrElse (lGridPortalFrames AndAlso iPortique = iPortiqueSelectionne) Then
                AddRectanglePlein(MyGr, Brushes.Red, MyPen, xG, yB, xD, yH, MyParAff, True, True)
            Else
                AddRectanglePlein(MyGr, MyBrush, MyPen, xG, yB, xD, yH, MyParAff, True, True)
            End If


            ' Labels sit at x = 0 for the first frame and at Longueur for the last, not at the
            ' post axis. Interior frames use their own position.
            If lShowNotation Then
                '' Ajout du repère du portique
                sTexte = NomPortique(iPortique)
                NbChar = NomPortique(iPortique).Length
                If lShowAllSpans Then
                    Select Case iPortique
                        Case 0
                            ' (nbPortiques > 2) is -1 when True, so the offset is 1.5 × 5 = 7.5
                            ' text heights below the baseline with more than two frames, and 6
                            ' otherwise. This keeps labels below the stacked dimension rows.
                            AddCircle(MyGr, MyPenCotationInactive, -(NbChar * HCharCota) / 2, MyPosXTraveeZero - 1.5 * (4 - (nbPortiques > 2)) * HCharCota + NbChar * HCharCota / 2, NbChar * HCharCota, MyParAff)
                            AddTexte(MyGr, MyPenBrushCotationInactive, sTexte, MyFontCotation, 0, MyPosXTraveeZero - 1.5 * (4 - (nbPortiques > 2)) * HCharCota, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                        Case nbPortiques - 1
                            AddCircle(MyGr, MyPenCotationInactive, Longueur - (NbChar * HCharCota) / 2, MyPosXTraveeZero - 1.5 * (4 - (nbPortiques > 2)) * HCharCota + NbChar * HCharCota / 2, NbChar * HCharCota, MyParAff)
                            AddTexte(MyGr, MyPenBrushCotationInactive, sTexte, MyFontCotation, Longueur, MyPosXTraveeZero - 1.5 * (4 - (nbPortiques > 2)) * HCharCota, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                        Case Else
                            AddCircle(MyGr, MyPenCotationInactive, PosPortique(iPortique) - (NbChar * HCharCota) / 2, MyPosXTraveeZero - 1.5 * (4 - (nbPortiques > 2)) * HCharCota + NbChar * HCharCota / 2, NbChar * HCharCota, MyParAff)
                            AddTexte(MyGr, MyPenBrushCotationInactive, sTexte, MyFontCotation, PosPortique(iPortique), MyPosXTraveeZero - 1.5 * (4 - (nbPortiques > 2)) * HCharCota, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                    End Select
                Else
                    ' Without all spans shown, labels sit 4 text heights below the baseline, and
                    ' only here can the selected frame's label be red.
                    Select Case iPortique
                        Case 0
                            If lGridPortalFrames AndAlso iPortique = iPortiqueSelectionne Then
                                AddCircle(MyGr, Pens.Red, -(NbChar * HCharCota) / 2, MyPosXTraveeZero - 4 * HCharCota + NbChar * HCharCota / 2, NbChar * HCharCota, MyParAff)
                                AddTexte(MyGr, Brushes.Red, sTexte, MyFontCotation, 0, MyPosXTraveeZero - 4 * HCharCota, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                            Else
                                AddCircle(MyGr, MyPenCotationInactive, -(NbChar * HCharCota) / 2, MyPosXTraveeZero - 4 * HCharCota + NbChar * HCharCota / 2, NbChar * HCharCota, MyParAff)
                                AddTexte(MyGr, MyPenBrushCotationInactive, sTexte, MyFontCotation, 0, MyPosXTraveeZero - 4 * HCharCota, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                            End If
                        Case nbPortiques - 1
                            If lGridPortalFrames AndAlso iPortique = iPortiqueSelectionne Then
                                AddCircle(MyGr, Pens.Red, Longueur - (NbChar * HCharCota) / 2, MyPosXTraveeZero - 4 * HCharCota + NbChar * HCharCota / 2, NbChar * HCharCota, MyParAff)
                                AddTexte(MyGr, Brushes.Red, sTexte, MyFontCotation, Longueur, MyPosXTraveeZero - 4 * HCharCota, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                            Else
                                AddCircle(MyGr, MyPenCotationInactive, Longueur - (NbChar * HCharCota) / 2, MyPosXTraveeZero - 4 * HCharCota + NbChar * HCharCota / 2, NbChar * HCharCota, MyParAff)
                                AddTexte(MyGr, MyPenBrushCotationInactive, sTexte, MyFontCotation, Longueur, MyPosXTraveeZero - 4 * HCharCota, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                            End If
                        Case Else
                            If lGridPortalFrames AndAlso iPortique = iPortiqueSelectionne Then
                                AddCircle(MyGr, Pens.Red, PosPortique(iPortique) - (NbChar * HCharCota) / 2, MyPosXTraveeZero - 4 * HCharCota + NbChar * HCharCota / 2, NbChar * HCharCota, MyParAff)
                                AddTexte(MyGr, Brushes.Red, sTexte, MyFontCotation, PosPortique(iPortique), MyPosXTraveeZero - 4 * HCharCota, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                            Else
                                AddCircle(MyGr, MyPenCotationInactive, PosPortique(iPortique) - (NbChar * HCharCota) / 2, MyPosXTraveeZero - 4 * HCharCota + NbChar * HCharCota / 2, NbChar * HCharCota, MyParAff)
                                AddTexte(MyGr, MyPenBrushCotationInactive, sTexte, MyFontCotation, PosPortique(iPortique), MyPosXTraveeZero - 4 * HCharCota, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Middle)
                            End If

                    End Select
                End If
            End If
        Next

        If lCotation Then
            ' The overall column height is dimensioned from level 0, not from the lowest foot, at
            ' the outer face of the left cladding.
            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, PosPortique(0) - Portiques(0).Poteaux(0).Section.Bf / 2 - EpPignon, PosPortique(0) - Portiques(0).Poteaux(0).Section.Bf / 2 - EpPignon, 0, HPoteaux, HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Vertical, True)
        End If


        If lCotation Then
            If lShowAllSpans Then
                ' The overall length row goes at 6 text heights below the baseline when there are
                ' more than two frames and at 4.5 otherwise, because the Boolean counts as -1.
                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, Longueur, MyPosXTraveeZero, MyPosXTraveeZero, -1.5 * (3 - (nbPortiques > 2)) * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)
                ' One span dimension per interior frame, all on the row 1.5 text heights down. The
                ' span after the second-to-last frame ends at Longueur, not at the last frame's
                ' position.
                For iPortique = 1 To nbPortiques - 2
                    Select Case iPortique
                        Case 0
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, Portiques(iPortique + 1).Position, MyPosXTraveeZero, MyPosXTraveeZero, -1.5 * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)
                        Case nbPortiques - 2
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, Portiques(iPortique).Position, Longueur, MyPosXTraveeZero, MyPosXTraveeZero, -1.5 * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)
                        Case Else
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, Portiques(iPortique).Position, Portiques(iPortique + 1).Position, MyPosXTraveeZero, MyPosXTraveeZero, -1.5 * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)
                    End Select
                Next

            Else
                ' Only the overall length is drawn, plus the span to the right of the selected
                ' frame when that frame is not the last one.
                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, Longueur, MyPosXTraveeZero, MyPosXTraveeZero, -3 * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)

                If iPortiqueSelectionne >= 0 AndAlso iPortiqueSelectionne < nbPortiques - 1 Then
                    Select Case iPortiqueSelectionne
                        Case 0
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, Portiques(iPortiqueSelectionne + 1).Position, MyPosXTraveeZero, MyPosXTraveeZero, -1.5 * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)
                        Case nbPortiques - 2
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, Portiques(iPortiqueSelectionne).Position, Longueur, MyPosXTraveeZero, MyPosXTraveeZero, -1.5 * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)
                        Case Else
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, Portiques(iPortiqueSelectionne).Position, Portiques(iPortiqueSelectionne + 1).Position, MyPosXTraveeZero, MyPosXTraveeZero, -1.5 * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)
                    End Select

                End If
            End If
        End If

        ' Cumulative dimensions from 0 to interior frames. In all-spans mode the first three
        ' interior frames stack at 1.5, 3 and 4.5 text heights, and the first of these also covers
        ' the first span on the span row. Otherwise, or beyond the third, only the selected
        ' frame's cumulative dimension is drawn.
        If nbPortiques > 2 Then
            If lCotation Then
                For iPortique = 1 To nbPortiques - 2
                    If lShowAllSpans AndAlso iPortique < 4 Then
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, Portiques(iPortique).Position, MyPosXTraveeZero, MyPosXTraveeZero, -1.5 * iPortique * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)
                    ElseIf iPortique = iPortiqueSelectionne Then
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, Portiques(iPortique).Position, MyPosXTraveeZero, MyPosXTraveeZero, -1.5 * HChar / MyParAff.CRed, lEntoure, enu_DirectionCotation.Horizontal, True)
                    End If
                Next
            End If
        End If

        ' Axis marker at the origin, one tenth of the smaller drawing side long: red X along the
        ' building and green Z upward.
        If lShowCoordinates Then
            MyPenRepereRed = New Pen(Color.Red)
            MyPenRepereRed.Width = 2
            AddLigne(MyGr, MyPenRepereRed, 0, 0, CSng(Math.Min(sWI, sHI) / MyParAff.CRed / 10), 0, MyParAff)
            AddTexte(MyGr, Brushes.Red, "X", MyFontBold, Math.Min(sWI, sHI) / MyParAff.CRed / 10, 0, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)

            MyPenRepereGreen = New Pen(Color.Green)
            MyPenRepereGreen.Width = 2
            AddLigne(MyGr, MyPenRepereGreen, 0, 0, 0, CSng(Math.Min(sWI, sHI) / MyParAff.CRed / 10), MyParAff)
            AddTexte(MyGr, Brushes.Green, "Z", MyFontBold, 0, Math.Min(sWI, sHI) / MyParAff.CRed / 10, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Middle)
            MyPenRepereRed.Dispose()
            MyPenRepereGreen.Dispose()
        End If

        ' Only locally created drawing objects are disposed here. The shared dimension pens,
        ' brushes and fonts stay alive for later calls.
        MyBrush.Dispose()
        MyBrushPoutre.Dispose()
        MyPen.Dispose()
    End Sub

    ''' <summary>
    ''' renvoie la position du portique 
    ''' 0 correspond à la position de la ligne Parapet, donc prend en compte les bardages
    ''' </summary>
    Private Function PosPortique(ByVal iPortique) As Double
        ' End frames ignore their stored Position. In Architect mode they are inset by the
        ' cladding plus half the post width, matching Modification_EpPignon. Otherwise they sit at
        ' 0 and Longueur. Interior frames always use Position.
        If iPortique = 0 Then
            If TypeDeDimensions = enu_TypeOfDimensions.Architect Then
                PosPortique = EpPignon + Portiques(iPortique).Poteaux(0).Section.Bf / 2
            Else
                PosPortique = 0
            End If
        ElseIf iPortique = nbPortiques - 1 Then
            If TypeDeDimensions = enu_TypeOfDimensions.Architect Then
                PosPortique = Longueur - EpPignon - Portiques(iPortique).Poteaux(0).Section.Bf / 2
            Else
                PosPortique = Longueur
            End If
        Else
            PosPortique = Portiques(iPortique).Position
        End If
    End Function


    ''' <summary>
    ''' renvoie le nombre d'arbaletrier plancher
    ''' </summary>
    Public Function nbArbaletriersPlancher(ByVal iPortique As Integer) As Integer
        Dim iTravee As Integer

        ' Counts the spans of the given frame that carry a floor beam. The result is 0 when there
        ' is none or nbTravees is 0. iPortique must be a valid index in Portiques.
        nbArbaletriersPlancher = 0
        For iTravee = 0 To nbTravees - 1
            If Portiques(iPortique).ElementEnTravee(iTravee) = enu_ElementEnTravee.PoutrePlancher Then
                nbArbaletriersPlancher = nbArbaletriersPlancher + 1
            End If
        Next

    End Function

    ''' <summary>
    ''' renvoie le nombre de de poteaux faitage
    ''' </summary>
    Public Function nbPoteauxFaitage(ByVal iPortique As Integer) As Integer
        Dim iTravee As Integer

        ' Same count as nbArbaletriersPlancher, but for spans whose element is a ridge post.
        nbPoteauxFaitage = 0
        For iTravee = 0 To nbTravees - 1
            If Portiques(iPortique).ElementEnTravee(iTravee) = enu_ElementEnTravee.PoteauFaitage Then
                nbPoteauxFaitage = nbPoteauxFaitage + 1
            End If
        Next

    End Function

End Class
