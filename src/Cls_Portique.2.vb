' Builds an independent frame from an existing one, then sums its mass, counts its spans and draws
' its elevation. The constructor takes scalars and flags straight from the source and builds new
' element, restraint, load-case and combination objects from the source's ones, index by index. It
' fills node positions from the building's dimensions rather than taking them from the source.
' When asked, it also takes the finite-element models and result sets, stopping at the first
' result set whose analysis is not complete. Draw reads the same column positions, foot levels,
' ridge fractions and ridge heights to draw columns, two rafters per span and the side walls.
Option Strict Off
Option Explicit On
Partial Public Class Cls_Portique

    'Déclaration des éléments structuraux

    'Pentes

    ' SELECTION

    'CHARGES

    'COMBINAISONS

    'RESULTATS
    'modele EF 
    'charges EF 
    'resultats EF 1er ordre 

    'resultats EF 2nd Ordre

    'MODAL


    Public Sub New(MyBuilding As Cls_Batiment, MyPortique As Cls_Portique, Optional ByVal lCopyModeleEF As Boolean = False)

        Dim lOK As Boolean
        Dim k, k1, k2, j, j1 As Integer
        iPortique = MyPortique.iPortique

        ContinuityFactor = MyPortique.ContinuityFactor


        ' Each list is emptied before refilling so it holds only the source's elements, in the
        ' same order; index k here must match index k in the source, because the restraint copy
        ' further down relies on it.
        Poteaux.Clear()
        For k = 0 To MyPortique.Poteaux.Count - 1
            Poteaux.Add(New Cls_Element(MyPortique.Poteaux.Item(k)))
        Next
        Poutres.Clear()
        For k = 0 To MyPortique.Poutres.Count - 1
            Poutres.Add(New Cls_Element(MyPortique.Poutres.Item(k)))
        Next

        Position = MyPortique.Position

        ' One entry per span: with 3 columns the upper bound is 1, giving indices 0 and 1. With a
        ' single column the bound is -1, the array is empty and the loop does nothing.
        ReDim ElementEnTravee(Poteaux.Count - 2)

        For k = 0 To Poteaux.Count - 2
            ' Reads the source array by span index, so the source must hold at least Poteaux.Count
            ' - 1 entries.
            ElementEnTravee(k) = MyPortique.ElementEnTravee(k)
        Next

        'tronçon éléments verticaux additionnels
        nbPoteauxFaitage = MyPortique.nbPoteauxFaitage
        ' Sized from this frame's column count, but the restraint loop further down runs to the
        ' source array's upper bound, so both arrays must have the same length or that loop goes
        ' out of range.
        ReDim PoteauxFaitage(Poteaux.Count - 2) ' indexé de façon commune avec les poteaux portants traversés.
        For k = 0 To Poteaux.Count - 2 ' indexé de façon commune avec les poteaux portants traversés.
            PoteauxFaitage(k) = New Cls_Element(MyPortique.PoteauxFaitage(k))  'Attention il s'agit d'un Cls_Element et plus de Cls_Poteau !!
        Next

        'nbre de poutres additionnelles supportant un plancher dans les longs pans
        nbPoutresPlancher = MyPortique.nbPoutresPlancher
        ReDim PoutresPlancher(Poteaux.Count - 2) 'indexé de façon commune avec les poteaux portants traversés.
        For k = 0 To Poteaux.Count - 2
            PoutresPlancher(k) = New Cls_Element(MyPortique.PoutresPlancher(k))
        Next

        ' Parapets are rebuilt as new elements so later edits to their restraints do not touch the
        ' source's parapets.
        AcrotereGauche = New Cls_Element(MyPortique.AcrotereGauche)
        AcrotereDroite = New Cls_Element(MyPortique.AcrotereDroite)

        'Pentes
        ReDim pFaitage(MyPortique.pFaitage.GetUpperBound(0)), HFaitage(MyPortique.HFaitage.GetUpperBound(0))
        'recopy to set bindings
        For k = 0 To MyPortique.pFaitage.GetUpperBound(0)
            ' HFaitage is sized from pFaitage's upper bound, so the source's HFaitage must be at
            ' least as long as its pFaitage.
            pFaitage(k) = MyPortique.pFaitage(k)
            HFaitage(k) = MyPortique.HFaitage(k)
        Next

        ' Foot levels of the columns and of the ridge posts get fresh arrays, filled entry by
        ' entry, so resizing one frame's array leaves the other's array alone.
        ReDim zPiedsPoteaux(MyPortique.zPiedsPoteaux.GetUpperBound(0))
        For k = 0 To MyPortique.zPiedsPoteaux.GetUpperBound(0)
            zPiedsPoteaux(k) = MyPortique.zPiedsPoteaux(k)
        Next
        ReDim zPiedsPoteauxFaitage(MyPortique.zPiedsPoteauxFaitage.GetUpperBound(0))
        For k = 0 To MyPortique.zPiedsPoteauxFaitage.GetUpperBound(0)
            zPiedsPoteauxFaitage(k) = MyPortique.zPiedsPoteauxFaitage(k)
        Next

        '----Jarrets------
        ReDim JarretsFaitage(MyPortique.JarretsFaitage.GetUpperBound(0))
        'recopy to set bindings
        For k = 0 To MyPortique.JarretsFaitage.GetUpperBound(0)
            JarretsFaitage(k) = MyPortique.JarretsFaitage(k)
        Next

        '----ASSEMBLAGES-----
        ReDim AssPiedsPoteaux(MyPortique.AssPiedsPoteaux.GetUpperBound(0))
        'recopy to set bindings
        For k = 0 To MyPortique.AssPiedsPoteaux.GetUpperBound(0)
            ' The assemblies and haunches above and below are placed entry by entry into a new
            ' array; whether an entry is shared with the source depends on its type.
            AssPiedsPoteaux(k) = MyPortique.AssPiedsPoteaux(k)
        Next


        ReDim AssPoutrePoteau(MyPortique.AssPoutrePoteau.GetUpperBound(0))
        'recopy to set bindings
        For k = 0 To MyPortique.AssPoutrePoteau.GetUpperBound(0)
            AssPoutrePoteau(k) = MyPortique.AssPoutrePoteau(k)
        Next

        ReDim Jarrets(MyPortique.Jarrets.GetUpperBound(0))
        'recopy to set bindings
        For k = 0 To MyPortique.Jarrets.GetUpperBound(0)
            Jarrets(k) = MyPortique.Jarrets(k)
        Next
        ReDim AssFaitage(MyPortique.AssFaitage.GetUpperBound(0))
        'recopy to set bindings
        For k = 0 To MyPortique.AssFaitage.GetUpperBound(0)
            AssFaitage(k) = MyPortique.AssFaitage(k)
        Next

        '----SELECTION----
        lDisplayed = MyPortique.lDisplayed

        ' PORTIQUE------------------------------------------------------------------

        'Traversees
        For k = 0 To MyPortique.Poteaux.Count - 1
            ' Restraints are cleared and then rebuilt from the source's Cls_Maintien objects.
            ' Without the Clear, any restraints already carried by the new element would be
            ' doubled.
            Poteaux(k).Maintiens.Clear()
            For k1 = 0 To MyPortique.Poteaux(k).Maintiens.Count - 1
                Poteaux(k).Maintiens.Add(New Cls_Maintien(MyPortique.Poteaux(k).Maintiens(k1)))
            Next

        Next
        For k = 0 To MyPortique.Poutres.Count - 1
            Poutres(k).Maintiens.Clear()
            For k1 = 0 To MyPortique.Poutres(k).Maintiens.Count - 1
                Poutres(k).Maintiens.Add(New Cls_Maintien(MyPortique.Poutres(k).Maintiens(k1)))
            Next
        Next
        For k = 0 To MyPortique.PoteauxFaitage.GetUpperBound(0)
            PoteauxFaitage(k).Maintiens.Clear()
            For k1 = 0 To MyPortique.PoteauxFaitage(k).Maintiens.Count - 1
                PoteauxFaitage(k).Maintiens.Add(New Cls_Maintien(MyPortique.PoteauxFaitage(k).Maintiens(k1)))
            Next
        Next
        For k = 0 To MyPortique.PoutresPlancher.GetUpperBound(0)
            PoutresPlancher(k).Maintiens.Clear()
            For k1 = 0 To MyPortique.PoutresPlancher(k).Maintiens.Count - 1
                PoutresPlancher(k).Maintiens.Add(New Cls_Maintien(MyPortique.PoutresPlancher(k).Maintiens(k1)))
            Next
        Next

        'Acro
        AcrotereGauche.Maintiens.Clear()
        For k1 = 0 To MyPortique.AcrotereGauche.Maintiens.Count - 1
            AcrotereGauche.Maintiens.Add(New Cls_Maintien(MyPortique.AcrotereGauche.Maintiens(k1)))
        Next
        AcrotereDroite.Maintiens.Clear()
        For k1 = 0 To MyPortique.AcrotereDroite.Maintiens.Count - 1
            AcrotereDroite.Maintiens.Add(New Cls_Maintien(MyPortique.AcrotereDroite.Maintiens(k1)))
        Next

        ' CHARGES-------------------------------------------------------------------
        'Poids propre
        lDeadWeight = MyPortique.lDeadWeight
        ' Load cases are rebuilt as new Cls_CasDeCharges objects in the same order, so a case
        ' index means the same case in both frames.
        CasCharges.Clear()
        For k = 0 To MyPortique.CasCharges.Count - 1 ' CasDeCharge est un Ienumerable, 
            CasCharges.Add(New Cls_CasDeCharges(MyPortique.CasCharges(k)))
        Next

        'vent et neige
        lCasVentNeigeGeneres = MyPortique.lCasVentNeigeGeneres

        ' COMBINAISONS---------------------------------------------------------------
        lCombinaisonsGenerees = MyPortique.lCombinaisonsGenerees
        ' ULS and SLS combinations are rebuilt the same way, keeping their order and therefore
        ' their indices.
        CombinaisonsELU.Clear()
        For k = 0 To MyPortique.CombinaisonsELU.Count - 1 'combinaison est un Ienumerable
            CombinaisonsELU.Add(New Cls_Combinaison(MyPortique.CombinaisonsELU(k)))
        Next

        CombinaisonsELS.Clear()
        For k = 0 To MyPortique.CombinaisonsELS.Count - 1 'combinaison est un Ienumerable
            CombinaisonsELS.Add(New Cls_Combinaison(MyPortique.CombinaisonsELS(k)))
        Next

        ' RESULTATS

        'récupération des position des noeuds physiques
        CalculePositionNoeudPhysique(MyBuilding.TypeDeDimensions, MyBuilding.EpLongpan, MyBuilding.Largeur, MyBuilding.lAcrotere, MyBuilding.HAcrotere, MyBuilding.HPoteaux, MyBuilding.Parameters, False)

        ' Node positions were filled just above from the building's dimensions instead of being
        ' taken from the source. Here only the two selection flags of each entry are carried over,
        ' into an array resized to the source's length.
        ReDim ElementsSelectionnes(MyPortique.ElementsSelectionnes.GetUpperBound(0))
        For k = 0 To MyPortique.ElementsSelectionnes.GetUpperBound(0)
            ElementsSelectionnes(k).lSameType = MyPortique.ElementsSelectionnes(k).lSameType
            ElementsSelectionnes(k).lSelected = MyPortique.ElementsSelectionnes(k).lSelected
        Next

        ' The finite-element data is taken only on request. Without it, the model, load and result
        ' fields stay as the rest of the class left them.
        If lCopyModeleEF Then
            lOK = True

            l1erOrdre_AvecPhi = MyPortique.l1erOrdre_AvecPhi
            l2ndOrdre_AvecPhi = MyPortique.l2ndOrdre_AvecPhi
            l2ndOrdre_SansPhi = MyPortique.l2ndOrdre_SansPhi
            'récup modeles et charges et résultats de tous les 1er ordre
            ModeleEF = New Cls_ModeleEF(MyPortique.ModeleEF)
            ModeleEF_AlphaCr = New Cls_ModeleEF(MyPortique.ModeleEF_AlphaCr)
            ChargesEF_1erOrdre = New Cls_ChargesEF(MyPortique.ChargesEF_1erOrdre)
            ChargesEF_2ndOrdre = New Cls_ChargesEF(MyPortique.ChargesEF_2ndOrdre)

            ResultatsEF_1erOrdre = New Cls_ResultatsEF(MyPortique.ResultatsEF_1erOrdre)
            ' lOK chains the result sets in a fixed order: first order, first order with +phi and
            ' -phi, then second order, then second order with +phi and -phi. A set is taken only
            ' when every earlier one reports a completed analysis and its own flag is set. For
            ' example, if the first-order results are not complete, none of the five later sets is
            ' taken.
            lOK = ResultatsEF_1erOrdre.AnalysisCompleted()
            If lOK AndAlso l1erOrdre_AvecPhi Then
                ResultatsEF_1erOrdre_PlusPhi = New Cls_ResultatsEF(MyPortique.ResultatsEF_1erOrdre_PlusPhi)
                lOK = ResultatsEF_1erOrdre_PlusPhi.AnalysisCompleted()
            End If
            If lOK AndAlso l1erOrdre_AvecPhi Then
                ResultatsEF_1erOrdre_MoinsPhi = New Cls_ResultatsEF(MyPortique.ResultatsEF_1erOrdre_MoinsPhi)
                lOK = ResultatsEF_1erOrdre_MoinsPhi.AnalysisCompleted()
            End If
            'résultats 2nd Ordre
            If lOK AndAlso l2ndOrdre_SansPhi Then
                ResultatsEF_2ndOrdre = New Cls_ResultatsEF(MyPortique.ResultatsEF_2ndOrdre)
                lOK = ResultatsEF_2ndOrdre.AnalysisCompleted()
            End If
            If lOK AndAlso l2ndOrdre_AvecPhi Then
                ResultatsEF_2ndOrdre_PlusPhi = New Cls_ResultatsEF(MyPortique.ResultatsEF_2ndOrdre_PlusPhi)
                lOK = ResultatsEF_2ndOrdre_PlusPhi.AnalysisCompleted()
            End If
            If lOK AndAlso l2ndOrdre_AvecPhi Then
                ResultatsEF_2ndOrdre_MoinsPhi = New Cls_ResultatsEF(MyPortique.ResultatsEF_2ndOrdre_MoinsPhi)
                lOK = ResultatsEF_2ndOrdre_MoinsPhi.AnalysisCompleted()
            End If

        End If

        ' These status flags are taken whatever lCopyModeleEF is.
        lCalculated = MyPortique.lCalculated
        lVerified = MyPortique.lVerified


        lSeismeLimitePhi = MyPortique.lSeismeLimitePhi
        lModified = MyPortique.lModified

        ' Envelope maxima of forces, loads, internal forces and displacement are taken as stored
        ' values, not recomputed from results.
        FhMax = MyPortique.FhMax
        FvMax = MyPortique.FvMax
        qhMax = MyPortique.qhMax
        qvMax = MyPortique.qvMax
        Nmax = MyPortique.Nmax
        Tmax = MyPortique.Tmax
        Mmax = MyPortique.Mmax
        Umax = MyPortique.Umax

        NoteCalculPerso = MyPortique.NoteCalculPerso

    End Sub
    ''' <summary>
    ''' Only columns and rafters count here; parapets, ridge posts and floor beams add nothing to
    ''' this mass.
    ''' </summary>
    Public ReadOnly Property Masse As Double
        Get
            Return MassePoteaux + MassePoutres
        End Get
    End Property

    Public ReadOnly Property MassePoteaux As Double
        Get
            Dim res As Double = 0.0
            For k As Integer = 0 To Me.Poteaux.Count - 1
                res += Poteaux(k).Masse
            Next
            Return res
        End Get
    End Property
    Public ReadOnly Property MassePoutres As Double
        Get
            Dim res As Double = 0.0
            For k As Integer = 0 To Me.Poutres.Count - 1
                res += Poutres(k).Masse
            Next
            Return res
        End Get
    End Property
    ''' <summary>
    ''' One span between each pair of neighbouring columns: 4 columns give 3 spans, and an empty
    ''' column list gives -1.
    ''' </summary>
    Public ReadOnly Property nbSpans As Integer
        Get
            Return Me.Poteaux.Count - 1
        End Get
    End Property

    ''' <summary>
    ''' Draw the building over the z range [0, HPoteaux] and [xRef+kSigne* EpLongPan, xRef+kSigne* 0] 
    ''' </summary>
    ''' <param name="MyGr">handle of the platform with which we draw</param>
    ''' <param name="MyParAff">defines how geometries are drawn on screen (scale etc..)</param>
    ''' <param name="xRef">reference distance from origin for traversees</param>
    ''' <param name="kSigne">+1 or -1 for drawing portiques on the right or the left of xRef </param>
    ''' <param name="HPoteaux">height of the walls, even for a roof structure</param>
    ''' <param name="EpLongPan">length of the building along longpan</param>
    ''' <remarks>this drawing code allows integration of the projected area of frames etc>>> to be done once and for all for all calculations</remarks>
    Public Sub Draw(ByVal MyGr As System.Drawing.Graphics, ByVal MyParAff As struc_Affichage,
                    ByVal xRef As Double, ByVal kSigne As Double, ByVal HPoteaux As Double, ByVal EpLongPan As Double)

        Dim i As Integer
        Dim hPoutre As Double
        Dim jPot As Double

        'definitions brushes
        Dim BrushPoteau As New SolidBrush(ColorPoteau)
        Dim BrushPoutre As New SolidBrush(ColorPoutre)
        Dim BrushBardage As New SolidBrush(System.Drawing.Color.Gray)
        Dim Pen1 As New Pen(Color.Black, 1)

        'boucle sur tous les poteaux
        Dim iPoutre As Integer
        Dim H1, H2, L1, L2, H3, L3 As Double
        Dim k As Integer
        Dim j As Integer

        ' Each column is a rectangle centred on its Position, as wide as its section height, from
        ' its own foot level up to HPoteaux. kSigne mirrors it about xRef: with xRef = 10, kSigne
        ' = -1, Position 6 and H 0.4, x runs from 4.2 to 3.8.
        For k = 0 To Poteaux.Count - 1 Step 1
            L1 = Poteaux(k).Position
            H1 = Poteaux(k).Section.H
            Mod_OutilsGraphiques.AddRectanglePlein(MyGr, BrushPoteau, Pen1,
                                                   xRef + kSigne * (L1 - H1 / 2),
                                                   zPiedsPoteaux(k),
                                                   xRef + kSigne * (L1 + H1 / 2),
                                                   HPoteaux, MyParAff, True, True)
        Next

        'dessin des traverses
        iPoutre = CInt(2 * (Poteaux.Count - 1))

        ' Span j has two rafters, Poutres(2j) on the left and Poutres(2j+1) on the right. They
        ' meet at a ridge point placed at fraction pFaitage(j) of the span, at height HFaitage(j).
        ' With columns at 0 and 20 and pFaitage 0.5, the ridge sits at xRef + kSigne * 10.
        For j = 0 To Poteaux.Count - 2
            k = CInt(2 * j)
            L1 = xRef + kSigne * (Poteaux(j).Position + Poteaux(j).Section.H / 2)
            H2 = HPoteaux

            L2 = xRef + kSigne * (Poteaux(j).Position + (Poteaux(j + 1).Position - Poteaux(j).Position) * pFaitage(j))
            H3 = HFaitage(j)
            hPoutre = Poutres(k).Section.H

            If Jarrets(k).lJarret Then

            End If

            ' The left rafter runs from the inner face of the left column at eave height to the
            ' ridge point. It is drawn with its own section depth hanging below that top line.
            Mod_OutilsGraphiques.AddQuadrilaterePlein(MyGr, BrushPoutre, L1, H2, L2, H3, L2, H3 - hPoutre, L1, H2 - hPoutre, MyParAff, True)

            k += 1
            L1 = L2
            H2 = H3
            ' The right rafter starts at the inner face of the right column at eave height and
            ' ends at the same ridge point (L2, H3). The values set on the two lines above are
            ' replaced here.
            L1 = xRef + kSigne * (Poteaux(j + 1).Position - Poteaux(j + 1).Section.H / 2)
            H2 = HPoteaux
            hPoutre = Poutres(k).Section.H

            Mod_OutilsGraphiques.AddQuadrilaterePlein(MyGr, BrushPoutre, L1, H2, L2, H3, L2, H3 - hPoutre, L1, H2 - hPoutre, MyParAff, True)
        Next

        ' dessin des longs pans
        If EpLongPan > 0 Then
            ' Side walls are drawn only for a positive length. They are placed outside the outer
            ' faces of the first and last columns, from z = 0 to HPoteaux, each EpLongPan wide in
            ' the direction set by kSigne.
            jPot = Poteaux(0).Position - Poteaux(0).Section.H / 2
            Mod_OutilsGraphiques.AddRectanglePlein(MyGr, BrushBardage, Pen1,
                                                   xRef + kSigne * jPot,
                                                   0,
                                                   xRef + kSigne * (jPot - EpLongPan),
                                                   HPoteaux, MyParAff, True, True)

            jPot = Poteaux(Poteaux.Count - 1).Position + Poteaux(Poteaux.Count - 1).Section.H / 2
            Mod_OutilsGraphiques.AddRectanglePlein(MyGr, BrushBardage, Pen1,
                                                   xRef + kSigne * jPot,
                                                   0,
                                                   xRef + kSigne * (jPot + EpLongPan),
                                                   HPoteaux, MyParAff, True, True)

        End If

        ' Only the brushes and pen created in this method are disposed; the Graphics object
        ' belongs to the caller and stays open.
        BrushPoteau.Dispose()
        BrushPoutre.Dispose()
        BrushBardage.Dispose()
        Pen1.Dispose()


    End Sub
End Class
