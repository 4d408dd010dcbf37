' Collects geometry and bookkeeping helpers for the portal frame. They work out how many
' sub-segments an element is split into, which element numbers belong to the curtain-wall set,
' where each post axis lies across the width, the slope of each rafter, the peak height, the
' largest load magnitudes, and how result-type codes and active-case ordinals map back to list
' indices. All of them read state shared across the partial class, chiefly Poteaux, Poutres,
' PoutresPlancher, PoteauxFaitage, the two parapets, HFaitage, pFaitage, CasCharges and the ELU
' and ELS combination lists. AnglePoutre builds on yPoteau, and FindLoadsMax reads each rafter's
' stored Angle, so those angles must be set before the maxima are searched. The integer produced
' by IndexTypeResultats is the Enu_TypeResultats value that IndexTypeImperfection and
' IndexCasChargesOUCombinaisons branch on.
Imports Elnevik_LTBN_PTP
Imports Elnevik_Modal2D_NET
Imports Elnevik_Analys2D_PTP

Partial Public Class Cls_Portique

    ' Position du portique

    ' Elements en travee définissant la structure du batiment le long du portique
    ' Poteaux au faitage
    ' Poutres plancher
    ' Acrotere

    ' Position relative du faitage par rapport à la toiture 0 à l'aplomb du poteau i - 1 et 1 à l'aplomb du poteau i
    ' Hauteur du faitage au dessus du poteau hors acrotere


    ' Liste des Cas de charges pour ce portique
    ' Liste des combinaisons ELU pour ce portique
    ' Liste des combinaisons ELS pour ce portique

    ' Nombre de troncons initial pour tous les éléments


    Private Function nbTroncons(ByVal MyElement As enu_Elements,
                       ByVal lLocal2ndOrder As Boolean,
                       ByVal LongueurTotale As Double,
                       ByVal LongueurTroncon As Double) As Integer
        ' Scales the element's initial segment count by the ratio of segment length to total
        ' length. It returns 0 when local second-order effects are off or when the scaled count
        ' does not exceed 1, and otherwise rounds the scaled count and makes it even.
        nbTroncons = 0
        If lLocal2ndOrder Then
            nbTroncons = nbTronconsIni(MyElement)
        End If
        ' Without local second order the count is still 0 here, so the product is 0 and the test
        ' sends it to the zero branch. Example: initial count 10, segment 3, total 10 gives 3,
        ' which is above 1, so the Else branch runs.
        If nbTroncons * LongueurTroncon / LongueurTotale <= 1 Then
            nbTroncons = 0
        Else
            ' CInt rounds to the nearest integer with ties going to even, so the example gives 3
            ' and a ratio of 2.5 would give 2.
            nbTroncons = CInt(nbTroncons * LongueurTroncon / LongueurTotale)
            ' Odd counts are raised by one so that any nonzero result is even: in the example 3
            ' becomes 4.
            If nbTroncons Mod 2 = 1 Then nbTroncons += 1
        End If
    End Function


    '---------------------------------------------------------------------------
    '   Retourne la valeur vrai si l'element est un element de Mur Rideau
    '---------------------------------------------------------------------------
    Public Function ElementMSurf(iElement As Integer) As Boolean
        ' Tells whether an element number is in the set treated as curtain-wall members. That set
        ' is the first and last post, every number from Poteaux.Count up to three times the last
        ' post index, and the two numbers just after the floor beams and ridge posts, which the
        ' inline notes label as the left and right parapet.
        Dim iElementLast As Integer, nbT As Integer

        ' With 3 posts iElementLast is 2, so elements 0, 2, 3 to 6, 7 + nbPoutresPlancher +
        ' nbPoteauxFaitage and the number after it return True, while the middle post 1 returns
        ' False.
        nbT = Poteaux.Count - 1
        iElementLast = nbT
        If iElement = 0 Then
            ElementMSurf = True
        ElseIf iElement = iElementLast Then
            ElementMSurf = True
        ElseIf iElement >= (iElementLast + 1) AndAlso iElement <= 3 * iElementLast Then
            ElementMSurf = True
        ElseIf iElement = 3 * iElementLast + nbPoutresPlancher + nbPoteauxFaitage + 1 Then 'Acrotere gauche
            ElementMSurf = True
        ElseIf iElement = 3 * iElementLast + nbPoutresPlancher + nbPoteauxFaitage + 2 Then 'Acrotere droite
            ElementMSurf = True
        Else
            ElementMSurf = False
        End If
    End Function


    ''' <summary>
    ''' Returns the planar Euclidean distance between two nodes of the modal model, from their X and
    ''' Y coordinates; swapping the two nodes gives the same result.
    ''' </summary>
    Private Function Distance2NoeudsModal(ByVal iNoeud1 As Integer, ByVal iNoeud2 As Integer)
        Return Math.Sqrt((ModeleModal.NOEUDS.X(iNoeud1) - ModeleModal.NOEUDS.X(iNoeud2)) ^ 2 +
                         (ModeleModal.NOEUDS.Y(iNoeud1) - ModeleModal.NOEUDS.Y(iNoeud2)) ^ 2)
    End Function


    ''' <summary>
    ''' Starts from post height plus parapet height and raises it to any larger ridge height in
    ''' HFaitage; when HFaitage is empty the loop is skipped and the sum is returned.
    ''' </summary>
    Public Function HauteurMax(ByVal HPoteaux As Double, ByVal HAcrotere As Double) As Double
        Dim i As Integer

        HauteurMax = HPoteaux + HAcrotere
        For i = 0 To HFaitage.GetUpperBound(0)
            HauteurMax = Math.Max(HauteurMax, HFaitage(i))
        Next i
    End Function


    ''' <summary>
    ''' Gives the slope, in radians, of one rafter in a bay: IndicePoutre 0 is the rafter from the
    ''' left post, and any other value is the one from the right post. Rise is the bay's ridge
    ''' height minus the building's post height, and run goes from the post's inner face to the
    ''' ridge.
    ''' </summary>
    Public Function AnglePoutre(ByVal IndiceTravee As Integer, ByVal IndicePoutre As Integer, ByVal MyBuilding As Cls_Batiment) As Double
        Dim Hg As Double
        Dim Hd As Double
        Dim Yg As Double
        Dim Yd As Double

        ' Hg is the building's post height, the same for every bay, while Hd is this bay's own
        ' ridge height.
        Hg = MyBuilding.HPoteaux
        Hd = HFaitage(IndiceTravee)

        ' The ridge's horizontal position is interpolated between the bay's two post axes by
        ' pFaitage, where 0 puts it over the left post and 1 over the right post.
        Yd = yPoteau(IndiceTravee, MyBuilding) + pFaitage(IndiceTravee) * (yPoteau(IndiceTravee + 1, MyBuilding) - yPoteau(IndiceTravee, MyBuilding))

        ' The left rafter's run starts half a section depth inside the left post axis. The right
        ' rafter's run starts half a depth inside the right post, so its run is negative and a
        ' rising roof gives it a negative angle.
        If IndicePoutre = 0 Then
            Yg = yPoteau(IndiceTravee, MyBuilding) + Poteaux(IndiceTravee).Section.H / 2.0
        Else
            Yg = yPoteau(IndiceTravee + 1, MyBuilding) - Poteaux(IndiceTravee + 1).Section.H / 2.0
        End If

        ' Example: posts at 0 and 20, pFaitage 0.5, section depth 0.4, post height 6 and ridge
        ' 7.96. The left rafter gives Atan(1.96 / 9.8) ≈ 0.197 rad and the right rafter Atan(1.96
        ' / −9.8) ≈ −0.197 rad. A zero run makes the ratio infinite and gives ±π/2, or NaN if the
        ' rise is also zero.
        AnglePoutre = Math.Atan((Hd - Hg) / (Yd - Yg))
    End Function


    ''' <summary>
    ''' Returns the horizontal coordinate of a post axis. For the first and last posts with
    ''' architect dimensions, the axis sits inside the wall by the wall thickness plus half the
    ''' section depth. Otherwise those two posts sit exactly at 0 and at the width, and inner posts
    ''' use their stored Position. Example: width 20, wall thickness 0.1 and depth 0.4 give 0.3 and
    ''' 19.7.
    ''' </summary>
    Public Function yPoteau(ByVal IndicePoteau As Integer, ByVal MyBuilding As Cls_Batiment) As Double
        ' Index 0 is tested first, so a frame with a single post is always placed by this branch.
        If IndicePoteau = 0 Then
            If MyBuilding.TypeDeDimensions = enu_TypeOfDimensions.Architect Then
                yPoteau = MyBuilding.EpLongpan + Poteaux(IndicePoteau).Section.H / 2.0
            Else
                yPoteau = 0
            End If
        ElseIf IndicePoteau = Poteaux.Count - 1 Then
            If MyBuilding.TypeDeDimensions = enu_TypeOfDimensions.Architect Then
                yPoteau = MyBuilding.Largeur - MyBuilding.EpLongpan - Poteaux(IndicePoteau).Section.H / 2.0
            Else
                yPoteau = MyBuilding.Largeur
            End If
        Else
            yPoteau = Poteaux(IndicePoteau).Position
        End If
    End Function


    ''' <summary>
    ''' Applies the same placement rule as the overload above. Dimension type, wall thickness and
    ''' width are passed in as values rather than read from a Cls_Batiment, so callers can supply
    ''' them directly.
    ''' </summary>
    Public Function yPoteau(ByVal IndicePoteau As Integer,
                            ByVal MyTypeDeDimensions As enu_TypeOfDimensions,
                            ByVal MyEpLongpan As Double,
                            ByVal MyLargeur As Double)
        If IndicePoteau = 0 Then
            If MyTypeDeDimensions = enu_TypeOfDimensions.Architect Then
                yPoteau = MyEpLongpan + Poteaux(IndicePoteau).Section.H / 2.0
            Else
                yPoteau = 0.0
            End If
        ElseIf IndicePoteau = Poteaux.Count - 1 Then
            If MyTypeDeDimensions = enu_TypeOfDimensions.Architect Then
                yPoteau = MyLargeur - MyEpLongpan - Poteaux(IndicePoteau).Section.H / 2.0
            Else
                yPoteau = MyLargeur
            End If
        Else
            yPoteau = Poteaux(IndicePoteau).Position
        End If
    End Function


    ''' <summary>
    ''' Returns an axis position with no wall-thickness adjustment: 0 for the first post and the
    ''' stored Position for every other post. This includes the last post, which yPoteau instead
    ''' places from the building width.
    ''' </summary>
    Public Function AxePosition(ByVal IndicePoteau As Integer)
        If IndicePoteau = 0 Then
            AxePosition = 0.0
        Else
            AxePosition = Poteaux(IndicePoteau).Position
        End If
    End Function


    '---------------------------------------------------------------------------
    '   Recherche de la charge max du portique dans la direction des Y globale (Z local)
    '---------------------------------------------------------------------------
    Public Sub FindLoadsMax(ByVal iCas As Integer)
        ' recherche de la charge ponctuelle maxi
        FvMax = 0
        ' The four maxima are reset before the scan, so afterwards they reflect only the loads met
        ' in this call.
        FhMax = 0
        qvMax = 0
        qhMax = 0

        ' Fv and Fh hold absolute values in the global vertical and horizontal directions before
        ' being compared with the running maxima; qv and qh do the same for distributed
        ' intensities.
        Dim Fv As Double  'Charge ponctuelle vertical
        Dim Fh As Double  'Charge ponctuelle horizontale
        Dim qh As Double
        Dim qv As Double
        Dim nT As Short
        ' nT is the last post index, which is also the number of bays, since each bay lies between
        ' two consecutive posts.
        nT = Poteaux.Count - 1

        ' The loop counter is iCas itself, so every load case in CasCharges is scanned and the
        ' maxima cover all included cases together. A case is included when it is a user case or
        ' when lSHOWALLLOADCASES is set.
        For iCas = 0 To CasCharges.Count - 1
            If CasCharges(iCas).Type = Enu_TypeCasCharges.User OrElse lSHOWALLLOADCASES Then
                'POTEAUX
                For iPot = 0 To nT
                    'FORCES PONCTUELLES
                    For iCharge = 0 To Poteaux(iPot).ChargesConcentrees.Count - 1
                        ' Only loads tied to the current case count; each load's case index is
                        ' compared with the position in CasCharges.
                        If Poteaux(iPot).ChargesConcentrees(iCharge).iCasDeCharges = iCas Then
                            ' For posts, a load not in the global frame is taken with its
                            ' components swapped, so the local horizontal becomes the global
                            ' vertical because the post's own axis is vertical.
                            If Poteaux(iPot).ChargesConcentrees(iCharge).Repere = Enu_Reperes.Globale Then
                                Fv = Math.Abs(Poteaux(iPot).ChargesConcentrees(iCharge).Fv)
                                Fh = Math.Abs(Poteaux(iPot).ChargesConcentrees(iCharge).Fh)
                            Else
                                Fv = Math.Abs(Poteaux(iPot).ChargesConcentrees(iCharge).Fh)
                                Fh = Math.Abs(Poteaux(iPot).ChargesConcentrees(iCharge).Fv)
                            End If
                            If Fv > FvMax Then FvMax = Fv
                            If Fh > FhMax Then FhMax = Fh
                        End If
                    Next

                    'FORCES REPARTIES
                    For iCharge = 0 To Poteaux(iPot).ChargesReparties.Count - 1
                        If Poteaux(iPot).ChargesReparties(iCharge).iCasDeCharges = iCas Then
                            If Poteaux(iPot).ChargesReparties(iCharge).Repere = Enu_Reperes.Globale Then
                                ' Both end intensities of a distributed load are checked: the
                                ' first pair here, and the second pair by the shared comparison
                                ' after the If block.
                                qv = Math.Abs(Poteaux(iPot).ChargesReparties(iCharge).qv1)
                                qh = Math.Abs(Poteaux(iPot).ChargesReparties(iCharge).qh1)
                                If qv > qvMax Then qvMax = qv
                                If qh > qhMax Then qhMax = qh
                                qv = Math.Abs(Poteaux(iPot).ChargesReparties(iCharge).qv2)
                                qh = Math.Abs(Poteaux(iPot).ChargesReparties(iCharge).qh2)
                            Else
                                qv = Math.Abs(Poteaux(iPot).ChargesReparties(iCharge).qh1)
                                qh = Math.Abs(Poteaux(iPot).ChargesReparties(iCharge).qv1)
                                If qv > qvMax Then qvMax = qv
                                If qh > qhMax Then qhMax = qh
                                qv = Math.Abs(Poteaux(iPot).ChargesReparties(iCharge).qh2)
                                qh = Math.Abs(Poteaux(iPot).ChargesReparties(iCharge).qv2)
                            End If
                            ' This comparison handles the second end (qv2/qh2) for both branches.
                            If qv > qvMax Then qvMax = qv
                            If qh > qhMax Then qhMax = qh
                        End If
                    Next
                Next iPot

                'POUTRES DE TRAVEES
                For iTrav = 0 To nT - 1
                    'POUTRE GAUCHE
                    'FORCES PONCTUELLES
                    For iCharge = 0 To Poutres(2 * iTrav).ChargesConcentrees.Count - 1
                        If Poutres(2 * iTrav).ChargesConcentrees(iCharge).iCasDeCharges = iCas Then
                            ' Rafter loads are rotated only when they are in the local frame, and
                            ' any other frame value is read as global; the post tests above use
                            ' the opposite condition.
                            If Poutres(2 * iTrav).ChargesConcentrees(iCharge).Repere = Enu_Reperes.Local Then
                                ' Local components become global ones through the rafter angle a:
                                ' vertical = Fv·cos a + Fh·sin a, and horizontal = Fh·cos a −
                                ' Fv·sin a. Example: a = 0.2 with local Fv 10 and Fh 0 gives
                                ' vertical 9.80 and horizontal 1.99.
                                Fv = Math.Abs(Poutres(2 * iTrav).ChargesConcentrees(iCharge).Fv * Math.Cos(Poutres(2 * iTrav).Angle) + Poutres(2 * iTrav).ChargesConcentrees(iCharge).Fh * Math.Sin(Poutres(2 * iTrav).Angle))
                                Fh = Math.Abs(Poutres(2 * iTrav).ChargesConcentrees(iCharge).Fh * Math.Cos(Poutres(2 * iTrav).Angle) - Poutres(2 * iTrav).ChargesConcentrees(iCharge).Fv * Math.Sin(Poutres(2 * iTrav).Angle))
                            Else
                                Fv = Math.Abs(Poutres(2 * iTrav).ChargesConcentrees(iCharge).Fv)
                                Fh = Math.Abs(Poutres(2 * iTrav).ChargesConcentrees(iCharge).Fh)
                            End If
                            If Fv > FvMax Then FvMax = Fv
                            If Fh > FhMax Then FhMax = Fh
                        End If
                    Next

                    'FORCES REPARTIES
                    For iCharge = 0 To Poutres(2 * iTrav).ChargesReparties.Count - 1
                        If Poutres(2 * iTrav).ChargesReparties(iCharge).iCasDeCharges = iCas Then
                            If Poutres(2 * iTrav).ChargesReparties(iCharge).Repere = Enu_Reperes.Local Then
                                ' Each end intensity of a local distributed load is rotated
                                ' separately with the same formula before being compared.
                                qv = Math.Abs(Poutres(2 * iTrav).ChargesReparties(iCharge).qv1 * Math.Cos(Poutres(2 * iTrav).Angle) + Poutres(2 * iTrav).ChargesReparties(iCharge).qh1 * Math.Sin(Poutres(2 * iTrav).Angle))
                                qh = Math.Abs(Poutres(2 * iTrav).ChargesReparties(iCharge).qh1 * Math.Cos(Poutres(2 * iTrav).Angle) - Poutres(2 * iTrav).ChargesReparties(iCharge).qv1 * Math.Sin(Poutres(2 * iTrav).Angle))
                                If qv > qvMax Then qvMax = qv
                                If qh > qhMax Then qhMax = qh
                                qv = Math.Abs(Poutres(2 * iTrav).ChargesReparties(iCharge).qv2 * Math.Cos(Poutres(2 * iTrav).Angle) + Poutres(2 * iTrav).ChargesReparties(iCharge).qh2 * Math.Sin(Poutres(2 * iTrav).Angle))
                                qh = Math.Abs(Poutres(2 * iTrav).ChargesReparties(iCharge).qh2 * Math.Cos(Poutres(2 * iTrav).Angle) - Poutres(2 * iTrav).ChargesReparties(iCharge).qv2 * Math.Sin(Poutres(2 * iTrav).Angle))
                            Else
                                qv = Math.Abs(Poutres(2 * iTrav).ChargesReparties(iCharge).qv1)
                                qh = Math.Abs(Poutres(2 * iTrav).ChargesReparties(iCharge).qh1)
                                If qv > qvMax Then qvMax = qv
                                If qh > qhMax Then qhMax = qh
                                qv = Math.Abs(Poutres(2 * iTrav).ChargesReparties(iCharge).qv2)
                                qh = Math.Abs(Poutres(2 * iTrav).ChargesReparties(iCharge).qh2)
                            End If
                            If qv > qvMax Then qvMax = qv
                            If qh > qhMax Then qhMax = qh
                        End If
                    Next

                    'POUTRE DROITE
                    'FORCES PONCTUELLES
                    For iCharge = 0 To Poutres(2 * iTrav + 1).ChargesConcentrees.Count - 1
                        ' The right rafter of a bay is at 2·iTrav + 1 and the left one at 2·iTrav,
                        ' so Poutres must hold two entries per bay.
                        If Poutres(2 * iTrav + 1).ChargesConcentrees(iCharge).iCasDeCharges = iCas Then
                            If Poutres(2 * iTrav + 1).ChargesConcentrees(iCharge).Repere = Enu_Reperes.Local Then
                                ' The right rafter uses the same formula as the left one, but with
                                ' the negated angle −a.
                                Fv = Math.Abs(Poutres(2 * iTrav + 1).ChargesConcentrees(iCharge).Fv * Math.Cos(-Poutres(2 * iTrav + 1).Angle) + Poutres(2 * iTrav + 1).ChargesConcentrees(iCharge).Fh * Math.Sin(-Poutres(2 * iTrav + 1).Angle))
                                Fh = Math.Abs(Poutres(2 * iTrav + 1).ChargesConcentrees(iCharge).Fh * Math.Cos(-Poutres(2 * iTrav + 1).Angle) - Poutres(2 * iTrav + 1).ChargesConcentrees(iCharge).Fv * Math.Sin(-Poutres(2 * iTrav + 1).Angle))
                            Else
                                Fv = Math.Abs(Poutres(2 * iTrav + 1).ChargesConcentrees(iCharge).Fv)
                                Fh = Math.Abs(Poutres(2 * iTrav + 1).ChargesConcentrees(iCharge).Fh)
                            End If
                            If Fv > FvMax Then FvMax = Fv
                            If Fh > FhMax Then FhMax = Fh
                        End If
                    Next

                    'FORCES REPARTIES
                    For iCharge = 0 To Poutres(2 * iTrav + 1).ChargesReparties.Count - 1
                        If Poutres(2 * iTrav + 1).ChargesReparties(iCharge).iCasDeCharges = iCas Then
                            If Poutres(2 * iTrav + 1).ChargesReparties(iCharge).Repere = Enu_Reperes.Local Then
                                qv = Math.Abs(Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qv1 * Math.Cos(-Poutres(2 * iTrav + 1).Angle) + Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qh1 * Math.Sin(-Poutres(2 * iTrav + 1).Angle))
                                qh = Math.Abs(Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qh1 * Math.Cos(-Poutres(2 * iTrav + 1).Angle) - Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qv1 * Math.Sin(-Poutres(2 * iTrav + 1).Angle))
                                If qv > qvMax Then qvMax = qv
                                If qh > qhMax Then qhMax = qh
                                qv = Math.Abs(Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qv2 * Math.Cos(-Poutres(2 * iTrav + 1).Angle) + Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qh2 * Math.Sin(-Poutres(2 * iTrav + 1).Angle))
                                qh = Math.Abs(Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qh2 * Math.Cos(-Poutres(2 * iTrav + 1).Angle) - Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qv2 * Math.Sin(-Poutres(2 * iTrav + 1).Angle))
                            Else
                                qv = Math.Abs(Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qv1)
                                qh = Math.Abs(Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qh1)
                                If qv > qvMax Then qvMax = qv
                                If qh > qhMax Then qhMax = qh
                                qv = Math.Abs(Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qv2)
                                qh = Math.Abs(Poutres(2 * iTrav + 1).ChargesReparties(iCharge).qh2)
                            End If
                            If qv > qvMax Then qvMax = qv
                            If qh > qhMax Then qhMax = qh
                        End If
                    Next

                Next iTrav

                'LES POUTRES PLANCHERS
                For iTrav = 0 To nT - 1
                    ' Each bay is read either as a floor beam or as a ridge post. Any bay not
                    ' marked PoutrePlancher is read from PoteauxFaitage, so both lists are indexed
                    ' by bay number and need an entry at iTrav for whichever kind the bay is read
                    ' as.
                    If ElementEnTravee(iTrav) = enu_ElementEnTravee.PoutrePlancher Then

                        'FORCES PONCTUELLES
                        For iCharge = 0 To PoutresPlancher(iTrav).ChargesConcentrees.Count - 1
                            ' Floor-beam loads are taken as stored, with no frame test and no
                            ' rotation.
                            If PoutresPlancher(iTrav).ChargesConcentrees(iCharge).iCasDeCharges = iCas Then
                                Fv = Math.Abs(PoutresPlancher(iTrav).ChargesConcentrees(iCharge).Fv)
                                Fh = Math.Abs(PoutresPlancher(iTrav).ChargesConcentrees(iCharge).Fh)
                                If Fv > FvMax Then FvMax = Fv
                                If Fh > FhMax Then FhMax = Fh
                            End If
                        Next

                        'FORCES REPARTIES
                        For iCharge = 0 To PoutresPlancher(iTrav).ChargesReparties.Count - 1
                            If PoutresPlancher(iTrav).ChargesReparties(iCharge).iCasDeCharges = iCas Then
                                qv = Math.Abs(PoutresPlancher(iTrav).ChargesReparties(iCharge).qv1)
                                qh = Math.Abs(PoutresPlancher(iTrav).ChargesReparties(iCharge).qh1)
                                If qv > qvMax Then qvMax = qv
                                If qh > qhMax Then qhMax = qh
                                qv = Math.Abs(PoutresPlancher(iTrav).ChargesReparties(iCharge).qv2)
                                qh = Math.Abs(PoutresPlancher(iTrav).ChargesReparties(iCharge).qh2)
                                If qv > qvMax Then qvMax = qv
                                If qh > qhMax Then qhMax = qh
                            End If
                        Next
                    Else

                        'FORCES PONCTUELLES
                        For iCharge = 0 To PoteauxFaitage(iTrav).ChargesConcentrees.Count - 1
                            ' Ridge posts follow the same rule as the main posts: loads not in the
                            ' global frame have their components swapped.
                            If PoteauxFaitage(iTrav).ChargesConcentrees(iCharge).iCasDeCharges = iCas Then
                                If PoteauxFaitage(iTrav).ChargesConcentrees(iCharge).Repere = Enu_Reperes.Globale Then
                                    Fv = Math.Abs(PoteauxFaitage(iTrav).ChargesConcentrees(iCharge).Fv)
                                    Fh = Math.Abs(PoteauxFaitage(iTrav).ChargesConcentrees(iCharge).Fh)
                                Else
                                    Fv = Math.Abs(PoteauxFaitage(iTrav).ChargesConcentrees(iCharge).Fh)
                                    Fh = Math.Abs(PoteauxFaitage(iTrav).ChargesConcentrees(iCharge).Fv)
                                End If
                                If Fv > FvMax Then FvMax = Fv
                                If Fh > FhMax Then FhMax = Fh
                            End If
                        Next

                        'FORCES REPARTIES
                        For iCharge = 0 To PoteauxFaitage(iTrav).ChargesReparties.Count - 1
                            If PoteauxFaitage(iTrav).ChargesReparties(iCharge).iCasDeCharges = iCas Then
                                If PoteauxFaitage(iTrav).ChargesReparties(iCharge).Repere = Enu_Reperes.Globale Then
                                    qv = Math.Abs(PoteauxFaitage(iTrav).ChargesReparties(iCharge).qv1)
                                    qh = Math.Abs(PoteauxFaitage(iTrav).ChargesReparties(iCharge).qh1)
                                    If qv > qvMax Then qvMax = qv
                                    If qh > qhMax Then qhMax = qh
                                    qv = Math.Abs(PoteauxFaitage(iTrav).ChargesReparties(iCharge).qv2)
                                    qh = Math.Abs(PoteauxFaitage(iTrav).ChargesReparties(iCharge).qh2)
                                Else
                                    qv = Math.Abs(PoteauxFaitage(iTrav).ChargesReparties(iCharge).qh1)
                                    qh = Math.Abs(PoteauxFaitage(iTrav).ChargesReparties(iCharge).qv1)
                                    If qv > qvMax Then qvMax = qv
                                    If qh > qhMax Then qhMax = qh
                                    qv = Math.Abs(PoteauxFaitage(iTrav).ChargesReparties(iCharge).qh2)
                                    qh = Math.Abs(PoteauxFaitage(iTrav).ChargesReparties(iCharge).qv2)
                                End If
                                If qv > qvMax Then qvMax = qv
                                If qh > qhMax Then qhMax = qh
                            End If
                        Next
                    End If
                Next

                'ACROTERE GAUCHE
                For iCharge = 0 To AcrotereGauche.ChargesConcentrees.Count - 1
                    ' Each parapet is a single element, scanned once per load case with the same
                    ' frame rule as the posts.
                    If AcrotereGauche.ChargesConcentrees(iCharge).iCasDeCharges = iCas Then
                        If AcrotereGauche.ChargesConcentrees(iCharge).Repere = Enu_Reperes.Globale Then
                            Fv = Math.Abs(AcrotereGauche.ChargesConcentrees(iCharge).Fv)
                            Fh = Math.Abs(AcrotereGauche.ChargesConcentrees(iCharge).Fh)
                        Else
                            Fv = Math.Abs(AcrotereGauche.ChargesConcentrees(iCharge).Fh)
                            Fh = Math.Abs(AcrotereGauche.ChargesConcentrees(iCharge).Fv)
                        End If
                        If Fv > FvMax Then FvMax = Fv
                        If Fh > FhMax Then FhMax = Fh
                    End If
                Next

                'FORCES REPARTIES
                For iCharge = 0 To AcrotereGauche.ChargesReparties.Count - 1
                    If AcrotereGauche.ChargesReparties(iCharge).iCasDeCharges = iCas Then
                        If AcrotereGauche.ChargesReparties(iCharge).Repere = Enu_Reperes.Globale Then
                            qv = Math.Abs(AcrotereGauche.ChargesReparties(iCharge).qv1)
                            qh = Math.Abs(AcrotereGauche.ChargesReparties(iCharge).qh1)
                            If qv > qvMax Then qvMax = qv
                            If qh > qhMax Then qhMax = qh
                            qv = Math.Abs(AcrotereGauche.ChargesReparties(iCharge).qv2)
                            qh = Math.Abs(AcrotereGauche.ChargesReparties(iCharge).qh2)
                        Else
                            qv = Math.Abs(AcrotereGauche.ChargesReparties(iCharge).qh1)
                            qh = Math.Abs(AcrotereGauche.ChargesReparties(iCharge).qv1)
                            If qv > qvMax Then qvMax = qv
                            If qh > qhMax Then qhMax = qh
                            qv = Math.Abs(AcrotereGauche.ChargesReparties(iCharge).qh2)
                            qh = Math.Abs(AcrotereGauche.ChargesReparties(iCharge).qv2)
                        End If
                        If qv > qvMax Then qvMax = qv
                        If qh > qhMax Then qhMax = qh
                    End If
                Next

                'ACROTERE DROIT
                For iCharge = 0 To AcrotereDroite.ChargesConcentrees.Count - 1
                    If AcrotereDroite.ChargesConcentrees(iCharge).iCasDeCharges = iCas Then
                        If AcrotereDroite.ChargesConcentrees(iCharge).Repere = Enu_Reperes.Globale Then
                            Fv = Math.Abs(AcrotereDroite.ChargesConcentrees(iCharge).Fv)
                            Fh = Math.Abs(AcrotereDroite.ChargesConcentrees(iCharge).Fh)
                        Else
                            Fv = Math.Abs(AcrotereDroite.ChargesConcentrees(iCharge).Fh)
                            Fh = Math.Abs(AcrotereDroite.ChargesConcentrees(iCharge).Fv)
                        End If
                        If Fv > FvMax Then FvMax = Fv
                        If Fh > FhMax Then FhMax = Fh
                    End If
                Next

                'FORCES REPARTIES
                For iCharge = 0 To AcrotereDroite.ChargesReparties.Count - 1
                    If AcrotereDroite.ChargesReparties(iCharge).iCasDeCharges = iCas Then
                        If AcrotereDroite.ChargesReparties(iCharge).Repere = Enu_Reperes.Globale Then
                            qv = Math.Abs(AcrotereDroite.ChargesReparties(iCharge).qv1)
                            qh = Math.Abs(AcrotereDroite.ChargesReparties(iCharge).qh1)
                            If qv > qvMax Then qvMax = qv
                            If qh > qhMax Then qhMax = qh
                            qv = Math.Abs(AcrotereDroite.ChargesReparties(iCharge).qv2)
                            qh = Math.Abs(AcrotereDroite.ChargesReparties(iCharge).qh2)
                        Else
                            qv = Math.Abs(AcrotereDroite.ChargesReparties(iCharge).qh1)
                            qh = Math.Abs(AcrotereDroite.ChargesReparties(iCharge).qv1)
                            If qv > qvMax Then qvMax = qv
                            If qh > qhMax Then qhMax = qh
                            qv = Math.Abs(AcrotereDroite.ChargesReparties(iCharge).qh2)
                            qh = Math.Abs(AcrotereDroite.ChargesReparties(iCharge).qv2)
                        End If
                        If qv > qvMax Then qvMax = qv
                        If qh > qhMax Then qhMax = qh
                    End If
                Next

            End If
        Next
    End Sub


    '-----------------------------------------------------------------------------------------------------------------------------------------------
    '   0 : Si c'est une declaration de CasElementaires
    '   1 : si c'est un calcul ELU
    '   2 : si c'est un calcul ELS
    Public Function IndexTypeResultats(ByVal iTypeCmb As Integer) As Enu_TypeResultats
        ' Maps a calculation-type code to a result-type value: 0 gives 1, 1 gives 2 when ELU
        ' combinations exist, and 2 gives 3 when ELS combinations exist. A request of 1 with no
        ' ELU combinations drops to 3 if ELS combinations exist. Any request that finds no
        ' combinations, and any unknown code, ends at 4.
        Dim iret As Integer = 0

        Select Case iTypeCmb
            Case 0 : iret = 1
            Case 1
                If nbCombinaisonsELU() > 0 Then
                    iret = 2
                ElseIf nbCombinaisonsELS() > 0 Then
                    iret = 3
                Else
                    iret = 4
                End If
            Case 2
                If nbCombinaisonsELS() > 0 Then
                    iret = 3
                Else
                    iret = 4
                End If
            Case Else : iret = 4
        End Select
        ' The Integer is converted implicitly to Enu_TypeResultats on return.
        Return iret
    End Function

    '   Retourne le type d'imperfection dans le cas d'un calcul ELU
    Public Function IndexTypeImperfection(iTypeResultats As Enu_TypeResultats,
                                          TypeAnalyse As Enu_TypeAnalyses,
                                          iComb As Integer,
                                          iTypeCmb As Integer) As Enu_TypeImperfections
        ' For ELU results the imperfection code is the combination-type code, raised by one only
        ' for a second-order analysis whose combination carries an imperfection. All other result
        ' types return the code unchanged. Example: iTypeCmb 1, second order and lImperfection
        ' True give 2.
        Select Case iTypeResultats
            Case Enu_TypeResultats.ELU
                ' OrElse and AndAlso short-circuit, so CombinaisonsELU(iComb) is read only for a
                ' second-order analysis, and iComb needs to be a valid index only in that case.
                If TypeAnalyse = Enu_TypeAnalyses.FirstOrder OrElse
                    (TypeAnalyse = Enu_TypeAnalyses.SecondOrder AndAlso CombinaisonsELU(iComb).lImperfection = False) Then
                    Return iTypeCmb
                Else
                    Return iTypeCmb + 1
                End If
            Case Else
                Return iTypeCmb
        End Select
    End Function


    ''' <summary>
    ''' Turns a 1-based ordinal over active entries into a list index, using load cases, ELU
    ''' combinations or ELS combinations according to the result type. If the ordinal is never
    ''' reached, the initial 0 is returned.
    ''' </summary>
    Public Function IndexCasChargesOUCombinaisons(ByVal iTypeResultats As Enu_TypeResultats, ByVal iCasEF As Integer) As Integer
        ' Retourne l'index dans ListeCasDeCharges ou CombinaisonELU ou CombinaisonELS en fonction de la valeur ICasEF
        ' entrée : iCasEF => Index parmi tous les cas actif de type ELU parmi toutes les combinaisons
        '          de 1 à nbcasEFAtcif
        Dim nbCasEF = 0
        IndexCasChargesOUCombinaisons = 0

        Select Case iTypeResultats
            Case Enu_TypeResultats.CasElementaire
                For i = 0 To CasCharges.Count - 1
                    ' Inactive cases are skipped and take no ordinal.
                    If CasCharges(i).lActive = True Then
                        nbCasEF += 1
                        If nbCasEF = iCasEF Then
                            IndexCasChargesOUCombinaisons = i
                            Exit For
                        Else
                            ' A seismic case takes up nbCasSEISME() ordinals instead of one.
                            ' Example with active cases A, S (seismic, nbCasSEISME 3) and B:
                            ' ordinal 1 gives A, ordinals 2, 3 and 4 give S, and 5 gives B.
                            If CasCharges(i).Type = Enu_TypeCasCharges.Seisme Then
                                nbCasEF += nbCasSEISME() - 1
                                ' When the first ordinal of a seismic case misses, the counter
                                ' jumps to that case's last ordinal, and any target at or below it
                                ' still selects the seismic case.
                                If nbCasEF >= iCasEF Then
                                    IndexCasChargesOUCombinaisons = i
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next

            Case Enu_TypeResultats.ELU
                ' Combinations never take more than one ordinal: each active one counts once.
                For i = 0 To CombinaisonsELU.Count - 1
                    If CombinaisonsELU(i).lActive = True Then
                        nbCasEF += 1
                        If nbCasEF = iCasEF Then
                            IndexCasChargesOUCombinaisons = i
                            Exit For
                        End If
                    End If
                Next

            Case Enu_TypeResultats.ELS
                For i = 0 To CombinaisonsELS.Count - 1
                    If CombinaisonsELS(i).lActive = True Then
                        nbCasEF += 1
                        If nbCasEF = iCasEF Then
                            IndexCasChargesOUCombinaisons = i
                            Exit For
                        End If
                    End If
                Next
        End Select
    End Function


    ''' <summary>
    ''' Counts the active ELU combinations, up to and including the iComb-th active one, whose
    ''' indexer for TypeImperfection is True; the count is the 1-based number of the derived
    ''' second-order combination. Example: active flags True, False, True with iComb 3 give 2. If
    ''' iComb exceeds the number of active combinations, the count over all of them is returned.
    ''' </summary>
    Public Function IndexCombinaisons2ndOrdre(ByVal iComb As Integer, ByVal TypeImperfection As Enu_TypeImperfections) As Integer
        ' Retourne le numéro de la combinaison 2nd ordre si s'exprimant à partie
        ' de la combinaison 1er ordre icomb pour l'imperfection de type =TypeImperfection

        Dim nbCasEF = 0
        Dim i2ndOrder = 0

        For i = 0 To CombinaisonsELU.Count - 1
            If CombinaisonsELU(i).lActive = True Then
                nbCasEF += 1
                ' The flag is counted before the stop test, so the iComb-th active combination
                ' itself is included.
                If CombinaisonsELU(i)(TypeImperfection) Then i2ndOrder += 1
                If iComb = nbCasEF Then
                    Exit For
                End If
            End If
        Next

        Return i2ndOrder

    End Function

End Class
