' Draws the elevation of one portal frame onto a GDI+ surface, with heights as z and positions
' across the width taken from YPoteau, using model lengths for member geometry and hFa-based
' offsets for text and dimension lines. Draw works in a fixed order: it finds the lowest foot
' level and a reference profile depth, then paints cladding, columns, the two rafters of each bay,
' ridge columns, floor beams and parapets, and after that the overall dimension lines. It then
' hands over to the finite-element, restraint, connection, load, result and criteria routines and
' adds the global axes last. A running member counter l, advanced once per drawn member in that
' same order, is what iSelectedElement is compared with for red highlighting, and the S/C labels
' of the supports-and-connections window are numbered from the same member counts.
Imports System.Math

Partial Public Class Cls_Portique
#Region "Tracés"

    ''' <summary>
    ''' Every shape goes through the Add* helpers with MyParAff, so coordinates passed to them are
    ''' model lengths. The window in FenetreActuelle, the selection in ElementsSelectionnes with
    ''' iSelectedElement or iTraveeSelectionnee, and the Show flags decide which parts appear and
    ''' which are painted red. When lShowModeleEF is True the solid member shapes, cladding and most
    ''' dimensions are skipped so that DrawModeleEF can draw the finite-element model on its own.
    ''' sWI and sHI only size the axis arrows at the end.
    ''' </summary>
    Sub Draw(ByVal MyBuilding As Cls_Batiment, ByRef MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal sWI As Single, ByVal sHI As Single, ByVal yTop As Single, _
             ByVal iTraveeSelectionnee As Integer, ByVal lShowCotation As Boolean, ByVal lEntoure As Boolean, ByVal FenetreActuelle As Enu_FenetreActuelle, ByVal lShowModeleEF As Boolean, ByVal ElementsSelectionnes As Enu_ElementsSelectionnes, ByVal iSelectedElement As Integer, _
             ByVal Jarret As Enu_Jarrets, ByVal lShowSection As Boolean, ByVal lShowNuance As Boolean, ByVal ConnectionActivee As Enu_AppuisEtAssemblages, ByVal lShowConnexion As Boolean, ByVal lShowRestraint As Boolean, ByVal pRestraint As Double, _
             ByVal lShowLoads As Boolean, ByVal lShowLoadIntensity As Boolean, ByVal iSelectedLoadCase As Integer, ByVal iSelectedConLoad As Integer, ByVal iSelectedDisLoad As Integer, ByVal lShowElementID As Boolean, ByVal lShowNodeID As Boolean, ByVal lShowCoordinates As Boolean, _
             ByVal TypeResultat As Enu_TypeResultats, ByVal iCasEF As Integer, ByVal TypeAnalyse As Enu_TypeAnalyses, ByVal TypeImperfection As Enu_TypeImperfections, ByVal lShowDiagramN As Boolean, ByVal lShowDiagramV As Boolean, ByVal lShowDiagramM As Boolean, _
             ByVal lShowDeformedShape As Boolean, ByVal AmplifyDiagrams As Double, ByVal lShowValues As Boolean, ByVal lShowCriteria As Boolean, ByVal TypeCombinaison As Enu_TypeCombinaison, ByVal Critere As Integer, _
             ByVal lShowMode As Boolean, ByVal iMode As Integer)
        Dim a As Double, c As Double, d As Double

        ' i is a Single holding a small text gap, j becomes the reference profile depth used for
        ' connection gaps, ii holds the discriminant of the apex tangent equation and hp is reused
        ' for several section depths.
        Dim i As Single, ii As Double, j As Double, k As Double, hp As Double
        Dim iv As Integer

        Dim myBrush As SolidBrush, myBrushPoutre As SolidBrush

        Dim myPen As Pen
        Dim iTrav As Integer
        Dim NuaLigne As String, strETbl As String
        ' Geometry scratch values reused by every member loop: xp1/Haigu1 is the column-side top
        ' corner of a rafter, xp2/hsol1 its ridge-side top corner, x1/z1 and x2/z2 the matching
        ' underside corners, and al the rafter slope in radians.
        Dim zBas As Double, zHaut As Double, _
            xp1 As Double, xp2 As Double, x1 As Double, z1 As Double, x2 As Double, z2 As Double, _
            hautPo As Double, _
            xDD As Double, xDG As Double, yD As Double, yG As Double, _
            ld As Double, lg As Double, zPiedsPo As Double, zPiedPo As Double, _
            al As Double, al1 As Double, al2 As Double, bet As Double, gam As Double, alInf As Double
        ' xJ/zJ and xJ0/zJ0 are the end and column-side bottom points of an eaves haunch, xF/zF
        ' and xF0/zF0 the same for a ridge haunch, and xs/zs the tangent point found when the
        ' ridge height is corrected.
        Dim xs As Double, zs As Double, xInt As Double, _
            xJ As Double, zJ As Double, xJ0 As Double, zJ0 As Double, _
            xF As Double, zF As Double, xF0 As Double, zF0 As Double
        Dim hFa As Double
        Dim j1 As Integer
        Dim myPoP As Pen
        ' Haigu1 is only ever set to MyBuilding.HPoteaux in this method, so later code that reads
        ' it without setting it still gets the eaves level.
        Dim Haigu1 As Double, hsol1 As Double, hsol2 As Double

        Dim l As Integer
        Dim iLon As Integer
        Dim nbTrav As Integer

        ' nbTrav is the number of columns, not of bays; iLon, one less, is the number of bays, and
        ' every per-bay array below is walked from 0 to iLon - 1.
        nbTrav = Poteaux.Count
        iLon = nbTrav - 1

        ' hauteur d'écriture
        hFa = MyGr.MeasureString("X", MyFontCotation).Height / MyParAff.CRed

        ' hFa, the height of a capital X in the dimension font divided by MyParAff.CRed, is the
        ' spacing unit for all offsets below, so labels and dimension lines keep the same gap to
        ' members whatever the zoom; i, a fifth of it, separates a member from its text.
        i = 0.2 * hFa

        ' These two brushes and the pen are created per call and disposed at the end of Draw,
        ' whereas red highlighting uses the shared Brushes.Red, which must not be disposed.
        myBrush = New SolidBrush(ColorPoteau)
        myBrushPoutre = New SolidBrush(ColorPoutre)
        myPen = New Pen(Color.Black, 1)

        ' NuaLigne is rebuilt for every steel grade label and strETbl for every support or
        ' connection label, so neither carries text from one member to the next.
        NuaLigne = ""
        strETbl = String.Empty

        ' numéro de l'élément en cours de traitement
        l = -1

        ' Calcul des zPiedsPoteaux

        ' --------------------------------------------------
        ' Si l'affichage est la vue générale, l'analyse de la travée selectionnée a déjà eu lieu
        ' Il faut traiter tous les portiques
        ' --------------------------------------------------
        If FenetreActuelle = Enu_FenetreActuelle.Generale Then

            ' In the general view the lowest foot is searched across every frame of the building,
            ' including ridge columns in bays flagged PoteauFaitage, so grid markers and width
            ' dimensions of all frames sit at one common level.
            zPiedsPo = MyBuilding.Portiques(0).zPiedsPoteaux(0)
            For j1 = 0 To MyBuilding.nbPortiques - 1
                For iTrav = 0 To MyBuilding.Portiques(j1).Poteaux.Count - 1
                    If MyBuilding.Portiques(j1).zPiedsPoteaux(iTrav) < zPiedsPo Then zPiedsPo = MyBuilding.Portiques(j1).zPiedsPoteaux(iTrav)
                Next iTrav
                If MyBuilding.Portiques(j1).nbPoteauxFaitage > 0 Then
                    For k = 0 To Poteaux.Count - 2
                        If MyBuilding.Portiques(j1).ElementEnTravee(k) = enu_ElementEnTravee.PoteauFaitage Then
                            If MyBuilding.Portiques(j1).zPiedsPoteauxFaitage(k) < zPiedsPo Then zPiedsPo = MyBuilding.Portiques(j1).zPiedsPoteauxFaitage(k)
                        End If
                    Next k
                End If
            Next j1
        Else
            ' For a single frame zPiedsPo ends as the minimum of its column feet and ridge column
            ' feet. Example: feet at 0, -0.5 and 0.2 with one ridge column at -0.8 give zPiedsPo =
            ' -0.8, which becomes the baseline for grid markers and width dimensions.
            zPiedsPo = zPiedsPoteaux(0)
            For iTrav = 0 To Poteaux.Count - 1
                If zPiedsPoteaux(iTrav) < zPiedsPo Then zPiedsPo = zPiedsPoteaux(iTrav)
            Next iTrav
            If nbPoteauxFaitage > 0 Then
                For k = 0 To Poteaux.Count - 2
                    If ElementEnTravee(k) = enu_ElementEnTravee.PoteauFaitage Then
                        If zPiedsPoteauxFaitage(k) < zPiedsPo Then zPiedsPo = zPiedsPoteauxFaitage(k)
                    End If
                Next k
            End If
        End If

        ' M.A.J. Version 1.3.0.4
        '-------------------------
        ' Recherche de la hauteur minimale des profilés
        '------------------------------------------------------
        j = -1
        ' j is seeded by the first column whatever its base; after that only columns whose base is
        ' not fixed (Encastre) and that are shallower lower it. Example: depths 0.3 fixed, 0.2
        ' pinned, 0.25 fixed give 0.3, then 0.2, and the fixed 0.25 is ignored.
        For iTrav = 0 To Poteaux.Count - 1
            If j = -1 OrElse (AssPiedsPoteaux(iTrav).Type <> enu_TypeAssemblage.Encastre AndAlso Poteaux(iTrav).Section.H < j) Then j = Poteaux(iTrav).Section.H
        Next iTrav
        For iTrav = 0 To Poutres.Count - 1
            ' Rafters follow the same rule using their rafter-to-column connection type: a rafter
            ' lowers j only when that connection is not fixed and its depth is smaller.
            If j = -1 OrElse (AssPoutrePoteau(iTrav).Type <> enu_TypeAssemblage.Encastre AndAlso Poutres(iTrav).Section.H < j) Then j = Poutres(iTrav).Section.H
        Next iTrav
        ' Ridge columns and floor beams count only in bays whose ElementEnTravee marks that
        ' element type, so a bay without one cannot lower j.
        For iTrav = 0 To Poteaux.Count - 2
            If j = -1 OrElse (ElementEnTravee(iTrav) = enu_ElementEnTravee.PoteauFaitage AndAlso PoteauxFaitage(iTrav).Section.H < j) Then j = PoteauxFaitage(iTrav).Section.H
            If j = -1 OrElse (ElementEnTravee(iTrav) = enu_ElementEnTravee.PoutrePlancher AndAlso PoutresPlancher(iTrav).Section.H < j) Then j = PoutresPlancher(iTrav).Section.H
        Next iTrav
        ' j is capped at hFa so the 3j/8 gaps never grow beyond a text height; if nothing set it,
        ' hFa is used. Example: smallest qualifying depth 0.2 and hFa 0.15 give j = 0.15 and gaps
        ' of 3 × 0.15 / 8 = 0.05625.
        If j > -1 Then
            j = Math.Min(j, hFa)
        Else
            j = hFa
        End If

        ' ===NOUVEAU===
        ' COTATION DES POTEAUX

        myPoP = New Pen(MyPenCotationInactive.Color)
        ' The dashed ground line runs along z = 0 from 6 hFa left of the origin to 3 hFa beyond
        ' the last column axis, so it reaches past the cladding and the left level symbol.
        myPoP.DashStyle = Drawing2D.DashStyle.Dash
        AddLigne(MyGr, myPoP, -6 * hFa, 0, YPoteau(Poteaux.Count - 1, MyBuilding) + 3 * hFa, 0, MyParAff)

        ' These three segments form a level triangle: a top edge from -5 hFa to -4 hFa at height
        ' hFa and two sides meeting at (-4.5 hFa, 0), its tip touching the ground line.
        AddLigne(MyGr, MyPenCotationInactive, -5 * hFa, hFa, -4 * hFa, hFa, MyParAff)
        AddLigne(MyGr, MyPenCotationInactive, -5 * hFa, hFa, -4.5 * hFa, 0, MyParAff)
        AddLigne(MyGr, MyPenCotationInactive, -4.5 * hFa, 0, -4 * hFa, hFa, MyParAff)

        ' Only the dashed pen built here is disposed; MyPenCotationInactive is shared with every
        ' other dimension drawn below and stays alive.
        myPoP.Dispose()

        ' Cladding is drawn only for the solid view and only when the building has a positive side
        ' cladding thickness EpLongpan.
        If lShowModeleEF = False Then
            If MyBuilding.EpLongpan > 0 Then
                If ElementsSelectionnes = Enu_ElementsSelectionnes.Bardages Then
                    ' Each cladding strip is EpLongpan wide against the outer face of an end
                    ' column and rises from 0 to HPoteaux - lAcrotere × HAcrotere; since a True
                    ' Boolean converts to -1 in Visual Basic arithmetic, the strip then reaches
                    ' HPoteaux + HAcrotere and covers the parapet.
                    AddRectanglePlein(MyGr, Brushes.Red, myPen, YPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2 - MyBuilding.EpLongpan, 0, YPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2, MyBuilding.HPoteaux - MyBuilding.lAcrotere * MyBuilding.HAcrotere, MyParAff, True, True)
                    AddRectanglePlein(MyGr, Brushes.Red, myPen, YPoteau(Poteaux.Count - 1, MyBuilding) + Poteaux(Poteaux.Count - 1).Section.H / 2, 0, YPoteau(Poteaux.Count - 1, MyBuilding) + Poteaux(Poteaux.Count - 1).Section.H / 2 + MyBuilding.EpLongpan, MyBuilding.HPoteaux - MyBuilding.lAcrotere * MyBuilding.HAcrotere, MyParAff, True, True)
                ElseIf FenetreActuelle = Enu_FenetreActuelle.Principale OrElse FenetreActuelle = Enu_FenetreActuelle.Generale OrElse FenetreActuelle = Enu_FenetreActuelle.Geometrie Then
                    AddRectanglePlein(MyGr, Brushes.LightGray, myPen, YPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2 - MyBuilding.EpLongpan, 0, YPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2, MyBuilding.HPoteaux - MyBuilding.lAcrotere * MyBuilding.HAcrotere, MyParAff, True, True)
                    AddRectanglePlein(MyGr, Brushes.LightGray, myPen, YPoteau(Poteaux.Count - 1, MyBuilding) + Poteaux(Poteaux.Count - 1).Section.H / 2, 0, YPoteau(Poteaux.Count - 1, MyBuilding) + Poteaux(Poteaux.Count - 1).Section.H / 2 + MyBuilding.EpLongpan, MyBuilding.HPoteaux - MyBuilding.lAcrotere * MyBuilding.HAcrotere, MyParAff, True, True)
                End If
                ' The cladding thickness is dimensioned once, horizontally across the right strip
                ' at its top level, in the main and general windows, or in the geometry window
                ' when cladding is selected.
                If lShowCotation Then
                    If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse FenetreActuelle = Enu_FenetreActuelle.Generale OrElse (FenetreActuelle = Enu_FenetreActuelle.Geometrie AndAlso ElementsSelectionnes = Enu_ElementsSelectionnes.Bardages) Then
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, YPoteau(Poteaux.Count - 1, MyBuilding) + Poteaux(Poteaux.Count - 1).Section.H / 2, YPoteau(Poteaux.Count - 1, MyBuilding) + Poteaux(Poteaux.Count - 1).Section.H / 2 + MyBuilding.EpLongpan, MyBuilding.HPoteaux - MyBuilding.lAcrotere * MyBuilding.HAcrotere, MyBuilding.HPoteaux - MyBuilding.lAcrotere * MyBuilding.HAcrotere, 1.5 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
                    End If
                End If
            End If
        End If

        ' Columns are numbered first, so element numbers 0 to nbTrav - 1 are the columns from left
        ' to right and l starts from -1 to make the first one 0.
        For iTrav = 0 To nbTrav - 1
            l += 1
            ' ------- Poteau
            ' --------------------
            hp = Poteaux(iTrav).Section.H
            ' ===NOUVEAU=== Traçage faux appui ZPiedPoteaux
            If FenetreActuelle = Enu_FenetreActuelle.Generale Then
                ' In the general view the drawn foot is the lowest foot of this column position
                ' across all frames; the search starts from frame 0, which is why j1 begins at 1.
                zPiedPo = MyBuilding.Portiques(0).zPiedsPoteaux(iTrav)
                For j1 = 1 To MyBuilding.nbPortiques - 1
                    If zPiedPo > MyBuilding.Portiques(j1).zPiedsPoteaux(iTrav) Then zPiedPo = MyBuilding.Portiques(j1).zPiedsPoteaux(iTrav)
                Next j1
            Else
                ' When connections are shown and the base is not fixed, the shaft starts 3j/8
                ' above the real foot, leaving a gap below it; a fixed base keeps the shaft down
                ' to the foot.
                If lShowConnexion = True AndAlso AssPiedsPoteaux(iTrav).Type <> enu_TypeAssemblage.Encastre Then
                    zPiedPo = zPiedsPoteaux(iTrav) + 3 * j / 8
                Else
                    zPiedPo = zPiedsPoteaux(iTrav)
                End If
            End If

            ' xDG and xDD are the left and right faces of the column, half its depth either side
            ' of the axis given by YPoteau.
            xDG = YPoteau(iTrav, MyBuilding) - hp / 2
            xDD = YPoteau(iTrav, MyBuilding) + hp / 2

            hautPo = MyBuilding.HPoteaux

            If lShowModeleEF = False Then
                ' A column turns red when all columns are selected, when it is the selected
                ' element, or when a selected bay touches it on either side. Example: selecting
                ' bay 1 highlights columns 1 and 2, because column 2 matches iTrav - 1 = 1.
                If ElementsSelectionnes = Enu_ElementsSelectionnes.Poteaux OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) _
                    OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso (iTraveeSelectionnee = iTrav OrElse (iTrav > 0 AndAlso iTraveeSelectionnee = iTrav - 1))) Then
                    AddRectanglePlein(MyGr, Brushes.Red, myPen, xDG, zPiedPo, xDD, hautPo, MyParAff, True, True)
                    ' ===COMPLEMENT=== Versiion 1.3.1.2
                    ' -----------------------------------------------------------------------------------------------------------------------------------------------
                    ' Cotation de l'encastrement du poteau
                    ' =====================================================================================================================
                    If lShowCotation AndAlso FenetreActuelle = Enu_FenetreActuelle.Principale Then
                        ' In the main window a highlighted column also gets a horizontal dimension
                        ' along z = 0 from x = 0 to its axis, placed 1.5 hFa below.
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, YPoteau(iTrav, MyBuilding), 0, 0, -1.5 * hFa, False, enu_DirectionCotation.Horizontal, True)
                    End If
                Else
                    AddRectanglePlein(MyGr, myBrush, myPen, xDG, zPiedPo, xDD, hautPo, MyParAff, True, True)
                End If
                ' Two lines at one eighth of the depth inside each face suggest the flanges of an
                ' I-section; the same H/8 convention is used for every member below.
                AddLigne(MyGr, xDG + Poteaux(iTrav).Section.H / 8, zPiedPo, xDG + Poteaux(iTrav).Section.H / 8, hautPo, MyParAff)
                AddLigne(MyGr, xDD - Poteaux(iTrav).Section.H / 8, zPiedPo, xDD - Poteaux(iTrav).Section.H / 8, hautPo, MyParAff)
            End If
            ' ===NOUVEAU=== Section
            If lShowSection = True AndAlso (FenetreActuelle = Enu_FenetreActuelle.Principale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l)) Then
                If iTrav = 0 Then
                    ' The first column's label is pushed out by the cladding thickness so it falls
                    ' outside the cladding strip.
                    AddTexte(MyGr, Brushes.Black, Poteaux(iTrav).Section.Etiquette, MyFontCotation, xDG - MyBuilding.EpLongpan, (zPiedPo + hautPo) / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Bottom, False, myPen)
                ElseIf ElementEnTravee(iTrav - 1) = enu_ElementEnTravee.PoutrePlancher Then
                    al1 = PoutresPlancher(iTrav - 1).Position - PoutresPlancher(iTrav - 1).Section.H
                    If Jarrets(2 * iTrav - 1).lJarret = True Then
                        ' Poutres(2 × iTrav - 1) and Jarrets(2 × iTrav - 1) are the right rafter
                        ' of the bay on the left, the one landing on this column. Example:
                        ' HPoteaux 6, beam top 3, depth 0.4, no haunch, rafter 0.5 at 0.1 rad give
                        ' al1 = 2.6 and al2 = 6 - 0.5025 - 3 = 2.4975, so the label sits at 1.3.
                        al2 = MyBuilding.HPoteaux - Jarrets(2 * iTrav - 1).Dh - PoutresPlancher(iTrav - 1).Position
                    Else
                        ' Without a haunch the rafter's vertical depth H/cos(angle) is taken;
                        ' cosine is even, so negating the angle gives the same value.
                        al2 = MyBuilding.HPoteaux - Poutres(2 * iTrav - 1).Section.H / Cos(-Poutres(2 * iTrav - 1).Angle) - PoutresPlancher(iTrav - 1).Position
                    End If
                    If al1 > al2 Then
                        AddTexte(MyGr, Brushes.Black, Poteaux(iTrav).Section.Etiquette, MyFontCotation, xDG, al1 / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Bottom, False, myPen)
                    Else
                        AddTexte(MyGr, Brushes.Black, Poteaux(iTrav).Section.Etiquette, MyFontCotation, xDG, (al2 / 2 + PoutresPlancher(iTrav - 1).Position), -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Bottom, False, myPen)
                    End If
                Else
                    AddTexte(MyGr, Brushes.Black, Poteaux(iTrav).Section.Etiquette, MyFontCotation, xDG, (zPiedPo + hautPo) / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Bottom, False, myPen)
                End If
            End If
            ' ===NOUVEAU=== Nuance
            If lShowNuance = True AndAlso (FenetreActuelle = Enu_FenetreActuelle.Principale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l)) Then
                ' A grade from the steel list is shown by its name; a user-defined steel is shown
                ' as its imposed yield strength, for example "fy = 355 MPa".
                If Poteaux(iTrav).Section.AcierNew.lUser = False Then
                    NuaLigne = Poteaux(iTrav).Section.AcierNew.Nuance
                Else
                    NuaLigne = "fy = " & Poteaux(iTrav).Section.AcierNew.FyImpose & " MPa"
                End If
                ' Grade labels sit against the right face; for the last column the cladding
                ' thickness is added so the text clears the right cladding strip.
                If iTrav = nbTrav - 1 Then
                    AddTexte(MyGr, Brushes.Black, NuaLigne, MyFontCotation, YPoteau(iTrav, MyBuilding) + Poteaux(iTrav).Section.H / 2 + MyBuilding.EpLongpan + i, (zPiedPo + hautPo) / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top, False, myPen)
                ElseIf ElementEnTravee(iTrav) = enu_ElementEnTravee.PoutrePlancher Then
                    al1 = PoutresPlancher(iTrav).Position - PoutresPlancher(iTrav).Section.H
                    If Jarrets(2 * iTrav).lJarret = True Then
                        al2 = MyBuilding.HPoteaux - Jarrets(2 * iTrav).Dh - PoutresPlancher(iTrav).Position
                    Else
                        al2 = MyBuilding.HPoteaux - Poutres(2 * iTrav).Section.H / Cos(Poutres(2 * iTrav).Angle) - PoutresPlancher(iTrav).Position
                    End If
                    If al1 > al2 Then
                        AddTexte(MyGr, Brushes.Black, NuaLigne, MyFontCotation, YPoteau(iTrav, MyBuilding) + Poteaux(iTrav).Section.H / 2 + i, al1 / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top, False, myPen)
                    Else
                        AddTexte(MyGr, Brushes.Black, NuaLigne, MyFontCotation, YPoteau(iTrav, MyBuilding) + Poteaux(iTrav).Section.H / 2 + i, (al2 / 2 + PoutresPlancher(iTrav).Position), -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top, False, myPen)
                    End If
                Else
                    AddTexte(MyGr, Brushes.Black, NuaLigne, MyFontCotation, YPoteau(iTrav, MyBuilding) + Poteaux(iTrav).Section.H / 2 + i, (zPiedPo + hautPo) / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top, False, myPen)
                End If
            End If
            ' Supports are labelled S1, S2 … in column order, placed 2i below the foot or below
            ' ground level, whichever is lower.
            If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                strETbl = "S" & CStr(iTrav + 1)
                AddTexte(MyGr, Brushes.Black, strETbl, MyFontCotation, YPoteau(iTrav, MyBuilding), Math.Min(0, zPiedsPoteaux(iTrav)) - 2 * i, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top)
            End If

            ' Repères des files de poteaux
            If lShowModeleEF = False Then
                If lShowCotation Then
                    ' Grid markers are numbered circles placed 4 hFa below the lowest foot; the
                    ' end ones sit at 0 and at the building width, the inner ones on the column
                    ' axes. The hFa/2 offsets put the circle of size hFa around the number drawn
                    ' at the same point.
                    Select Case iTrav
                        Case 0
                            AddCircle(MyGr, MyPenCotationInactive, -hFa / 2, zPiedsPo - 4 * hFa + hFa / 2, hFa, MyParAff)
                            AddTexte(MyGr, MyPenBrushCotationInactive, CStr(iTrav + 1), MyFontCotation, 0, zPiedsPo - 4 * hFa, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Middle)
                        Case nbTrav - 1
                            AddCircle(MyGr, MyPenCotationInactive, MyBuilding.Largeur - hFa / 2, zPiedsPo - 4 * hFa + hFa / 2, hFa, MyParAff)
                            AddTexte(MyGr, MyPenBrushCotationInactive, CStr(iTrav + 1), MyFontCotation, MyBuilding.Largeur, zPiedsPo - 4 * hFa, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Middle)
                        Case Else
                            AddCircle(MyGr, MyPenCotationInactive, YPoteau(iTrav, MyBuilding) - hFa / 2, zPiedsPo - 4 * hFa + hFa / 2, hFa, MyParAff)
                            AddTexte(MyGr, MyPenBrushCotationInactive, CStr(iTrav + 1), MyFontCotation, YPoteau(iTrav, MyBuilding), zPiedsPo - 4 * hFa, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Middle)
                    End Select
                End If
            End If

            ' Foot levels are dimensioned only when they differ from zero by more than
            ' Constants.ZERO; a level below ground is dimensioned from the foot up to 0 and its
            ' text shows the absolute value, so it never reads negative.
            If lShowModeleEF = False Then
                If lShowCotation OrElse FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                    ' The general view dimensions the common lowest foot zPiedPo; other windows
                    ' use the frame's own zPiedsPoteaux, not the value raised for connections. The
                    ' first column is dimensioned outside the left cladding, the last outside the
                    ' right one on the opposite side, inner columns on their left face.
                    If FenetreActuelle = Enu_FenetreActuelle.Generale Then
                        If iTrav = 0 Then
                            If zPiedPo > Constants.ZERO Then
                                AddCotation(GetStringWithUnit(zPiedPo, enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDG - MyBuilding.EpLongpan, xDG - MyBuilding.EpLongpan, 0, zPiedPo, 1 * hFa, False, enu_DirectionCotation.Vertical, True)
                            ElseIf zPiedPo < -Constants.ZERO Then
                                AddCotation(GetStringWithUnit(-zPiedPo, enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDG - MyBuilding.EpLongpan, xDG - MyBuilding.EpLongpan, zPiedPo, 0, 1 * hFa, False, enu_DirectionCotation.Vertical, True)
                            End If
                        ElseIf iTrav < Poteaux.Count - 1 Then
                            If zPiedPo > Constants.ZERO Then
                                AddCotation(GetStringWithUnit(zPiedPo, enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDG, xDG, 0, zPiedPo, 1 * hFa, False, enu_DirectionCotation.Vertical, True)
                            ElseIf zPiedPo < -Constants.ZERO Then
                                AddCotation(GetStringWithUnit(-zPiedPo, enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDG, xDG, zPiedPo, 0, 1 * hFa, False, enu_DirectionCotation.Vertical, True)
                            End If
                        Else
                            If zPiedPo > Constants.ZERO Then
                                AddCotation(GetStringWithUnit(zPiedPo, enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDD + MyBuilding.EpLongpan, xDD + MyBuilding.EpLongpan, 0, zPiedPo, -1.5 * hFa, False, enu_DirectionCotation.Vertical, True)
                            ElseIf zPiedPo < -Constants.ZERO Then
                                AddCotation(GetStringWithUnit(-zPiedPo, enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDD + MyBuilding.EpLongpan, xDD + MyBuilding.EpLongpan, zPiedPo, 0, -1.5 * hFa, False, enu_DirectionCotation.Vertical, True)
                            End If
                        End If
                    Else
                        If iTrav = 0 Then
                            If zPiedsPoteaux(iTrav) > Constants.ZERO Then
                                AddCotation(GetStringWithUnit(zPiedsPoteaux(iTrav), enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDG - MyBuilding.EpLongpan, xDG - MyBuilding.EpLongpan, 0, zPiedsPoteaux(iTrav), 1 * hFa, False, enu_DirectionCotation.Vertical, True)
                            ElseIf zPiedsPoteaux(iTrav) < -Constants.ZERO Then
                                AddCotation(GetStringWithUnit(-zPiedsPoteaux(iTrav), enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDG - MyBuilding.EpLongpan, xDG - MyBuilding.EpLongpan, zPiedsPoteaux(iTrav), 0, 1 * hFa, False, enu_DirectionCotation.Vertical, True)
                            End If
                        ElseIf iTrav < Poteaux.Count - 1 Then
                            If zPiedsPoteaux(iTrav) > Constants.ZERO Then
                                AddCotation(GetStringWithUnit(zPiedsPoteaux(iTrav), enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDG, xDG, 0, zPiedsPoteaux(iTrav), 1 * hFa, False, enu_DirectionCotation.Vertical, True)
                            ElseIf zPiedsPoteaux(iTrav) < -Constants.ZERO Then
                                AddCotation(GetStringWithUnit(-zPiedsPoteaux(iTrav), enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDG, xDG, zPiedsPoteaux(iTrav), 0, 1 * hFa, False, enu_DirectionCotation.Vertical, True)
                            End If
                        Else
                            If zPiedsPoteaux(iTrav) > Constants.ZERO Then
                                AddCotation(GetStringWithUnit(zPiedsPoteaux(iTrav), enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDD + MyBuilding.EpLongpan, xDD + MyBuilding.EpLongpan, 0, zPiedsPoteaux(iTrav), -1.5 * hFa, False, enu_DirectionCotation.Vertical, True)
                            ElseIf zPiedsPoteaux(iTrav) < -Constants.ZERO Then
                                AddCotation(GetStringWithUnit(-zPiedsPoteaux(iTrav), enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDD + MyBuilding.EpLongpan, xDD + MyBuilding.EpLongpan, zPiedsPoteaux(iTrav), 0, -1.5 * hFa, False, enu_DirectionCotation.Vertical, True)
                            End If
                        End If
                    End If
                End If
            End If
        Next iTrav

        ' One pass per bay draws the left rafter, index 2 × iTrav, then the right rafter, index 2
        ' × iTrav + 1; eaves haunches follow the same indexing in Jarrets while JarretsFaitage
        ' holds one ridge haunch per bay, shared by both rafters. Rafters take element numbers
        ' after all columns.
        For iTrav = 0 To iLon - 1
            l += 1
            ' --------- Base des poutres
            ' ----------------------
            xp1 = YPoteau(iTrav, MyBuilding) + Poteaux(iTrav).Section.H / 2
            ' pFaitage is the ridge position as a fraction of the bay between column axes.
            ' Example: axes at 0 and 10 with pFaitage 0.5 put the ridge at 5; the left rafter's
            ' top runs from the column face xp1 at HPoteaux to (xp2, HFaitage).
            xp2 = YPoteau(iTrav, MyBuilding) + pFaitage(iTrav) * (YPoteau(iTrav + 1, MyBuilding) - YPoteau(iTrav, MyBuilding))

            ' --------- Faîtage et construction des arbalétriers
            ' ------------------------------------------------------
            ' Extrémités de la semelle inférieure
            x2 = xp2
            ' The underside corners share the x of the top corners, so each rafter end is cut
            ' vertically, at the column face and on the ridge line.
            x1 = xp1
            ' Tête du poteau et faîtage
            Haigu1 = MyBuilding.HPoteaux
            hsol1 = HFaitage(iTrav)

            ' This holds when the left rafter is horizontally longer than the right one: Hr/2 -
            ' Hl/2 > (1 - 2p)L rearranges to pL - Hl/2 > (1 - p)L - Hr/2. Example: L 10, p 0.6,
            ' both depths 0.4 give 5.8 against 3.8, so the left rafter's ridge height is
            ' corrected.
            If IsGreater(Poteaux(iTrav + 1).Section.H / 2 - Poteaux(iTrav).Section.H / 2, (1 - 2 * pFaitage(iTrav)) * (YPoteau(iTrav + 1, MyBuilding) - YPoteau(iTrav, MyBuilding))) Then
                ' al here is the slope of the right rafter; its denominator, (p - 1)L + Hr/2, is
                ' minus the right rafter's horizontal length, and hsol2 is the right rafter's
                ' mid-depth point on the ridge line.
                al = Atan((HFaitage(iTrav) - MyBuilding.HPoteaux) / ((pFaitage(iTrav) - 1) * (YPoteau(iTrav + 1, MyBuilding) - YPoteau(iTrav, MyBuilding)) + Poteaux(iTrav + 1).Section.H / 2))
                hsol2 = hsol1 - Poutres(2 * iTrav + 1).Section.H / Cos(al) / 2
                hp = Poutres(2 * iTrav).Section.H
                ' Calcul de la position réelle de l'apex de la clé
                a = (Haigu1 - hsol2) ^ 2 + (xp1 - xp2) ^ 2
                c = (hp / 2) ^ 2 * (Haigu1 - hsol2)
                d = (hp / 2) ^ 2 * ((hp / 2) ^ 2 - (xp1 - xp2) ^ 2)
                ii = c ^ 2 - a * d
                zs = (c + ii ^ 0.5) / a + hsol2

                ' The negative square root takes the tangent point on the left of the circle, the
                ' side facing this rafter; the line from the column head through (xs, zs),
                ' extended to xp2, gives the corrected ridge height hsol1.
                xs = -((hp / 2) ^ 2 - (zs - hsol2) ^ 2) ^ 0.5 + xp2
                ' Correction de la hauteur du faîtage pour avoir la bonne pente
                hsol1 = (zs - Haigu1) / (xs - xp1) * (xp2 - xp1) + Haigu1
            End If

            ' The slope is taken after any correction, so everything below follows the adjusted
            ' ridge height; al is positive when the ridge is above the eaves.
            al = Atan((hsol1 - Haigu1) / (xp2 - xp1))

            ' Coordonnées de la semelle inférieure de l'arbalétrier
            z2 = hsol1 - Poutres(2 * iTrav).Section.H / Cos(al)
            ' The underside sits one vertical depth H/cos(al) below the top edge. Example: depth
            ' 0.5 at 0.1 rad gives 0.5025.
            z1 = Haigu1 - Poutres(2 * iTrav).Section.H / Cos(al)
            ' The haunch end point lies on the underside at a distance Lh plus a slope-dependent
            ' term Sin(al)·H/cos(al)/2 from the column face, projected by Cos and Sin; Sign(x2 -
            ' x1) is +1 here, so it runs towards the ridge. Its column-side bottom is Dh below the
            ' column head.
            If Jarrets(2 * iTrav).lJarret Then
                xJ = x1 + Sign(x2 - x1) * (Sin(al) * (Haigu1 - z1) / 2 + Jarrets(2 * iTrav).Lh) * Cos(al)
                zJ = z1 + (Sin(al) * (Haigu1 - z1) / 2 + Jarrets(2 * iTrav).Lh) * Sin(al)
                xJ0 = x1
                zJ0 = Haigu1 - Jarrets(2 * iTrav).Dh
            End If

            ' The ridge haunch mirrors this, running back from the ridge line towards the column,
            ' with its bottom Dh below the ridge top; both use the same vertical depth since
            ' Haigu1 - z1 equals hsol1 - z2.
            If JarretsFaitage(iTrav).lJarret Then
                xF = x2 - Sign(x2 - x1) * (JarretsFaitage(iTrav).Lh - Sin(al) * (hsol1 - z2) / 2) * Cos(al)
                zF = z2 - (JarretsFaitage(iTrav).Lh - Sin(al) * (Haigu1 - z1) / 2) * Sin(al)
                xF0 = x2
                zF0 = hsol1 - JarretsFaitage(iTrav).Dh
            End If

            ' One of four shapes is drawn depending on which haunches exist, in red when this bay
            ' or this rafter is the selection and in the beam colour otherwise.
            If lShowModeleEF = False Then
                If Jarrets(2 * iTrav).lJarret AndAlso JarretsFaitage(iTrav).lJarret Then
                    If (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddArbaletrierAvec2Jarrets(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, Jarrets(2 * iTrav).Dh, Jarrets(2 * iTrav).Lh, JarretsFaitage(iTrav).Dh, JarretsFaitage(iTrav).Lh, MyParAff)
                    Else
                        AddArbaletrierAvec2Jarrets(MyGr, myBrushPoutre, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, Jarrets(2 * iTrav).Dh, Jarrets(2 * iTrav).Lh, JarretsFaitage(iTrav).Dh, JarretsFaitage(iTrav).Lh, MyParAff)
                    End If
                ElseIf Jarrets(2 * iTrav).lJarret Then
                    If (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddArbaletrierAvecJarret(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, Jarrets(2 * iTrav).Dh, Jarrets(2 * iTrav).Lh, MyParAff)
                    Else
                        AddArbaletrierAvecJarret(MyGr, myBrushPoutre, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, Jarrets(2 * iTrav).Dh, Jarrets(2 * iTrav).Lh, MyParAff)
                    End If
                ElseIf JarretsFaitage(iTrav).lJarret Then
                    If (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddArbaletrierAvecJarretApex(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, JarretsFaitage(iTrav).Dh, JarretsFaitage(iTrav).Lh, MyParAff)
                    Else
                        AddArbaletrierAvecJarretApex(MyGr, myBrushPoutre, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, JarretsFaitage(iTrav).Dh, JarretsFaitage(iTrav).Lh, MyParAff)
                    End If
                Else
                    If (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddQuadrilaterePlein(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, MyParAff, True)
                    Else
                        AddQuadrilaterePlein(MyGr, myBrushPoutre, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, MyParAff, True)
                    End If
                    ' Only the plain case adds its lower flange line here; haunched rafters get
                    ' theirs from the block further down, which depends on the haunch type.
                    AddLigne(MyGr, x2, z2 + Poutres(2 * iTrav).Section.H / 8, x1, z1 + Poutres(2 * iTrav).Section.H / 8, MyParAff)
                End If
                ' When the left haunch of the selected bay is the current haunch, it is repainted
                ' red. bet is the sine of the underside slope, so Lh·sqrt(1 - bet²) and Lh·bet are
                ' the horizontal and vertical reach of the haunch length along the rafter.
                If Jarrets(2 * iTrav).lJarret AndAlso Jarret = Enu_Jarrets.Gauche AndAlso iTraveeSelectionnee = iTrav Then
                    AddJarretPlein(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, Jarrets(2 * iTrav).Dh, Jarrets(2 * iTrav).Lh, MyParAff, True, (Jarrets(2 * iTrav).TypeJarret = enu_TypeJarret.SansSemelleFilante))
                    If lShowCotation Then
                        bet = (z2 - z1) / Sqrt((x2 - x1) ^ 2 + (z2 - z1) ^ 2)
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, (xp1 + x1) / 2, (xp1 + x1) / 2 + Jarrets(2 * iTrav).Lh * Sqrt(1 - bet ^ 2), (Haigu1 + z1) / 2, (Haigu1 + z1) / 2 + Jarrets(2 * iTrav).Lh * bet, _
                                      -Poutres(2 * iTrav).Section.H / 2 - hFa, lEntoure, enu_DirectionCotation.Oblique, True)
                        ' The second dimension measures the haunch depth vertically from the
                        ' column head down to (xJ0, zJ0), offset beyond the haunch length so it
                        ' does not overlap the haunch.
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp1, xJ0, Haigu1, zJ0, -hFa - Jarrets(2 * iTrav).Lh * Sqrt(1 - bet ^ 2), lEntoure, enu_DirectionCotation.Vertical, False)
                    End If
                End If
                ' For the selected ridge haunch the length is laid back from the ridge end with
                ' the same sine gam, and its depth is dimensioned on the ridge line.
                If JarretsFaitage(iTrav).lJarret AndAlso Jarret = Enu_Jarrets.Faitage AndAlso iTraveeSelectionnee = iTrav Then
                    AddJarretApex(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, JarretsFaitage(iTrav).Dh, JarretsFaitage(iTrav).Lh, MyParAff, True, (JarretsFaitage(iTrav).TypeJarret = enu_TypeJarret.SansSemelleFilante))
                    If lShowCotation Then
                        gam = (z2 - z1) / Sqrt((x2 - x1) ^ 2 + (z2 - z1) ^ 2)
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, (xp2 + x2) / 2 - JarretsFaitage(iTrav).Lh * Sqrt(1 - gam ^ 2), (xp2 + x2) / 2, (hsol1 + z2) / 2 - JarretsFaitage(iTrav).Lh * gam, (hsol1 + z2) / 2, _
                                      -Poutres(2 * iTrav).Section.H / 2 - hFa, lEntoure, enu_DirectionCotation.Oblique, True)
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp2, xF0, hsol1, zF0, hFa + JarretsFaitage(iTrav).Lh * Sqrt(1 - gam ^ 2), lEntoure, enu_DirectionCotation.Vertical, False)

                    End If
                End If
                ' ----- Traçage des bordures infèrieures des arbalétriers et de leur jarret éventuel
                If Jarrets(2 * iTrav).lJarret Then
                    ' With a continuous flange the rafter's lower flange line runs the full
                    ' length, or stops at the ridge haunch end xF when that haunch has no
                    ' continuous flange. The haunch gets its own flange line, and the rafter
                    ' underside through the haunch zone is drawn from (x1, z1) to (xJ, zJ).
                    If Jarrets(2 * iTrav).TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
                        If JarretsFaitage(iTrav).lJarret = False OrElse JarretsFaitage(iTrav).TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
                            AddLigne(MyGr, x1, z1 + Poutres(2 * iTrav).Section.H / 8, x2, z2 + Poutres(2 * iTrav).Section.H / 8, MyParAff)
                        Else
                            AddLigne(MyGr, x1, z1 + Poutres(2 * iTrav).Section.H / 8, xF, zF + Poutres(2 * iTrav).Section.H / 8, MyParAff)
                        End If
                        ' alInf is the slope of the haunch bottom; dividing H/8 by its cosine
                        ' gives the vertical shift that keeps the offset line H/8 away from that
                        ' bottom, and the flange line is cut where it meets the rafter underside.
                        alInf = Atan((zJ0 - zJ) / (xJ0 - xJ))
                        xInt = Intersection2lines(xJ0, zJ0 + Poutres(2 * iTrav).Section.H / 8 / Cos(alInf), xJ, zJ + Poutres(2 * iTrav).Section.H / 8 / Cos(alInf), x1, z1, x2, z2).X
                        hsol2 = Intersection2lines(xJ0, zJ0 + Poutres(2 * iTrav).Section.H / 8 / Cos(alInf), xJ, zJ + Poutres(2 * iTrav).Section.H / 8 / Cos(alInf), x1, z1, x2, z2).Y
                        AddLigne(MyGr, xJ0, zJ0 + Poutres(2 * iTrav).Section.H / 8, xInt, hsol2, MyParAff)
                        AddLigne(MyGr, x1, z1, xJ, zJ, MyParAff)
                    Else
                        ' Without a continuous flange the rafter's lower flange line begins at the
                        ' haunch end xJ, and a separate line follows the haunch bottom back to the
                        ' column.
                        If JarretsFaitage(iTrav).lJarret = False OrElse JarretsFaitage(iTrav).TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
                            AddLigne(MyGr, xJ, zJ + Poutres(2 * iTrav).Section.H / 8, x2, z2 + Poutres(2 * iTrav).Section.H / 8, MyParAff)
                        Else
                            AddLigne(MyGr, xJ, zJ + Poutres(2 * iTrav).Section.H / 8, xF, zF + Poutres(2 * iTrav).Section.H / 8, MyParAff)
                        End If
                        AddLigne(MyGr, xJ, zJ + Poutres(2 * iTrav).Section.H / 8, xJ0, zJ0 + Poutres(2 * iTrav).Section.H / 8, MyParAff)
                    End If
                End If
                ' The ridge haunch uses the same two schemes seen from the ridge end; if there is
                ' no eaves haunch, its flange line to the column end is drawn here.
                If JarretsFaitage(iTrav).lJarret Then
                    If JarretsFaitage(iTrav).TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
                        If Jarrets(2 * iTrav).lJarret = False Then AddLigne(MyGr, x2, z2 + Poutres(2 * iTrav).Section.H / 8, x1, z1 + Poutres(2 * iTrav).Section.H / 8, MyParAff)
                        alInf = Atan((zF0 - zF) / (xF0 - xF))
                        xInt = Intersection2lines(xF0, zF0 + Poutres(2 * iTrav).Section.H / 8 / Cos(alInf), xF, zF + Poutres(2 * iTrav).Section.H / 8 / Cos(alInf), x1, z1, x2, z2).X
                        hsol2 = Intersection2lines(xF0, zF0 + Poutres(2 * iTrav).Section.H / 8 / Cos(alInf), xF, zF + Poutres(2 * iTrav).Section.H / 8 / Cos(alInf), x1, z1, x2, z2).Y
                        AddLigne(MyGr, xF0, zF0 + Poutres(2 * iTrav).Section.H / 8, xInt, hsol2, MyParAff)
                        AddLigne(MyGr, x2, z2, xF, zF, MyParAff)
                    Else
                        If Jarrets(2 * iTrav).lJarret = False Then AddLigne(MyGr, xF, zF + Poutres(2 * iTrav).Section.H / 8, x1, z1 + Poutres(2 * iTrav).Section.H / 8, MyParAff)
                        AddLigne(MyGr, xF, zF + Poutres(2 * iTrav).Section.H / 8, xF0, zF0 + Poutres(2 * iTrav).Section.H / 8, MyParAff)
                    End If
                End If
                ' ***********************************************
                ' Correction du tracé
                ' Il manquait un élément de bordure
                ' *****************************************************************************
                AddLigne(MyGr, xp1, Haigu1 - Poutres(2 * iTrav).Section.H / 8, xp2, hsol1 - Poutres(2 * iTrav).Section.H / 8, MyParAff)
                ' The ridge is located by a horizontal dimension from xp2 to AxePosition(iTrav) at
                ' the ridge and eaves levels, raised 6 hFa when loads are shown and 2 hFa
                ' otherwise. With parapets on the first bay the offset is at least HAcrotere so
                ' the line clears the parapet.
                If lShowCotation Then
                    If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse FenetreActuelle = Enu_FenetreActuelle.Generale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) Then
                        If lShowLoads Then
                            If MyBuilding.lAcrotere AndAlso iTrav = 0 Then
                                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp2, CDbl(AxePosition(iTrav)), hsol1, Haigu1, Math.Max(6 * hFa, MyBuilding.HAcrotere), lEntoure, enu_DirectionCotation.Horizontal, True)
                            Else
                                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp2, CDbl(AxePosition(iTrav)), hsol1, Haigu1, 6 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
                            End If
                        Else
                            If MyBuilding.lAcrotere AndAlso iTrav = 0 Then
                                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp2, CDbl(AxePosition(iTrav)), hsol1, Haigu1, Math.Max(2 * hFa, MyBuilding.HAcrotere), lEntoure, enu_DirectionCotation.Horizontal, True)
                            Else
                                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp2, CDbl(AxePosition(iTrav)), hsol1, Haigu1, 2 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
                            End If
                        End If
                    ElseIf ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l AndAlso FenetreActuelle <> Enu_FenetreActuelle.Charges Then
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp1, xp2, Haigu1, hsol1, -1.5 * hFa, False, enu_DirectionCotation.Oblique, True)
                    End If
                End If
            End If
            ' Text is rotated by -al in degrees so it follows the rafter top; the negative sign
            ' matches the helper's rotation direction, as the right rafter uses +al.
            If lShowSection = True AndAlso (FenetreActuelle = Enu_FenetreActuelle.Principale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l)) Then
                AddTexte(MyGr, Brushes.Black, Poutres(2 * iTrav).Section.Etiquette, MyFontCotation, (xp1 + xp2) / 2, (Haigu1 + hsol1) / 2, -al * 180 / PI, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Bottom, False, myPen)
            End If
            If lShowNuance = True AndAlso (FenetreActuelle = Enu_FenetreActuelle.Principale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l)) Then
                If Poutres(2 * iTrav).Section.AcierNew.lUser = False Then
                    NuaLigne = Poutres(2 * iTrav).Section.AcierNew.Nuance
                Else
                    NuaLigne = "fy = " & Poutres(2 * iTrav).Section.AcierNew.FyImpose & " MPa"
                End If
                ' The grade label is centred below the underside: the midpoint of the top edge is
                ' shifted down by the vertical depth and the gap i, each taken along the slope
                ' through 1/cos(al).
                AddTexte(MyGr, Brushes.Black, NuaLigne, MyFontCotation, (xp1 + xp2 + 2 * i / Cos(al)) / 2, (Haigu1 + hsol1 - 2 * Poutres(2 * iTrav).Section.H / Cos(al) - 2 * i / Cos(al)) / 2, -al * 180 / PI, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top, False, myPen)
            End If
            ' Each bay owns three connection numbers: C(3k+1) at the left rafter's column end,
            ' C(3k+2) at the ridge and C(3k+3) at the right rafter's column end. Example: bay 1
            ' gives C4, C5, C6.
            If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                strETbl = "C" & CStr(3 * iTrav + 1)
                AddTexte(MyGr, Brushes.Black, strETbl, MyFontCotation, xp1 + i, (Haigu1 + z2) / 2 + i, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Left, VerticalAlignement.Bottom)
                strETbl = "C" & CStr(3 * iTrav + 2)
                AddTexte(MyGr, Brushes.Black, strETbl, MyFontCotation, xp2, hsol1 + i, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Right, VerticalAlignement.Bottom)
            End If

            ' The right rafter takes the next element number, so in each bay the left rafter's
            ' number is followed directly by the right one's.
            l += 1

            ' ==NOUVEAU === Arbalétriers Droits ===============================================================================================================================================================
            ' --------- Base des poutres
            ' ----------------------
            xp1 = YPoteau(iTrav + 1, MyBuilding) - Poteaux(iTrav + 1).Section.H / 2
            ' xp1 is now the left face of the right column, so the right rafter's top runs from
            ' that face at HPoteaux back to the ridge point.
            xp2 = YPoteau(iTrav, MyBuilding) + pFaitage(iTrav) * (YPoteau(iTrav + 1, MyBuilding) - YPoteau(iTrav, MyBuilding))

            ' --------- Faîtage et construction des arbalétriers
            ' ------------------------------------------------------
            ' Extrémités de la semelle inférieure
            x2 = xp2
            x1 = xp1
            ' Tête du poteau et faîtage
            Haigu1 = MyBuilding.HPoteaux
            hsol1 = HFaitage(iTrav)

            ' The mirrored test holds when the right rafter is horizontally longer; only the
            ' longer side of a bay is ever corrected, and when neither test holds both keep
            ' HFaitage.
            If IsSmaller(Poteaux(iTrav + 1).Section.H / 2 - Poteaux(iTrav).Section.H / 2, (1 - 2 * pFaitage(iTrav)) * (YPoteau(iTrav + 1, MyBuilding) - YPoteau(iTrav, MyBuilding))) Then
                ' Here al is the left rafter's slope, its denominator being pL - Hl/2, and hsol2
                ' is the left rafter's mid-depth point on the ridge line; hp is now the right
                ' rafter's depth.
                al = Atan((HFaitage(iTrav) - MyBuilding.HPoteaux) / (pFaitage(iTrav) * (YPoteau(iTrav + 1, MyBuilding) - YPoteau(iTrav, MyBuilding)) - Poteaux(iTrav).Section.H / 2))
                hsol2 = hsol1 - Poutres(2 * iTrav).Section.H / Cos(al) / 2
                hp = Poutres(2 * iTrav + 1).Section.H
                a = (Haigu1 - hsol2) ^ 2 + (xp1 - xp2) ^ 2
                c = (hp / 2) ^ 2 * (Haigu1 - hsol2)
                d = (hp / 2) ^ 2 * ((hp / 2) ^ 2 - (xp1 - xp2) ^ 2)
                ii = c ^ 2 - a * d
                zs = (c + ii ^ 0.5) / a + hsol2

                ' The positive square root picks the tangent point on the right of the circle, the
                ' side facing the right rafter.
                xs = ((hp / 2) ^ 2 - (zs - hsol2) ^ 2) ^ 0.5 + xp2
                hsol1 = (zs - Haigu1) / (xs - xp1) * (xp2 - xp1) + Haigu1
            End If
            ' The slope is measured leftwards, so al is positive when the ridge is higher. Sign(x2
            ' - x1) is now -1, which makes the haunch lengths below run from the right column
            ' towards the ridge.
            al = Atan((hsol1 - Haigu1) / (xp1 - xp2))
            z2 = hsol1 - Poutres(2 * iTrav + 1).Section.H / Cos(al)
            z1 = Haigu1 - Poutres(2 * iTrav + 1).Section.H / Cos(al)
            If Jarrets(2 * iTrav + 1).lJarret Then
                xJ = x1 + Sign(x2 - x1) * (Sin(al) * (Haigu1 - z1) / 2 + Jarrets(2 * iTrav + 1).Lh) * Cos(al)
                zJ = z1 + (Sin(al) * (Haigu1 - z1) / 2 + Jarrets(2 * iTrav + 1).Lh) * Sin(al)
                xJ0 = x1
                zJ0 = Haigu1 - Jarrets(2 * iTrav + 1).Dh
            End If
            If JarretsFaitage(iTrav).lJarret Then
                xF = x2 - Sign(x2 - x1) * (JarretsFaitage(iTrav).Lh - Sin(al) * (hsol1 - z2) / 2) * Cos(al)
                zF = z2 - (JarretsFaitage(iTrav).Lh - Sin(al) * (Haigu1 - z1) / 2) * Sin(al)
                xF0 = x2
                zF0 = hsol1 - JarretsFaitage(iTrav).Dh
            End If

            If lShowModeleEF = False Then
                If Jarrets(2 * iTrav + 1).lJarret AndAlso JarretsFaitage(iTrav).lJarret Then
                    If (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddArbaletrierAvec2Jarrets(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, Jarrets(2 * iTrav + 1).Dh, Jarrets(2 * iTrav + 1).Lh, JarretsFaitage(iTrav).Dh, JarretsFaitage(iTrav).Lh, MyParAff)
                    Else
                        AddArbaletrierAvec2Jarrets(MyGr, myBrushPoutre, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, Jarrets(2 * iTrav + 1).Dh, Jarrets(2 * iTrav + 1).Lh, JarretsFaitage(iTrav).Dh, JarretsFaitage(iTrav).Lh, MyParAff)
                    End If
                ElseIf Jarrets(2 * iTrav + 1).lJarret Then
                    If (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddArbaletrierAvecJarret(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, Jarrets(2 * iTrav + 1).Dh, Jarrets(2 * iTrav + 1).Lh, MyParAff)
                    Else
                        AddArbaletrierAvecJarret(MyGr, myBrushPoutre, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, Jarrets(2 * iTrav + 1).Dh, Jarrets(2 * iTrav + 1).Lh, MyParAff)
                    End If
                ElseIf JarretsFaitage(iTrav).lJarret Then
                    If (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddArbaletrierAvecJarretApex(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, JarretsFaitage(iTrav).Dh, JarretsFaitage(iTrav).Lh, MyParAff)
                    Else
                        AddArbaletrierAvecJarretApex(MyGr, myBrushPoutre, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, JarretsFaitage(iTrav).Dh, JarretsFaitage(iTrav).Lh, MyParAff)
                    End If
                Else
                    If (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddQuadrilaterePlein(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, MyParAff, True)
                    Else
                        AddQuadrilaterePlein(MyGr, myBrushPoutre, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, MyParAff, True)
                    End If
                    AddLigne(MyGr, x2, z2 + Poutres(2 * iTrav + 1).Section.H / 8, x1, z1 + Poutres(2 * iTrav + 1).Section.H / 8, MyParAff)
                End If
                ' The selected right haunch is repainted red; ld plays the role of bet, and the
                ' horizontal reach is subtracted because this haunch runs leftwards from the
                ' column face.
                If Jarrets(2 * iTrav + 1).lJarret AndAlso Jarret = Enu_Jarrets.Droit AndAlso iTraveeSelectionnee = iTrav Then
                    AddJarretPlein(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, Jarrets(2 * iTrav + 1).Dh, Jarrets(2 * iTrav + 1).Lh, MyParAff, True, (Jarrets(2 * iTrav + 1).TypeJarret = enu_TypeJarret.SansSemelleFilante))
                    If lShowCotation Then
                        ld = (z2 - z1) / Sqrt((x2 - x1) ^ 2 + (z2 - z1) ^ 2)
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, (xp1 + x1) / 2, (xp1 + x1) / 2 - Jarrets(2 * iTrav + 1).Lh * Sqrt(1 - ld ^ 2), (Haigu1 + z1) / 2, (Haigu1 + z1) / 2 + Jarrets(2 * iTrav + 1).Lh * ld, _
                                      Poutres(2 * iTrav + 1).Section.H / 2 + hFa, lEntoure, enu_DirectionCotation.Oblique, False)
                        ' Its depth dimension sits on the positive side, mirroring the left
                        ' rafter's negative offset.
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp1, xJ0, Haigu1, zJ0, hFa + Jarrets(2 * iTrav + 1).Lh * Sqrt(1 - ld ^ 2), lEntoure, enu_DirectionCotation.Vertical, False)
                    End If
                End If
                ' For the right rafter only the length of the ridge haunch is dimensioned; its
                ' depth was already dimensioned with the left rafter of the same bay.
                If JarretsFaitage(iTrav).lJarret AndAlso Jarret = Enu_Jarrets.Faitage AndAlso iTraveeSelectionnee = iTrav Then
                    AddJarretApex(MyGr, Brushes.Red, xp1, Haigu1, xp2, hsol1, x2, z2, x1, z1, JarretsFaitage(iTrav).Dh, JarretsFaitage(iTrav).Lh, MyParAff, True, (JarretsFaitage(iTrav).TypeJarret = enu_TypeJarret.SansSemelleFilante))
                    If lShowCotation Then
                        lg = (z2 - z1) / Sqrt((x2 - x1) ^ 2 + (z2 - z1) ^ 2)
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, (xp2 + x2) / 2 + JarretsFaitage(iTrav).Lh * Sqrt(1 - lg ^ 2), (xp2 + x2) / 2, (hsol1 + z2) / 2 - JarretsFaitage(iTrav).Lh * lg, (hsol1 + z2) / 2, _
                                      Poutres(2 * iTrav + 1).Section.H / 2 + hFa, lEntoure, enu_DirectionCotation.Oblique, True)
                    End If
                End If
                ' ----- Traçage des bordures infèrieures des arbalétriers et de leur jarret éventuel
                If Jarrets(2 * iTrav + 1).lJarret Then
                    If Jarrets(2 * iTrav + 1).TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
                        If JarretsFaitage(iTrav).lJarret = False OrElse JarretsFaitage(iTrav).TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
                            AddLigne(MyGr, x2, z2 + Poutres(2 * iTrav + 1).Section.H / 8, x1, z1 + Poutres(2 * iTrav + 1).Section.H / 8, MyParAff)
                        Else
                            AddLigne(MyGr, x1, z1 + Poutres(2 * iTrav + 1).Section.H / 8, xF, zF + Poutres(2 * iTrav + 1).Section.H / 8, MyParAff)
                        End If
                        alInf = Atan((zJ0 - zJ) / (xJ0 - xJ))
                        xInt = Intersection2lines(xJ0, zJ0 + Poutres(2 * iTrav + 1).Section.H / 8 / Cos(alInf), xJ, zJ + Poutres(2 * iTrav + 1).Section.H / 8 / Cos(alInf), x1, z1, x2, z2).X
                        hsol2 = Intersection2lines(xJ0, zJ0 + Poutres(2 * iTrav + 1).Section.H / 8 / Cos(alInf), xJ, zJ + Poutres(2 * iTrav + 1).Section.H / 8 / Cos(alInf), x1, z1, x2, z2).Y
                        AddLigne(MyGr, xJ0, zJ0 + Poutres(2 * iTrav + 1).Section.H / 8, xInt, hsol2, MyParAff)
                        AddLigne(MyGr, x1, z1, xJ, zJ, MyParAff)

                    Else
                        If JarretsFaitage(iTrav).lJarret = False OrElse JarretsFaitage(iTrav).TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
                            AddLigne(MyGr, x2, z2 + Poutres(2 * iTrav + 1).Section.H / 8, xJ, zJ + Poutres(2 * iTrav + 1).Section.H / 8, MyParAff)
                        Else
                            AddLigne(MyGr, xJ, zJ + Poutres(2 * iTrav + 1).Section.H / 8, xF, zF + Poutres(2 * iTrav + 1).Section.H / 8, MyParAff)
                        End If
                        AddLigne(MyGr, xJ, zJ + Poutres(2 * iTrav + 1).Section.H / 8, xJ0, zJ0 + Poutres(2 * iTrav + 1).Section.H / 8, MyParAff)
                    End If
                End If
                If JarretsFaitage(iTrav).lJarret Then
                    If JarretsFaitage(iTrav).TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
                        If Jarrets(2 * iTrav + 1).lJarret = False Then AddLigne(MyGr, x2, z2 + Poutres(2 * iTrav + 1).Section.H / 8, x1, z1 + Poutres(2 * iTrav + 1).Section.H / 8, MyParAff)
                        alInf = Atan((zF0 - zF) / (xF0 - xF))
                        xInt = Intersection2lines(xF0, zF0 + Poutres(2 * iTrav + 1).Section.H / 8 / Cos(alInf), xF, zF + Poutres(2 * iTrav + 1).Section.H / 8 / Cos(alInf), x1, z1, x2, z2).X
                        hsol2 = Intersection2lines(xF0, zF0 + Poutres(2 * iTrav + 1).Section.H / 8 / Cos(alInf), xF, zF + Poutres(2 * iTrav + 1).Section.H / 8 / Cos(alInf), x1, z1, x2, z2).Y
                        AddLigne(MyGr, xF0, zF0 + Poutres(2 * iTrav + 1).Section.H / 8, xInt, hsol2, MyParAff)
                        AddLigne(MyGr, x2, z2, xF, zF, MyParAff)
                    Else
                        If Jarrets(2 * iTrav + 1).lJarret = False Then AddLigne(MyGr, xF, zF + Poutres(2 * iTrav + 1).Section.H / 8, x1, z1 + Poutres(2 * iTrav + 1).Section.H / 8, MyParAff)
                        AddLigne(MyGr, xF, zF + Poutres(2 * iTrav + 1).Section.H / 8, xF0, zF0 + Poutres(2 * iTrav + 1).Section.H / 8, MyParAff)
                    End If
                End If
                ' ***********************************************
                ' Correction du tracé
                ' Il manquait un élément de bordure
                ' *****************************************************************************
                AddLigne(MyGr, xp1, Haigu1 - Poutres(2 * iTrav + 1).Section.H / 8, xp2, hsol1 - Poutres(2 * iTrav + 1).Section.H / 8, MyParAff)
                ' The ridge height is dimensioned vertically from the ridge top down to 0 except
                ' in floor-beam bays, which the floor-beam loop dimensions itself. With a ridge
                ' column the offset is pushed beyond half its depth, or beyond hFa if larger.
                If lShowCotation Then
                    If (FenetreActuelle = Enu_FenetreActuelle.Principale OrElse FenetreActuelle = Enu_FenetreActuelle.Generale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav)) _
                        AndAlso ElementEnTravee(iTrav) <> enu_ElementEnTravee.PoutrePlancher Then
                        If ElementEnTravee(iTrav) = enu_ElementEnTravee.PoteauFaitage Then
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp2, xp2, hsol1, 0, -Math.Max(PoteauxFaitage(iTrav).Section.H / 2, hFa) - 2.5 * hFa, lEntoure, enu_DirectionCotation.Vertical, True)
                        Else
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp2, xp2, hsol1, 0, -3.5 * hFa, lEntoure, enu_DirectionCotation.Vertical, True)
                        End If
                    ElseIf FenetreActuelle <> Enu_FenetreActuelle.Charges AndAlso ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l Then
                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp1, xp2, Haigu1, hsol1, 1.5 * hFa, False, enu_DirectionCotation.Oblique, True)
                    End If
                End If
            End If

            ' The right rafter's label uses +al, as its slope is measured leftwards.
            If lShowSection = True AndAlso (FenetreActuelle = Enu_FenetreActuelle.Principale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l)) Then
                AddTexte(MyGr, Brushes.Black, Poutres(2 * iTrav + 1).Section.Etiquette, MyFontCotation, (xp1 + xp2) / 2, (Haigu1 + hsol1) / 2, al * 180 / PI, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Bottom, False, myPen)
            End If
            If lShowNuance = True AndAlso (FenetreActuelle = Enu_FenetreActuelle.Principale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l)) Then
                If Poutres(2 * iTrav + 1).Section.AcierNew.lUser = False Then
                    NuaLigne = Poutres(2 * iTrav + 1).Section.AcierNew.Nuance
                Else
                    NuaLigne = "fy = " & Poutres(2 * iTrav + 1).Section.AcierNew.FyImpose & " MPa"
                End If
                AddTexte(MyGr, Brushes.Black, NuaLigne, MyFontCotation, (xp1 + xp2 - 2 * i / Cos(al)) / 2, (Haigu1 + hsol1 - 2 * Poutres(2 * iTrav + 1).Section.H / Cos(al) - 2 * i / Cos(al)) / 2, al * 180 / PI, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top, False, myPen)
            End If
            ' The right rafter's column-end connection is C(3k+3), written right-aligned just left
            ' of the column face.
            If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                strETbl = "C" & CStr(3 * iTrav + 3)
                AddTexte(MyGr, Brushes.Black, strETbl, MyFontCotation, xp1 - i, (Haigu1 + z2) / 2 + i, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Right, VerticalAlignement.Bottom)
            End If
        Next iTrav

        ' Poteaux de faîtage
        iv = 0
        ' Ridge columns are skipped in the general view; l only advances for members actually
        ' processed, so their element numbers follow the rafters and iv counts them for support
        ' and connection labels.
        For iTrav = 0 To iLon - 1
            If FenetreActuelle <> Enu_FenetreActuelle.Generale AndAlso ElementEnTravee(iTrav) = enu_ElementEnTravee.PoteauFaitage Then
                l += 1
                xp2 = YPoteau(iTrav, MyBuilding) + pFaitage(iTrav) * (YPoteau(iTrav + 1, MyBuilding) - YPoteau(iTrav, MyBuilding))
                hsol1 = HFaitage(iTrav)
                ' The ridge column is fitted under the deeper of the two rafters: its column face,
                ' depth and absolute slope are taken for the bay side it belongs to.
                If Poutres(2 * iTrav).Section.H > Poutres(2 * iTrav + 1).Section.H Then
                    xp1 = YPoteau(iTrav, MyBuilding) + Poteaux(iTrav).Section.H / 2
                    Haigu1 = MyBuilding.HPoteaux
                    hp = Poutres(2 * iTrav).Section.H
                    al = Abs(Atan((hsol1 - Haigu1) / (xp2 - xp1)))
                Else
                    xp1 = YPoteau(iTrav + 1, MyBuilding) - Poteaux(iTrav + 1).Section.H / 2
                    Haigu1 = MyBuilding.HPoteaux
                    hp = Poutres(2 * iTrav + 1).Section.H
                    al = Abs(Atan((hsol1 - Haigu1) / (xp1 - xp2)))
                End If
                ' With connections shown the shaft is shortened at both ends, raised 3j/8 at the
                ' foot and stopped below the rafter or haunch by half its depth less one eighth,
                ' leaving space at each connection.
                If lShowConnexion Then
                    yG = xp2 - PoteauxFaitage(iTrav).Section.H / 2
                    yD = xp2 + PoteauxFaitage(iTrav).Section.H / 2
                    zBas = zPiedsPoteauxFaitage(iTrav) + 3 * j / 8
                    If JarretsFaitage(iTrav).lJarret = True Then
                        zHaut = hsol1 - JarretsFaitage(iTrav).Dh - PoteauxFaitage(iTrav).Section.H / 2 + PoteauxFaitage(iTrav).Section.H / 8
                    Else
                        zHaut = hsol1 - hp / Cos(al) - PoteauxFaitage(iTrav).Section.H / 2 + PoteauxFaitage(iTrav).Section.H / 8
                    End If
                Else
                    yG = xp2 - PoteauxFaitage(iTrav).Section.H / 2
                    yD = xp2 + PoteauxFaitage(iTrav).Section.H / 2
                    ' Without connections the top follows the rafter underside at the column's far
                    ' edge: the vertical depth plus the drop over half the column width. Example:
                    ' ridge 8, depth 0.5, al 0.2 rad, column 0.3 give 8 - 0.510 - 0.030 = 7.46.
                    zBas = zPiedsPoteauxFaitage(iTrav)
                    If JarretsFaitage(iTrav).lJarret = True Then
                        zHaut = hsol1 - JarretsFaitage(iTrav).Dh - PoteauxFaitage(iTrav).Section.H / 2 * Tan(al)
                    Else
                        zHaut = hsol1 - hp / Cos(al) - PoteauxFaitage(iTrav).Section.H / 2 * Tan(al)
                    End If
                End If

                If lShowModeleEF = False Then
                    ' A highlighted ridge column also gets a dimension from foot to rafter
                    ' underside, always taken from the unshortened top, except when a bay is the
                    ' selection or in the loads window.
                    If (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddRectanglePlein(MyGr, Brushes.Red, myPen, yG, zBas, yD, zHaut, MyParAff, True, True)
                        If lShowCotation AndAlso ElementsSelectionnes <> Enu_ElementsSelectionnes.Travee AndAlso FenetreActuelle <> Enu_FenetreActuelle.Charges Then
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, yG, yD, zBas, hsol1 - hp / Cos(al) - PoteauxFaitage(iTrav).Section.H / 2 * Tan(al), 1.5 * hFa, False, enu_DirectionCotation.Vertical, True)
                        End If
                    Else
                        AddRectanglePlein(MyGr, myBrush, myPen, yG, zBas, yD, zHaut, MyParAff, True, True)
                    End If
                    AddLigne(MyGr, yG + PoteauxFaitage(iTrav).Section.H / 8, zBas, yG + PoteauxFaitage(iTrav).Section.H / 8, zHaut, MyParAff)
                    AddLigne(MyGr, yD - PoteauxFaitage(iTrav).Section.H / 8, zBas, yD - PoteauxFaitage(iTrav).Section.H / 8, zHaut, MyParAff)
                End If
                If lShowSection Then
                    If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddTexte(MyGr, Brushes.Black, PoteauxFaitage(iTrav).Section.Etiquette, MyFontCotation, yG, (zBas + zHaut) / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Bottom, False, myPen)
                    End If
                End If
                If lShowNuance Then
                    If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        If PoteauxFaitage(iTrav).Section.AcierNew.lUser = False Then
                            NuaLigne = PoteauxFaitage(iTrav).Section.AcierNew.Nuance
                        Else
                            NuaLigne = "fy = " & PoteauxFaitage(iTrav).Section.AcierNew.FyImpose & " MPa"
                        End If
                        AddTexte(MyGr, Brushes.Black, NuaLigne, MyFontCotation, yD + i, (zBas + zHaut) / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top, False, myPen)
                    End If
                End If
                ' Ridge-column supports are numbered after the columns and their heads after all
                ' rafter and floor-beam connections. Example: 3 columns, 1 floor beam, first ridge
                ' column give S4 and C(3·2 + 2 + 1) = C9.
                If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                    iv += 1
                    strETbl = "S" & CStr(Poteaux.Count + iv)
                    AddTexte(MyGr, Brushes.Black, strETbl, MyFontCotation, xp2, zBas - 2 * i, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top)
                    strETbl = "C" & CStr(3 * (Poteaux.Count - 1) + nbPoutresPlancher * 2 + iv)
                    AddTexte(MyGr, Brushes.Black, strETbl, MyFontCotation, yD + i, zHaut - 2 * i, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Left, VerticalAlignement.Top)

                End If
                ' A foot level of the ridge column other than zero is dimensioned at its right
                ' face, with the same sign handling as the main columns.
                If lShowModeleEF = False AndAlso (lShowCotation OrElse FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages) Then
                    If zPiedsPoteauxFaitage(iTrav) > Constants.ZERO Then
                        AddCotation(GetStringWithUnit(zPiedsPoteauxFaitage(iTrav), enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, yD, yD, 0, zPiedsPoteauxFaitage(iTrav), -1.5 * hFa, False, enu_DirectionCotation.Vertical, True)
                    ElseIf zPiedsPoteauxFaitage(iTrav) < -Constants.ZERO Then
                        AddCotation(GetStringWithUnit(-zPiedsPoteauxFaitage(iTrav), enu_TypeVariable.Longueur, False), MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, yD, yD, zPiedsPoteauxFaitage(iTrav), 0, -1.5 * hFa, False, enu_DirectionCotation.Vertical, True)
                    End If
                End If
            End If
        Next iTrav

        ' Poutres de plancher
        iv = 0
        ' Floor beams are skipped in the general view and numbered after ridge columns; iv
        ' restarts at 0 to count them.
        For iTrav = 0 To iLon - 1
            If FenetreActuelle <> Enu_FenetreActuelle.Generale AndAlso ElementEnTravee(iTrav) = enu_ElementEnTravee.PoutrePlancher Then
                l += 1
                ' The beam spans between the inner column faces and, when connections are shown,
                ' stops 3j/8 short at each end.
                If lShowConnexion Then
                    yG = YPoteau(iTrav, MyBuilding) + Poteaux(iTrav).Section.H / 2 + 3 * j / 8
                    yD = YPoteau(iTrav + 1, MyBuilding) - Poteaux(iTrav + 1).Section.H / 2 - 3 * j / 8
                Else
                    yG = YPoteau(iTrav, MyBuilding) + Poteaux(iTrav).Section.H / 2
                    yD = YPoteau(iTrav + 1, MyBuilding) - Poteaux(iTrav + 1).Section.H / 2
                End If
                ' Position is the beam's top level, so the rectangle runs from Position - H up to
                ' Position.
                zBas = PoutresPlancher(iTrav).Position - PoutresPlancher(iTrav).Section.H
                zHaut = zBas + PoutresPlancher(iTrav).Section.H

                If lShowModeleEF = False Then
                    If (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddRectanglePlein(MyGr, Brushes.Red, myPen, yG, zBas, yD, zHaut, MyParAff, True, True)
                    Else
                        AddRectanglePlein(MyGr, myBrushPoutre, myPen, yG, zBas, yD, zHaut, MyParAff, True, True)
                    End If
                    AddLigne(MyGr, yG, zBas + PoutresPlancher(iTrav).Section.H / 8, yD, zBas + PoutresPlancher(iTrav).Section.H / 8, MyParAff)
                    AddLigne(MyGr, yG, zHaut - PoutresPlancher(iTrav).Section.H / 8, yD, zHaut - PoutresPlancher(iTrav).Section.H / 8, MyParAff)
                    ' The beam level is dimensioned from 0 to Position at one first-column depth
                    ' right of the left column axis in the main and floor/ridge-column windows; a
                    ' selected beam also gets its depth dimensioned.
                    If lShowCotation Then
                        If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse FenetreActuelle = Enu_FenetreActuelle.Planchers_PoteauxFaitage _
                            OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                            If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse FenetreActuelle = Enu_FenetreActuelle.Planchers_PoteauxFaitage Then
                                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, YPoteau(iTrav, MyBuilding) + Poteaux(0).Section.H, YPoteau(iTrav, MyBuilding) + Poteaux(0).Section.H, 0, PoutresPlancher(iTrav).Position, -2 * hFa, lEntoure, enu_DirectionCotation.Vertical, True)
                            End If
                            If ElementsSelectionnes <> Enu_ElementsSelectionnes.Travee AndAlso FenetreActuelle <> Enu_FenetreActuelle.Charges AndAlso ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l Then
                                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, yG, yD, zBas, zHaut, 1.5 * hFa, False, enu_DirectionCotation.Horizontal, True)
                            End If
                        End If
                    End If
                End If
                If lShowSection Then
                    If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        AddTexte(MyGr, Brushes.Black, PoutresPlancher(iTrav).Section.Etiquette, MyFontCotation, (yG + yD) / 2, zHaut, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Bottom, False, myPen)
                    End If
                End If
                If lShowNuance Then
                    If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) Then
                        If PoutresPlancher(iTrav).Section.AcierNew.lUser = False Then
                            NuaLigne = PoutresPlancher(iTrav).Section.AcierNew.Nuance
                        Else
                            NuaLigne = "fy = " & PoutresPlancher(iTrav).Section.AcierNew.FyImpose & " MPa"
                        End If
                        AddTexte(MyGr, Brushes.Black, NuaLigne, MyFontCotation, (yG + yD) / 2, zBas - i, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top, False, myPen)
                    End If
                End If
                ' Each floor beam owns two connection numbers following the 3(n - 1) rafter ones.
                ' Example: 3 columns and the first floor beam give C7 at the left end and C8 at
                ' the right.
                If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                    iv += 1
                    strETbl = "C" & CStr(3 * (Poteaux.Count - 1) + 2 * iv - 1)
                    AddTexte(MyGr, Brushes.Black, strETbl, MyFontCotation, yG + i, zBas - i, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Left, VerticalAlignement.Top)
                    strETbl = "C" & CStr(3 * (Poteaux.Count - 1) + 2 * iv)
                    AddTexte(MyGr, Brushes.Black, strETbl, MyFontCotation, yD - i, zBas - i, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Right, VerticalAlignement.Top)
                End If
                ' The rafter loop left out the ridge dimension in floor-beam bays, so it is drawn
                ' here, to the right column axis.
                If lShowCotation AndAlso lShowModeleEF = False Then
                    If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse FenetreActuelle = Enu_FenetreActuelle.Generale OrElse (ElementsSelectionnes = Enu_ElementsSelectionnes.Travee AndAlso iTraveeSelectionnee = iTrav) Then
                        xp1 = YPoteau(iTrav + 1, MyBuilding) - Poteaux(iTrav + 1).Section.H / 2
                        xp2 = YPoteau(iTrav, MyBuilding) + pFaitage(iTrav) * (YPoteau(iTrav + 1, MyBuilding) - YPoteau(iTrav, MyBuilding))

                        ' --------- Hauteur du faîtage
                        ' ------------------------------------------------------
                        hsol1 = HFaitage(iTrav)
                        ' When the left rafter is deeper, the ridge top is recomputed for the
                        ' right rafter: al becomes the angle of a line from the column head
                        ' tangent to a circle of radius Hr/2 around the left rafter's mid-depth
                        ' point, atan of the centre direction plus asin(r / distance).
                        If Poutres(2 * iTrav).Section.H > Poutres(2 * iTrav + 1).Section.H Then
                            al = Atan((HFaitage(iTrav) - MyBuilding.HPoteaux) / (pFaitage(iTrav) * (YPoteau(iTrav + 1, MyBuilding) - YPoteau(iTrav, MyBuilding)) - Poteaux(iTrav).Section.H / 2))
                            hsol2 = hsol1 - Poutres(2 * iTrav).Section.H / Cos(al) / 2
                            al = Atan((hsol2 - Haigu1) / (xp1 - xp2)) + Asin(Poutres(2 * iTrav + 1).Section.H / 2 / Distance2points(xp1, Haigu1, xp2, hsol2))
                            ' The ridge top is then that mid-depth point plus half the right
                            ' rafter's vertical depth.
                            hsol1 = hsol2 + Poutres(2 * iTrav + 1).Section.H / 2 / Cos(al)
                        End If

                        AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xp2, YPoteau(iTrav + 1, MyBuilding), hsol1, 0, -3.5 * hFa, lEntoure, enu_DirectionCotation.Vertical, True)
                    End If
                End If
            End If
        Next iTrav

        ' ==NOUVEAU===
        ' ACROTERES

        If (MyBuilding.lAcrotere AndAlso MyBuilding.HAcrotere > 0) Then
            ' Parapets take the last element numbers, left then right, and are drawn only when
            ' parapets are enabled with a positive height.
            l += 1
            zBas = MyBuilding.HPoteaux
            zHaut = zBas + MyBuilding.HAcrotere
            ' The left parapet rises from the eaves level, flush with the outer face of the first
            ' column and as wide as its own section depth.
            xDG = YPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2
            xDD = xDG + AcrotereGauche.Section.H

            If lShowModeleEF = False Then
                If (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) OrElse ElementsSelectionnes = Enu_ElementsSelectionnes.Acroteres Then
                    AddRectanglePlein(MyGr, Brushes.Red, myPen, xDG, zBas, xDD, zHaut, MyParAff, True, True)
                Else
                    AddRectanglePlein(MyGr, myBrush, myPen, xDG, zBas, xDD, zHaut, MyParAff, True, True)
                End If
                AddLigne(MyGr, xDG + AcrotereGauche.Section.H / 8, zBas, xDG + AcrotereGauche.Section.H / 8, zHaut, MyParAff)
                AddLigne(MyGr, xDD - AcrotereGauche.Section.H / 8, zBas, xDD - AcrotereGauche.Section.H / 8, zHaut, MyParAff)
                ' The parapet height is dimensioned outside the left cladding, moved out to 6 hFa
                ' when loads are shown so it keeps clear of them.
                If lShowCotation AndAlso FenetreActuelle <> Enu_FenetreActuelle.Charges Then
                    If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse FenetreActuelle = Enu_FenetreActuelle.Generale OrElse (((ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) OrElse ElementsSelectionnes = Enu_ElementsSelectionnes.Acroteres)) Then
                        If lShowLoads Then
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDG - MyBuilding.EpLongpan, xDG - MyBuilding.EpLongpan, zBas, zHaut, 6 * hFa, False, enu_DirectionCotation.Vertical, True)
                        Else
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDG - MyBuilding.EpLongpan, xDG - MyBuilding.EpLongpan, zBas, zHaut, 2.5 * hFa, False, enu_DirectionCotation.Vertical, True)
                        End If
                    End If
                End If
            End If
            If lShowSection Then
                If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse ((ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) OrElse ElementsSelectionnes = Enu_ElementsSelectionnes.Acroteres) Then
                    AddTexte(MyGr, Brushes.Black, AcrotereGauche.Section.Etiquette, MyFontCotation, xDG - MyBuilding.EpLongpan, (zBas + zHaut) / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Bottom, False, myPen)
                End If
            End If
            If lShowNuance Then
                If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse ((ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) OrElse ElementsSelectionnes = Enu_ElementsSelectionnes.Acroteres) Then
                    If AcrotereGauche.Section.AcierNew.lUser = False Then
                        NuaLigne = AcrotereGauche.Section.AcierNew.Nuance
                    Else
                        NuaLigne = "fy = " & AcrotereGauche.Section.AcierNew.FyImpose & " MPa"
                    End If
                    AddTexte(MyGr, Brushes.Black, NuaLigne, MyFontCotation, xDD + i, (zBas + zHaut) / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top, False, myPen)
                End If
            End If
            If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                ' Parapet connections are numbered after every rafter, floor-beam and ridge-column
                ' connection, the left one first.
                strETbl = "C" & CStr(3 * (Poteaux.Count - 1) + nbPoutresPlancher * 2 + nbPoteauxFaitage + 1)
                AddTexte(MyGr, Brushes.Black, strETbl, MyFontCotation, xDG - MyBuilding.EpLongpan - i, zBas, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Right, VerticalAlignement.Middle)
            End If

            l += 1
            zBas = MyBuilding.HPoteaux
            zHaut = zBas + MyBuilding.HAcrotere
            ' The right parapet is flush with the outer face of the last column and measured
            ' inwards from it.
            xDD = YPoteau(Poteaux.Count - 1, MyBuilding) + Poteaux(Poteaux.Count - 1).Section.H / 2
            xDG = xDD - AcrotereDroite.Section.H

            If lShowModeleEF = False Then
                If (ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) OrElse ElementsSelectionnes = Enu_ElementsSelectionnes.Acroteres Then
                    AddRectanglePlein(MyGr, Brushes.Red, myPen, xDG, zBas, xDD, zHaut, MyParAff, True, True)
                    If FenetreActuelle <> Enu_FenetreActuelle.Charges Then
                        If lShowCotation Then
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, xDD + MyBuilding.EpLongpan, xDD + MyBuilding.EpLongpan, zBas, zHaut, -1.5 * hFa, False, enu_DirectionCotation.Vertical, True)
                        End If
                    End If
                Else
                    AddRectanglePlein(MyGr, myBrush, myPen, xDG, zBas, xDD, zHaut, MyParAff, True, True)
                End If
                AddLigne(MyGr, xDG + AcrotereDroite.Section.H / 8, zBas, xDG + AcrotereDroite.Section.H / 8, zHaut, MyParAff)
                AddLigne(MyGr, xDD - AcrotereDroite.Section.H / 8, zBas, xDD - AcrotereDroite.Section.H / 8, zHaut, MyParAff)
            End If
            If lShowSection Then
                If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse ((ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) OrElse ElementsSelectionnes = Enu_ElementsSelectionnes.Acroteres) Then
                    AddTexte(MyGr, Brushes.Black, AcrotereDroite.Section.Etiquette, MyFontCotation, xDG - i, (zBas + zHaut) / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Bottom, False, myPen)
                End If
            End If
            If lShowNuance Then
                If FenetreActuelle = Enu_FenetreActuelle.Principale OrElse ((ElementsSelectionnes = Enu_ElementsSelectionnes.Element AndAlso iSelectedElement = l) OrElse ElementsSelectionnes = Enu_ElementsSelectionnes.Acroteres) Then
                    If AcrotereDroite.Section.AcierNew.lUser = False Then
                        NuaLigne = AcrotereDroite.Section.AcierNew.Nuance
                    Else
                        NuaLigne = "fy = " & AcrotereDroite.Section.AcierNew.FyImpose & " MPa"
                    End If
                    AddTexte(MyGr, Brushes.Black, NuaLigne, MyFontCotation, xDD + MyBuilding.EpLongpan + i, (zBas + zHaut) / 2, -90, MyParAff, System.Windows.Forms.HorizontalAlignment.Center, VerticalAlignement.Top, False, myPen)
                End If
            End If
            If FenetreActuelle = Enu_FenetreActuelle.Appuis_Assemblages Then
                strETbl = "C" & CStr(3 * (Poteaux.Count - 1) + nbPoutresPlancher * 2 + nbPoteauxFaitage + 2)
                AddTexte(MyGr, Brushes.Black, strETbl, MyFontCotation, xDD + MyBuilding.EpLongpan + i, zBas, 0, MyParAff, System.Windows.Forms.HorizontalAlignment.Left, VerticalAlignement.Middle)

            End If

        End If
        ' .............................................................................

        ' Cotation de la hauteurs des poteaux et de la largeur du bâtiment
        If lShowModeleEF = False AndAlso lShowCotation = True Then
            ' The eaves height is dimensioned from 0 to HPoteaux outside the left cladding, at 6
            ' hFa with loads and 2.5 hFa otherwise, matching the parapet dimension above it.
            If FenetreActuelle <> Enu_FenetreActuelle.Charges Then
                If lShowLoads Then
                    AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, YPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2 - MyBuilding.EpLongpan, YPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2 - MyBuilding.EpLongpan, 0, MyBuilding.HPoteaux, 6 * hFa, lEntoure, enu_DirectionCotation.Vertical, True)
                Else
                    AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, YPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2 - MyBuilding.EpLongpan, YPoteau(0, MyBuilding) - Poteaux(0).Section.H / 2 - MyBuilding.EpLongpan, 0, MyBuilding.HPoteaux, 2.5 * hFa, lEntoure, enu_DirectionCotation.Vertical, True)
                End If
            End If
            ' Largeur totale puis largeur des travées
            ' =-=-=-=-=-=-=-==-=-==-==-=-
            If FenetreActuelle <> Enu_FenetreActuelle.Geometrie Then
                ' The overall width runs from 0 to Largeur at the lowest foot level, 3 hFa below
                ' it; bay widths are stacked 1.5 hFa closer.
                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, MyBuilding.Largeur, zPiedsPo, zPiedsPo, -3 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
            End If
            ' Bay widths are drawn only with more than one bay; the first starts at 0 and the last
            ' ends at Largeur, the others run between column axes.
            If MyBuilding.nbTravees > 1 AndAlso FenetreActuelle <> Enu_FenetreActuelle.Geometrie Then
                For iTrav = 0 To MyBuilding.nbTravees - 1
                    Select Case iTrav
                        Case 0
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, YPoteau(iTrav + 1, MyBuilding), zPiedsPo, zPiedsPo, -1.5 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
                        Case Poteaux.Count - 2
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, YPoteau(iTrav, MyBuilding), MyBuilding.Largeur, zPiedsPo, zPiedsPo, -1.5 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
                        Case Else
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, YPoteau(iTrav, MyBuilding), YPoteau(iTrav + 1, MyBuilding), zPiedsPo, zPiedsPo, -1.5 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
                    End Select
                Next iTrav
            End If

            ' 2eme barre : Cote la travee selectionnee en bas de la fenetre geometrie
            ' MàJ 1.3.0.4
            '-------------------------------
            If FenetreActuelle = Enu_FenetreActuelle.Geometrie Then
                ' The geometry window shows the overall width and, when a bay is selected in a
                ' frame of two or more bays, only that bay's width.
                AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, MyBuilding.Largeur, zPiedsPo, zPiedsPo, -3 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
                If iLon > 1 AndAlso ElementsSelectionnes = Enu_ElementsSelectionnes.Travee Then
                    Select Case iTraveeSelectionnee
                        Case 0
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, 0, YPoteau(iTraveeSelectionnee + 1, MyBuilding), zPiedsPo, zPiedsPo, -1.5 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
                        Case Poteaux.Count - 2
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, YPoteau(iTraveeSelectionnee, MyBuilding), MyBuilding.Largeur, zPiedsPo, zPiedsPo, -1.5 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
                        ' Any other non-negative bay index falls here; -1, meaning no selected
                        ' bay, matches no case and draws nothing.
                        Case Is > -1
                            AddCotation(MyGr, MyParAff, MyPenCotationInactive, MyPenBrushCotationInactive, YPoteau(iTraveeSelectionnee, MyBuilding), YPoteau(iTraveeSelectionnee + 1, MyBuilding), zPiedsPo, zPiedsPo, -1.5 * hFa, lEntoure, enu_DirectionCotation.Horizontal, True)
                    End Select
                End If


            End If
        End If
        ' ...............................................................................
        If lShowModeleEF = True Then
            ' The overlays are drawn after the members so they appear on top of them.
            DrawModeleEF(MyGr, MyParAff, lShowElementID, lShowNodeID, lShowCoordinates)
        End If

        If lShowRestraint Then
            DrawRestraints(MyBuilding, MyGr, MyParAff, FenetreActuelle, pRestraint)
        End If

        If lShowConnexion Then
            DrawConnexions(MyBuilding, MyGr, MyParAff, FenetreActuelle, ConnectionActivee, iTraveeSelectionnee, lShowModeleEF)
        End If

        ' Loads are drawn only when a load case is selected, and their dimensions only in the
        ' loads window.
        If lShowLoads AndAlso iSelectedLoadCase > -1 Then
            DrawLoads(MyGr, MyBuilding, MyParAff, 3.5 * hFa, 2 * hFa, iSelectedElement, iSelectedLoadCase, iSelectedConLoad, iSelectedDisLoad, lShowLoadIntensity, lShowCotation AndAlso FenetreActuelle = Enu_FenetreActuelle.Charges, False)
        End If

        ' Results need a chosen result type, a valid case index and a computed model; a modal
        ' analysis shows only the selected mode shape, other analyses the chosen N, V, M diagrams
        ' or deformed shape scaled by AmplifyDiagrams.
        If TypeResultat <> Enu_TypeResultats.Aucun AndAlso iCasEF > -1 AndAlso lCalculated Then
            If TypeResultat = Enu_TypeResultats.AnalyseModale Then
                If lShowMode Then
                    DrawDeformeeModale(MyGr, MyParAff, iCasEF, iMode, AmplifyDiagrams)
                End If
            Else
                If lShowDiagramN OrElse lShowDiagramV OrElse lShowDiagramM OrElse lShowDeformedShape Then
                    DrawDiagrams(MyGr, MyParAff, TypeResultat, iCasEF, TypeAnalyse, TypeImperfection, lShowDiagramN, lShowDiagramV, lShowDiagramM, lShowDeformedShape, AmplifyDiagrams, lShowValues)
                End If
            End If
        End If

        ' Check criteria are overlaid only once the frame has been verified and criteria display
        ' is on.
        If lVerified AndAlso lShowCriteria Then
            DrawCriteria(MyGr, MyParAff, TypeCombinaison, Critere, MyBuilding.lAcrotere)
        End If

        ' Repère global
        If lShowCoordinates Then
            ' The global axes are a tenth of the smaller of sWI and sHI, converted by CRed; Y runs
            ' horizontally in blue and Z vertically in green from the origin.
            Dim PenY As New Pen(Drawing.Color.Blue)
            PenY.Width = 2
            AddLigne(MyGr, PenY, 0, 0, Min(sWI, sHI) / MyParAff.CRed / 10, 0, MyParAff)
            AddTexte(MyGr, Brushes.Blue, "Y", MyFontBold, Min(sWI, sHI) / MyParAff.CRed / 10, 0, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
            Dim PenX As New Pen(Drawing.Color.Green)
            PenX.Width = 2
            AddLigne(MyGr, PenX, 0, 0, 0, Min(sWI, sHI) / MyParAff.CRed / 10, MyParAff)
            AddTexte(MyGr, Brushes.Green, "Z", MyFontBold, 0, Min(sWI, sHI) / MyParAff.CRed / 10, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Middle)

            PenY.Dispose()
            PenX.Dispose()
        End If

        ' These are the objects created at the start of Draw; the shared Brushes and fonts used
        ' above are left alone.
        myBrush.Dispose()
        myBrushPoutre.Dispose()
        myPen.Dispose()

    End Sub
#End Region

End Class
