' Computes the snow loads on the roof slopes of one portal frame and adds them to the frame's
' beams as distributed loads. CalculNeigePortique reads the slope angles and lengths from the
' building. CalculChargesNeige then builds trapezoidal segments for each slope: uniform snow,
' drift or exceptional accumulation. CalculMajorationNeige builds extra loads for near-flat
' slopes, parapet ends and valleys, and CalculChargesNeige_AcroterePignon builds gable-parapet
' increments. ActionNeigeSurPortique scales everything by the frame's tributary width, turns
' projected positions into positions along each beam and merges the extra loads. Span i owns
' slopes 2i (left) and 2i+1 (right), and segment positions run from the left end of their slope.
Imports Cticm_Modal2D_NET.Outils
Imports Cticm_Modal2D_NET.Enumerations
Imports System.Math

Module Mod_CalculNeige
    '   ************************************************************************************************
    '   Coefficients d'exposition
    Function CoefficientNeigeMU_1(Angle As Double, lAccrotere As Boolean) As Double
        Dim ValRet As Double
        If Angle <= 30.0 Then
            ValRet = 0.8
        ElseIf Angle <= 60 Then
            ValRet = 0.8 - 0.8 * (Angle - 30.0) / 30.0
        Else
            ValRet = 0
        End If
        ' With a parapet the coefficient is never below 0.8, so a 45° slope gives 0.8 instead of
        ' 0.4, and any slope steeper than 60° also gives 0.8.
        If lAccrotere Then
            ValRet = Math.Max(0.8, ValRet)
        End If
        CoefficientNeigeMU_1 = ValRet
    End Function
    ''' <summary>
    ''' Coefficient used at the valley between two spans. It rises linearly from 0.8 at 0° to 1.6 at
    ''' 30° and stays at 1.6 above that; for example, 15° gives 0.8 + 0.8*15/30 = 1.2.
    ''' CalculChargesNeigeWithDriftMultiSpan passes the mean of the absolute angles of the two
    ''' slopes that meet at the valley.
    ''' </summary>
    Function CoefficientNeigeMU_2(Angle As Double) As Double
        Dim ValRet As Double
        If Angle <= 30.0 Then
            ValRet = 0.8 + 0.8 * Angle / 30.0
        Else
            ValRet = 1.6
        End If
        CoefficientNeigeMU_2 = ValRet
    End Function
    Function CoefficientNeigeMU_1_AccExceptionnelle(b1 As Double, b2 As Double, b3 As Double, sk As Double, h As Double) As Double
        ' Smallest of three bounds: the height term 2*h*1000/sk, the length ratio 2*b3/(b1+b2),
        ' and the cap 5. Example: h=1 and sk=500 give 4; b3=30 and b1+b2=20 give 3; the result is
        ' 3. With sk=0 and h>0, Double division gives positive infinity, so Min falls to the other
        ' two terms.
        Return Min(Min(2.0 * h * 1000.0 / sk, 2.0 * b3 / (b1 + b2)), 5.0)
    End Function
    ''' <summary>
    ''' Exceptional coefficient at a parapet. b is the drift length from LongueurDriftNeigeAccrotere
    ''' with its flag set to False, b1 being the roof length that feeds the drift. The result is
    ''' bounded by the height term 2*hAccro*1000/sLoadK, by 2*b2/b and by 8. Example: hAccro=0.5 and
    ''' sLoadK=250 give 4; b2=20 and b=8 give 5; the result is 4.
    ''' </summary>
    Function CoefficientNeigeMU_1_AccrotereExceptionnelle(hAccro As Double, sLoadK As Double, b1 As Double, b2 As Double) As Double
        Dim b As Double
        Dim ValRet As Double

        b = LongueurDriftNeigeAccrotere(hAccro, b1, False)
        ValRet = Min(Min(2.0 * hAccro * 1000.0 / sLoadK, 2.0 * b2 / b), 8.0)
        Return ValRet
    End Function
    '   Calcul des charges de neige
    Sub CalculChargesNeige(MyBat As Cls_Batiment, MyNeige As Cls_Neige, CasDrift As Integer, lNormal As Boolean, AnglesV() As Double, Longueurs() As Double, ByRef Charges As List(Of struc_ChargeRepartieToiture))
        ' Entry point for the main snow load on every slope. It chooses exceptional accumulation,
        ' uniform load or drift load and fills Charges with one struc_ChargeRepartieToiture per
        ' slope. The exceptional routines clear Charges first. The uniform routine only appends,
        ' so the caller must pass an empty list.
        Dim sLoad As Double
        Dim iV(1) As Integer

        ' The exceptional-accumulation path is taken only for a non-normal case, under a standard
        ' other than EurocodeANFrance, with lExceptionalAcc set, and when either a drift case is
        ' requested or PriseEnCompteChutteExceptionnelle is off. These routines are handed
        ' ValeurCaracteristique, not ValeurExceptionnelle.
        If Not lNormal AndAlso MyBat.Parameters.Standard <> Enu_Reglements.EurocodeANFrance AndAlso MyNeige.lExceptionalAcc AndAlso (CasDrift <> 0 OrElse Not MyNeige.PriseEnCompteChutteExceptionnelle) Then
            'Accumulation exceptionnelle
            If MyBat.nbTravees = 1 AndAlso MyBat.lAcrotere Then
                CalculChargesNeigeWithDriftDoubleSpan_Exceptionnelle(MyBat, MyNeige.ValeurCaracteristique, AnglesV, Longueurs, Charges)
            ElseIf MyBat.nbTravees > 1 Then
                CalculChargesNeigeWithDriftMultiSpan_Exceptionnelle(MyBat, MyNeige.ValeurCaracteristique, AnglesV, Longueurs, Charges)
            End If
            ' The Exit is reached in all three branches. A single span without a parapet therefore
            ' leaves Charges untouched in the exceptional case, and no ordinary load is computed
            ' either.
            Exit Sub
        End If

        ' lNormal selects the characteristic ground snow value; otherwise the exceptional value is
        ' used as the base of every coefficient product below.
        If lNormal Then
            sLoad = MyNeige.ValeurCaracteristique
        Else
            sLoad = MyNeige.ValeurExceptionnelle
        End If
        ' CasDrift 0 means a uniform load on each slope. Any other value gives drift: the
        ' double-slope routine for one span, or the multi-span routine for several spans.
        If CasDrift = 0 Then
            CalculChargesNeigeNoDrift(MyBat, sLoad, MyNeige.CoefCe, MyNeige.CoefCt, AnglesV, Longueurs, Charges)
        Else
            If MyBat.nbTravees = 1 Then
                CalculChargesNeigeWithDriftAndDoublePente(MyBat, CasDrift, MyNeige, lNormal, AnglesV, Longueurs, Charges)
            Else
                CalculChargesNeigeWithDriftMultiSpan(MyBat, MyNeige, lNormal, AnglesV, Longueurs, Charges)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds the additional loads next to gable parapets, into a list kept apart from the main
    ''' snow load. It uses the same exceptional-accumulation test as CalculChargesNeige, but here
    ''' that test returns with no load at all, because the exceptional routines already include the
    ''' parapet drifts.
    ''' </summary>
    Sub CalculChargesNeige_AcroterePignon(MyBat As Cls_Batiment, MyNeige As Cls_Neige, lFrenchNA As Boolean, CasDrift As Integer, lNormal As Boolean, AnglesV() As Double, Longueurs() As Double, ByRef Charges As List(Of struc_ChargeRepartieToiture))
        Dim sLoad As Double
        If Not lNormal AndAlso MyBat.Parameters.Standard <> Enu_Reglements.EurocodeANFrance AndAlso MyNeige.lExceptionalAcc AndAlso (CasDrift <> 0 OrElse Not MyNeige.PriseEnCompteChutteExceptionnelle) Then Exit Sub

        If lNormal Then
            sLoad = MyNeige.ValeurCaracteristique
        Else
            sLoad = MyNeige.ValeurExceptionnelle
        End If

        ' One span uses the double-slope gable routine; several spans use the multi-span gable
        ' routine, which also treats the interior valleys.
        If MyBat.nbTravees = 1 Then
            CalculChargesNeigeWithDriftAndDoublePente_Pignon(MyBat, CasDrift, MyNeige, lNormal, AnglesV, Longueurs, Charges)
        Else
            CalculChargesNeigeWithDriftMultiSpan_Pignon(MyBat, CasDrift, MyNeige, lNormal, AnglesV, Longueurs, Charges)
        End If
    End Sub
    ''' <summary>
    ''' Drift load for several spans. The outer left and right slopes get a uniform load, or a ramp
    ''' next to the parapet when IsDriftSnowParapet says it applies. Each interior valley gets a
    ''' linear load rising from the outer-slope coefficient at the ridge to the CoefficientNeigeMU_2
    ''' value at the valley. Results are inserted in slope order through AjouteChargeVersant.
    ''' </summary>
    Private Sub CalculChargesNeigeWithDriftMultiSpan(MyBat As Cls_Batiment, MyNeige As Cls_Neige, lNormal As Boolean, AnglesV() As Double, Longueurs() As Double, ByRef Charges As List(Of struc_ChargeRepartieToiture))

        Dim ChargeL As struc_ChargeRepartie
        Dim ChargeVL As struc_ChargeRepartieToiture
        Dim Piquage As Integer(), MyProtection As Boolean, sLoadK As Double, base As Double, mu1 As Double, mu2 As Double, LongueurD As Double, pente As Double
        Dim sLoad As Double

        If lNormal Then sLoad = MyNeige.ValeurCaracteristique Else sLoad = MyNeige.ValeurExceptionnelle
        ChargeL.Orientation = enu_OrientationChargesL.Projetee
        ' Charges is cleared here, so this routine always replaces whatever the caller passed in.
        Charges.Clear()
        'Versant à gauche du portique
        mu1 = CoefficientNeigeMU_1(AnglesV(0), MyBat.lAcrotere)
        ' Uniform level of slope 0: coefficient * Ce * Ct * ground snow. For example, 0.8*1*1*0.45
        ' = 0.36.
        sLoadK = mu1 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
        ' The parapet test receives mu1*sLoad without Ce and Ct, while the loads themselves
        ' include Ce and Ct.
        MyProtection = Mod_NoteCalculNeige.IsDriftSnowParapet(MyBat, mu1 * sLoad)
        ChargeVL.iVersant = 0
        ChargeVL.Charges = New List(Of struc_ChargeRepartie)
        ' With a parapet at the left end, the load goes from the drift level sLoadKD at x=0 down
        ' to the uniform level at LongueurD. The remaining length carries the uniform level. If
        ' LongueurD is not shorter than the slope, only the ramp segment is added, and it runs to
        ' LongueurD.
        If MyProtection Then
            mu2 = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere, sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
            Dim sLoadKD = mu2 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
            'IL Y A UNE ACCUMULATION D'EAU DERRIERE LES PARAPETS ET LES ACCROTERES DONC ON RAJOUTE DE LA NEIGE (MAJORE LE CHARGEMENT SUR L'ENSEMBLE DE LA PROTECTION)
            LongueurD = LongueurDriftNeigeAccrotere(MyBat.HAcrotere, Longueurs(0), True) 'Longueur de drif derriere la paroi
            ChargeL.Pos1 = 0
            ChargeL.Pos2 = LongueurD
            ChargeL.q1 = sLoadKD
            ChargeL.q2 = sLoadK
            ChargeVL.Charges.Add(ChargeL)
            If LongueurD < Longueurs(0) Then
                ChargeL.Pos1 = LongueurD
                ChargeL.Pos2 = Longueurs(0)
                ChargeL.q1 = sLoadK
                ChargeL.q2 = sLoadK
                ChargeVL.Charges.Add(ChargeL)
            End If
        Else
            ChargeL.Pos1 = 0
            ChargeL.Pos2 = Longueurs(0)
            ChargeL.q1 = sLoadK
            ChargeL.q2 = sLoadK
            ChargeVL.Charges.Add(ChargeL)
        End If
        ' AjouteChargeVersant stores a copy of the segment list. This is needed because
        ' ChargeVL.Charges is the same List object that is cleared and refilled below; without the
        ' copy, every stored slope would show the last slope's segments.
        AjouteChargeVersant(Charges, ChargeVL)
        'Versant intérieur (Versant fictive au faitage da la travée considérée)
        ReDim Piquage(1)
        For i As Integer = 1 To MyBat.nbTravees - 1
            ' Piquage picks the two slopes that meet at the valley between span i-1 and span i.
            ' For i=1 these are slopes 1 and 2; for i=2, slopes 3 and 4.
            Piquage(0) = 2 * (i - 1) + 1
            Piquage(1) = Piquage(0) + 1
            'Partie gauche
            pente = (Abs(AnglesV(Piquage(0))) + Abs(AnglesV(Piquage(1)))) / 2
            ' The ridge end of this valley slope takes the no-parapet coefficient of the other
            ' slope of the same span (Piquage(0)-1), so the load is continuous at the ridge with
            ' that slope's coefficient.
            base = CoefficientNeigeMU_1(AnglesV(Piquage(0) - 1), False)
            mu1 = CoefficientNeigeMU_2(pente)
            ChargeVL.iVersant = Piquage(0)
            ChargeVL.Charges.Clear()
            ' The left part runs from the ridge (Pos 0) to the valley (Pos = slope length), so q1
            ' is the ridge level and q2 the valley level.
            ChargeL.Pos1 = 0
            ChargeL.Pos2 = Longueurs(Piquage(0))
            ChargeL.q1 = base * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
            ChargeL.q2 = mu1 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
            ChargeVL.Charges.Add(ChargeL)
            AjouteChargeVersant(Charges, ChargeVL)
            'Partie droite
            base = CoefficientNeigeMU_1(AnglesV(Piquage(1) + 1), False)
            ChargeVL.iVersant = Piquage(1)
            ChargeVL.Charges.Clear()
            ChargeL.Pos1 = 0
            ChargeL.Pos2 = Longueurs(Piquage(1))
            ChargeL.q1 = mu1 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
            ChargeL.q2 = base * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
            ChargeVL.Charges.Add(ChargeL)
            AjouteChargeVersant(Charges, ChargeVL)
        Next
        ' The last slope of the frame is 2*nbTravees-1. With 3 spans this is slope 5.
        ChargeVL.iVersant = 2 * MyBat.nbTravees - 1
        ChargeVL.Charges.Clear()
        base = CoefficientNeigeMU_1(AnglesV(ChargeVL.iVersant), MyBat.lAcrotere)
        sLoadK = base * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
        MyProtection = Mod_NoteCalculNeige.IsDriftSnowParapet(MyBat, base * sLoad)
        If MyProtection Then
            mu1 = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere, sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
            Dim sLoadKD = mu1 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
            'Cas avec accrotère
            LongueurD = LongueurDriftNeigeAccrotere(MyBat.HAcrotere, Longueurs(ChargeVL.iVersant), True) 'Longueur de drif derriere la paroi
            ' The parapet is at the right end of this slope, so the uniform part comes first. It
            ' is added only when some length is left before the drift zone, and the ramp to
            ' sLoadKD always ends at the slope length.
            If Longueurs(ChargeVL.iVersant) - LongueurD > 0.0 Then
                ChargeL.Pos1 = 0.0
                ChargeL.Pos2 = Longueurs(ChargeVL.iVersant) - LongueurD
                ChargeL.q1 = sLoadK
                ChargeL.q2 = sLoadK
                ChargeVL.Charges.Add(ChargeL)
            End If
            ChargeL.Pos1 = Longueurs(ChargeVL.iVersant) - LongueurD
            ChargeL.Pos2 = Longueurs(ChargeVL.iVersant)
            ChargeL.q1 = sLoadK
            ChargeL.q2 = sLoadKD
            ChargeVL.Charges.Add(ChargeL)
        Else
            ChargeL.Pos1 = 0
            ' Without a parapet drift, the uniform segment length is read from the last entry of
            ' Longueurs.
            ChargeL.Pos2 = Longueurs(Longueurs.GetUpperBound(0))
            ChargeL.q1 = sLoadK
            ChargeL.q2 = sLoadK
            ChargeVL.Charges.Add(ChargeL)
        End If
        AjouteChargeVersant(Charges, ChargeVL)
    End Sub
    ''' <summary>
    ''' Adds a deep copy of MyLoad to Charges while keeping Charges ordered by iVersant. The segment
    ''' structures are copied by value into a new List, so later changes to MyLoad.Charges do not
    ''' reach the stored entry.
    ''' </summary>
    Private Sub AjouteChargeVersant(ByRef Charges As List(Of struc_ChargeRepartieToiture), MyLoad As struc_ChargeRepartieToiture)
        Dim CopyLoad As struc_ChargeRepartieToiture
        CopyLoad.iVersant = MyLoad.iVersant
        CopyLoad.Charges = New List(Of struc_ChargeRepartie)
        For i As Integer = 0 To MyLoad.Charges.Count - 1
            CopyLoad.Charges.Add(MyLoad.Charges(i))
        Next
        Dim lChargeAdd As Boolean = False
        ' An empty list skips this block and the load is appended. A smaller index than the first
        ' entry goes to the front. Otherwise the load goes into the first gap where the neighbours
        ' are strictly lower and higher. Example: [0,3] plus 1 gives [0,1,3].
        If Charges.Count > 0 Then
            If Charges(0).iVersant > CopyLoad.iVersant Then
                lChargeAdd = True
                Charges.Insert(0, CopyLoad)
            Else
                For j As Integer = 1 To Charges.Count - 1
                    If Charges(j - 1).iVersant < CopyLoad.iVersant Then
                        If CopyLoad.iVersant < Charges(j).iVersant Then
                            lChargeAdd = True
                            Charges.Insert(j, CopyLoad)
                            Exit For
                        End If
                    End If
                Next
            End If
        End If
        ' With no strict gap found, the load is appended. An index already present, or one above
        ' all others, ends up at the end: [0,3] plus 3 gives [0,3,3]. ActionNeigeSurPortique only
        ' uses the first entry per slope.
        If Not lChargeAdd Then Charges.Add(CopyLoad)
    End Sub
    ''' <summary>
    ''' Uniform snow on every slope: coefficient * Ce * Ct * sLoad over the whole projected length.
    ''' Entries are appended in slope order 0, 1, …, 2*nbTravees-1 without clearing Charges.
    ''' </summary>
    Private Sub CalculChargesNeigeNoDrift(MyBuilding As Cls_Batiment, sLoad As Double, Ce As Double, Ct As Double, AnglesV() As Double, Longueurs() As Double, ByRef Charges As List(Of struc_ChargeRepartieToiture))

        Dim Piquage(1) As Integer, base As Double
        Dim MyChF As struc_ChargeRepartie, ChargeVF As struc_ChargeRepartieToiture, q As Double

        For i As Integer = 0 To MyBuilding.nbTravees - 1
            Piquage(0) = 2 * i
            Piquage(1) = 2 * i + 1
            For j As Integer = 0 To 1
                ChargeVF.iVersant = Piquage(j)
                ' A new List is made for each slope, so each appended structure owns its own
                ' segments and no copy through AjouteChargeVersant is needed.
                ChargeVF.Charges = New List(Of struc_ChargeRepartie)
                base = CoefficientNeigeMU_1(AnglesV(Piquage(j)), MyBuilding.lAcrotere)
                q = base * Ce * Ct * sLoad
                MyChF.Pos1 = 0
                MyChF.Pos2 = Longueurs(Piquage(j))
                MyChF.q1 = q
                MyChF.q2 = q
                MyChF.Orientation = enu_OrientationChargesL.Projetee
                ChargeVF.Charges.Add(MyChF)
                Charges.Add(ChargeVF)
            Next j
        Next i

    End Sub
    ''' <summary>
    ''' Drift load for one span. CoefEpaulement halves one slope: the left one for CasDrift 1, the
    ''' right one for CasDrift 2. A flat roof keeps both at 1. On a pitched roof, other CasDrift
    ''' values leave both at their default 0. Each slope is appended with a new segment list;
    ''' Charges is not cleared.
    ''' </summary>
    Private Sub CalculChargesNeigeWithDriftAndDoublePente(MyBat As Cls_Batiment, CasDrift As Integer, MyNeige As Cls_Neige, lNormal As Boolean, AnglesV() As Double, Longueurs() As Double, ByRef Charges As List(Of struc_ChargeRepartieToiture))
        Dim iV(1) As Integer, Base As Double, LongueurD As Double, mu2 As Double, sLoadK As Double, sLoadKD As Double, MyProtection As Boolean
        Dim ChargeL As struc_ChargeRepartie, ChargeVL As struc_ChargeRepartieToiture
        Dim CoefEpaulement(1) As Double, sLoad As Double

        If MyBat.HasToiturePlate Then
            CoefEpaulement(0) = 1
            CoefEpaulement(1) = 1
        Else
            If CasDrift = 1 Then
                CoefEpaulement(0) = 0.5
                CoefEpaulement(1) = 1
            ElseIf CasDrift = 2 Then
                CoefEpaulement(0) = 1
                CoefEpaulement(1) = 0.5
            End If
        End If

        If lNormal Then sLoad = MyNeige.ValeurCaracteristique Else sLoad = MyNeige.ValeurExceptionnelle

        'Il s'agit de calculer les charges de neige pour les travées du portique
        For i As Integer = 0 To MyBat.nbTravees - 1
            iV(0) = 2 * i
            iV(1) = 2 * i + 1

            For j As Integer = 0 To 1
                ' The drift length is taken from the parapet height and the slope length, with the
                ' flag set to True. It is computed once per slope, before the parapet test decides
                ' whether it is used.
                LongueurD = LongueurDriftNeigeAccrotere(MyBat.HAcrotere, Longueurs(iV(j)), True) 'Longueur de drif derriere la paroi
                ChargeVL.iVersant = iV(j)
                ChargeVL.Charges = New List(Of struc_ChargeRepartie)
                'Cas Normal
                Base = CoefficientNeigeMU_1(AnglesV(iV(j)), MyBat.lAcrotere)
                ' Example: Base 0.8, Ce=Ct=1, sLoad 0.45 and CasDrift 1 give 0.5*0.8*0.45 = 0.18
                ' on the left slope and 0.36 on the right.
                sLoadK = CoefEpaulement(j) * Base * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                MyProtection = Mod_NoteCalculNeige.IsDriftSnowParapet(MyBat, CoefEpaulement(j) * Base * sLoad)
                If MyProtection Then
                    mu2 = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere, sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    sLoadKD = mu2 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.Orientation = enu_OrientationChargesL.Projetee
                    ' Slope 0 has its parapet at x=0, so the drift ramp starts there. Slope 1 has
                    ' it at the slope end, so the ramp is placed last, from length-LongueurD to
                    ' length.
                    If j = 0 Then
                        ChargeL.Pos1 = 0
                        ChargeL.Pos2 = LongueurD
                        ChargeL.q1 = sLoadKD
                        ChargeL.q2 = sLoadK
                        ChargeVL.Charges.Add(ChargeL)
                        If LongueurD < Longueurs(iV(j)) Then
                            ChargeL.Pos1 = LongueurD
                            ChargeL.Pos2 = Longueurs(iV(j))
                            ChargeL.q1 = sLoadK
                            ChargeL.q2 = sLoadK
                            ChargeVL.Charges.Add(ChargeL)
                        End If
                    Else
                        If Longueurs(iV(j)) - LongueurD > 0.0 Then
                            ChargeL.Pos1 = 0.0
                            ChargeL.Pos2 = Longueurs(iV(j)) - LongueurD
                            ChargeL.q1 = sLoadK
                            ChargeL.q2 = sLoadK
                            ChargeVL.Charges.Add(ChargeL)
                        End If
                        ChargeL.Pos1 = Longueurs(iV(j)) - LongueurD
                        ChargeL.Pos2 = Longueurs(iV(j))
                        ChargeL.q1 = sLoadK
                        ChargeL.q2 = sLoadKD
                        ChargeVL.Charges.Add(ChargeL)
                    End If
                Else
                    ChargeL.Pos1 = 0.0
                    ChargeL.Pos2 = Longueurs(iV(j))
                    ChargeL.q1 = sLoadK
                    ChargeL.q2 = sLoadK
                    ChargeL.Orientation = enu_OrientationChargesL.Projetee
                    ChargeVL.Charges.Add(ChargeL)
                End If
                Charges.Add(ChargeVL)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Exceptional accumulation for several spans. It builds triangular drifts at the end parapets,
    ''' then loops over each valley between span i and span i+1 and builds the valley drift from
    ''' CoefficientNeigeMU_1_AccExceptionnelle. Where flat spans meet, it joins neighbouring
    ''' triangles at their crossing point. QAcro_Av1 carries the peak of the previous valley into
    ''' the next iteration.
    ''' </summary>
    Private Sub CalculChargesNeigeWithDriftMultiSpan_Exceptionnelle(MyBat As Cls_Batiment, sLoad As Double, AnglesV() As Double, Longueurs() As Double, ByRef Charges As List(Of struc_ChargeRepartieToiture))
        Dim ChargeL As struc_ChargeRepartie
        Dim ChargeVL As struc_ChargeRepartieToiture, iV As Integer()
        Dim Lt1 As Double, Lt2 As Double
        Dim MuAcro1 As Double
        Dim MuAVp1 As Double
        Dim Lt3 As Double, Lt4 As Double
        Dim LD3 As Double, LD2 As Double, LD1 As Double, MuAVp2 As Double, MuAcro2 As Double
        Dim Hf1 As Double, Hf2 As Double, H As Double, QAcro_Av1 As Double, QAcro_Av2 As Double

        ChargeL.Orientation = enu_OrientationChargesL.Projetee
        Charges.Clear()

        'Calcul pour le pignon gauche
        ChargeVL.iVersant = 0
        ChargeVL.Charges = New List(Of struc_ChargeRepartie)
        ' Left gable: when both slopes of span 0 are flat (within Constants.TOITUREPLATE), the
        ' drift source length becomes the whole span. For slopes of 10 and 10, Lt1 = 20 instead of
        ' 10.
        If MyBat.lAcrotere Then
            Lt1 = Longueurs(0)
            Lt2 = Longueurs(0) + Longueurs(1)
            If Math.Abs(AnglesV(0)) <= Constants.TOITUREPLATE AndAlso Math.Abs(AnglesV(1)) <= Constants.TOITUREPLATE Then
                Lt1 = Lt2
            End If
            MuAcro1 = CoefficientNeigeMU_1_AccrotereExceptionnelle(MyBat.HAcrotere, sLoad, Lt1, Lt2)
            QAcro_Av1 = MuAcro1 * sLoad
            LD1 = LongueurDriftNeigeAccrotere(MyBat.HAcrotere, Lt1, False)
            ' On a pitched span the parapet drift is a triangle from QAcro_Av1 at x=0 down to 0 at
            ' LD1. On a flat span it is combined with the valley drift further down.
            If Math.Abs(AnglesV(0)) > Constants.TOITUREPLATE OrElse Math.Abs(AnglesV(1)) > Constants.TOITUREPLATE Then
                ChargeL.Pos1 = 0
                ChargeL.q1 = QAcro_Av1
                ChargeL.Pos2 = LD1
                ChargeL.q2 = 0
                ChargeVL.Charges.Add(ChargeL)
                AjouteChargeVersant(Charges, ChargeVL)
            End If
            MuAVp1 = QAcro_Av1
        End If

        'Calcul pour le pignon droit
        ChargeVL.iVersant = 2 * MyBat.nbTravees - 1
        ChargeVL.Charges.Clear()
        If MyBat.lAcrotere Then
            Lt1 = Longueurs(ChargeVL.iVersant)
            Lt2 = Longueurs(ChargeVL.iVersant) + Longueurs(ChargeVL.iVersant - 1)
            If Math.Abs(AnglesV(ChargeVL.iVersant)) <= Constants.TOITUREPLATE AndAlso Math.Abs(AnglesV(ChargeVL.iVersant - 1)) <= Constants.TOITUREPLATE Then
                Lt1 = Lt2
            End If
            MuAcro2 = CoefficientNeigeMU_1_AccrotereExceptionnelle(MyBat.HAcrotere, sLoad, Lt1, Lt2)
            QAcro_Av2 = MuAcro2 * sLoad
            LD2 = LongueurDriftNeigeAccrotere(MyBat.HAcrotere, Lt1, False)

            ' Right gable triangle that ends at the slope end. When LD2 is longer than the slope,
            ' it starts at x=0 with the value the triangle has there. Example: length 10, LD2 12,
            ' peak 3 gives q1 = (12-10)/12*3 = 0.5.
            If Math.Abs(AnglesV(ChargeVL.iVersant)) > Constants.TOITUREPLATE OrElse Math.Abs(AnglesV(ChargeVL.iVersant - 1)) > Constants.TOITUREPLATE Then
                ChargeL.Pos2 = Longueurs(ChargeVL.iVersant)
                ChargeL.q2 = QAcro_Av2
                If (Longueurs(ChargeVL.iVersant) - LD2) < 0 Then
                    ChargeL.Pos1 = 0.0
                    ChargeL.q1 = (LD2 - Longueurs(ChargeVL.iVersant)) / LD2 * QAcro_Av2
                Else
                    ChargeL.Pos1 = Longueurs(ChargeVL.iVersant) - LD2
                    ChargeL.q1 = 0.0
                End If
                ChargeVL.Charges.Add(ChargeL)
                AjouteChargeVersant(Charges, ChargeVL)
            End If
        End If

        'Il s'agit de calculer les charges de neige pour les travées du portique
        ReDim iV(3)
        ' Each pass treats the valley between span i and span i+1. iV holds their four slopes; for
        ' i=0 these are 0, 1, 2, 3.
        For i As Integer = 0 To MyBat.nbTravees - 2
            iV(0) = 2 * i
            iV(1) = iV(0) + 1
            iV(2) = iV(1) + 1
            iV(3) = iV(2) + 1

            ' Lt3 and Lt4 are the lengths that drain toward the valley: the adjacent slope only,
            ' or the whole span when both of its slopes are flat.
            Lt3 = Longueurs(iV(1))
            If Math.Abs(AnglesV(iV(0))) <= Constants.TOITUREPLATE AndAlso Math.Abs(AnglesV(iV(1))) <= Constants.TOITUREPLATE Then
                Lt3 = Longueurs(iV(0)) + Longueurs(iV(1))
            End If

            Lt4 = Longueurs(iV(2))
            If Math.Abs(AnglesV(iV(2))) <= Constants.TOITUREPLATE AndAlso Math.Abs(AnglesV(iV(3))) <= Constants.TOITUREPLATE Then
                Lt4 = Longueurs(iV(2)) + Longueurs(iV(3))
            End If

            ' LD3 is the source length taken from the lower span plus the whole higher span. With
            ' HFaitage(0) < HFaitage(1), this is Lt3 plus both slopes of span 1.
            If MyBat.PortiqueGeneral.HFaitage(i) < MyBat.PortiqueGeneral.HFaitage(i + 1) Then
                LD3 = Lt3 + Longueurs(iV(2)) + Longueurs(iV(3))
            Else
                LD3 = Lt4 + Longueurs(iV(0)) + Longueurs(iV(1))
            End If
            Hf1 = MyBat.PortiqueGeneral.HFaitage(i) - MyBat.HPoteaux
            Hf2 = MyBat.PortiqueGeneral.HFaitage(i + 1) - MyBat.HPoteaux
            ' H interpolates the ridge heights above the columns at the fraction Lt3/(Lt3+Lt4).
            ' Example: Lt3=Lt4=10, Hf1=2 and Hf2=4 give H = 0.5*2 + 2 = 3.
            H = (Lt3 / (Lt3 + Lt4)) * (Hf2 - Hf1) + Hf1
            MuAVp2 = CoefficientNeigeMU_1_AccExceptionnelle(Lt3, Lt4, LD3, sLoad, H)

            ' Pitched span i: the valley peak MuAVp2*sLoad decays linearly to 0 across each
            ' adjacent slope. For i>0, the left slope of span i carries the previous valley's
            ' peak, which QAcro_Av1 holds at this point.
            If Math.Abs(AnglesV(iV(0))) > Constants.TOITUREPLATE OrElse Math.Abs(AnglesV(iV(1))) > Constants.TOITUREPLATE Then
                If i > 0 Then
                    ChargeVL.iVersant = iV(0)
                    ChargeVL.Charges.Clear()
                    ChargeL.Pos1 = 0.0
                    ChargeL.Pos2 = Longueurs(iV(0))
                    ChargeL.q1 = QAcro_Av1
                    ChargeL.q2 = 0.0
                    ChargeVL.Charges.Add(ChargeL)
                    AjouteChargeVersant(Charges, ChargeVL)
                Else
                    ' For i=0 the left slope already has the gable triangle. This branch therefore
                    ' loads iV(2), the left slope of span 1, with a triangle from the valley peak
                    ' at Pos 0 down to 0 at its ridge.
                    ChargeVL.iVersant = iV(2)
                    ChargeVL.Charges.Clear()
                    ChargeL.Pos1 = 0.0
                    ChargeL.Pos2 = Longueurs(iV(2))
                    ChargeL.q1 = MuAVp2 * sLoad
                    ChargeL.q2 = 0.0
                    ChargeVL.Charges.Add(ChargeL)
                    AjouteChargeVersant(Charges, ChargeVL)
                End If
                ChargeVL.iVersant = iV(1)
                ChargeVL.Charges.Clear()
                ChargeL.Pos1 = 0.0
                ChargeL.Pos2 = Longueurs(iV(1))
                ChargeL.q1 = 0.0
                ChargeL.q2 = MuAVp2 * sLoad
                ChargeVL.Charges.Add(ChargeL)
                AjouteChargeVersant(Charges, ChargeVL)
            Else
                ' Flat first span with no parapet (MyBatiment.lAcrotere False): a single line from
                ' 0 at the left end to the valley peak. Its value at the slope joint is
                ' peak*L0/(L0+L1); for L0=L1=10 and a peak of 2 this is 1.
                If i = 0 Then
                    If MyBatiment.lAcrotere = False Then
                        'Terrasse continue
                        ChargeVL.iVersant = 0
                        ChargeVL.Charges.Clear()
                        ChargeL.Pos1 = 0.0
                        ChargeL.Pos2 = Longueurs(0)
                        ChargeL.q1 = 0.0
                        ChargeL.q2 = (MuAVp2 * sLoad / (Longueurs(0) + Longueurs(1))) * Longueurs(0)
                        ChargeVL.Charges.Add(ChargeL)
                        AjouteChargeVersant(Charges, ChargeVL)

                        ChargeVL.iVersant = 1
                        ChargeVL.Charges.Clear()
                        ChargeL.Pos1 = 0
                        ChargeL.Pos2 = Longueurs(1)
                        ChargeL.q1 = (MuAVp2 * sLoad / (Longueurs(0) + Longueurs(1))) * Longueurs(0)
                        ChargeL.q2 = MuAVp2 * sLoad
                        ChargeVL.Charges.Add(ChargeL)
                        AjouteChargeVersant(Charges, ChargeVL)
                    Else
                        ' xs is where the parapet line QAcro_Av1*(1-x/LD1) meets the valley line
                        ' P*x/(L0+L1), with P = sLoad*MuAVp2. Example: LD1=5, QAcro_Av1=2, P=2 and
                        ' L0+L1=20 give xs = 1/(0.2+0.05) = 4. At x=4 both lines equal 0.4.
                        Dim xs As Double = 1.0 / (1 / LD1 + (sLoad * MuAVp2) / QAcro_Av1 / (Longueurs(0) + Longueurs(1)))
                        ' When the crossing lies on slope 0, that slope gets the parapet piece and
                        ' then the valley line, and slope 1 gets only the valley line. A valley
                        ' coefficient at or below Constants.ZERO drops the valley pieces. When the
                        ' crossing lies beyond slope 0, the parapet line covers slope 0 and
                        ' continues on slope 1 up to xs-L0.
                        If xs < Longueurs(0) Then
                            ChargeVL.iVersant = 0
                            ChargeVL.Charges.Clear()
                            ChargeL.Pos1 = 0
                            ChargeL.q1 = QAcro_Av1
                            ChargeL.Pos2 = xs
                            ChargeL.q2 = ((sLoad * MuAVp2) / (Longueurs(0) + Longueurs(1))) * xs
                            ChargeVL.Charges.Add(ChargeL)
                            If MuAVp2 > Constants.ZERO Then
                                ChargeL.Pos1 = xs
                                ChargeL.q1 = ((sLoad * MuAVp2) / (Longueurs(0) + Longueurs(1))) * xs
                                ChargeL.Pos2 = Longueurs(0)
                                ChargeL.q2 = ((sLoad * MuAVp2) / (Longueurs(0) + Longueurs(1))) * Longueurs(0)
                                ChargeVL.Charges.Add(ChargeL)
                            End If
                            AjouteChargeVersant(Charges, ChargeVL)
                            ChargeVL.iVersant = 1
                            ChargeVL.Charges.Clear()
                            If MuAVp2 > Constants.ZERO Then
                                ChargeL.Pos1 = 0
                                ChargeL.Pos2 = Longueurs(1)
                                ChargeL.q1 = (sLoad * MuAVp2 / (Longueurs(0) + Longueurs(1))) * Longueurs(0)
                                ChargeL.q2 = sLoad * MuAVp2
                                ChargeVL.Charges.Add(ChargeL)
                            End If
                            AjouteChargeVersant(Charges, ChargeVL)
                        Else
                            ChargeVL.iVersant = 0
                            ChargeVL.Charges.Clear()
                            ChargeL.Pos1 = 0
                            ChargeL.q1 = QAcro_Av1
                            ChargeL.Pos2 = Longueurs(0)
                            ChargeL.q2 = (QAcro_Av1 / LD1) * (LD1 - Longueurs(0))
                            ChargeVL.Charges.Add(ChargeL)
                            AjouteChargeVersant(Charges, ChargeVL)

                            ChargeVL.iVersant = 1
                            ChargeVL.Charges.Clear()
                            ChargeL.Pos1 = 0
                            ChargeL.Pos2 = xs - Longueurs(0)
                            ChargeL.q1 = (QAcro_Av1 / LD1) * (LD1 - Longueurs(0))
                            ChargeL.q2 = ((sLoad * MuAVp2) / (Longueurs(0) + Longueurs(1))) * xs
                            ChargeVL.Charges.Add(ChargeL)
                            If MuAVp2 > Constants.ZERO Then
                                ChargeL.Pos1 = xs - Longueurs(0)
                                ChargeL.Pos2 = Longueurs(1)
                                ChargeL.q1 = ((sLoad * MuAVp2) / (Longueurs(0) + Longueurs(1))) * xs
                                ChargeL.q2 = sLoad * MuAVp2
                                ChargeVL.Charges.Add(ChargeL)
                            End If
                            AjouteChargeVersant(Charges, ChargeVL)
                        End If
                    End If
                End If
                ' Last valley: the right end mirrors the left-end logic, with xs measured back
                ' from the right parapet and QAcro_Av2 and LD2 in place of QAcro_Av1 and LD1.
                If i = (MyBat.nbTravees - 2) Then
                    If MyBatiment.lAcrotere = False Then
                        'Terrasse continue
                        ChargeVL.iVersant = iV(2)
                        ChargeVL.Charges.Clear()
                        ChargeL.Pos1 = 0
                        ChargeL.Pos2 = Longueurs(iV(2))
                        ChargeL.q1 = sLoad * MuAVp2
                        ChargeL.q2 = (sLoad * MuAVp2 / (Longueurs(iV(2)) + Longueurs(iV(3)))) * Longueurs(iV(3))
                        ChargeVL.Charges.Add(ChargeL)
                        AjouteChargeVersant(Charges, ChargeVL)

                        ChargeVL.iVersant = iV(3)
                        ChargeVL.Charges.Clear()
                        ChargeL.Pos1 = 0
                        ChargeL.Pos2 = Longueurs(iV(3))
                        ChargeL.q1 = (sLoad * MuAVp2 / (Longueurs(iV(2)) + Longueurs(iV(3)))) * Longueurs(iV(3))
                        ChargeL.q2 = 0
                        ChargeVL.Charges.Add(ChargeL)
                        AjouteChargeVersant(Charges, ChargeVL)
                    Else
                        Dim xs As Double = 1.0 / (1 / LD2 + (sLoad * MuAVp2) / QAcro_Av2 / (Longueurs(iV(2)) + Longueurs(iV(3))))
                        ' When xs is shorter than the last slope, the crossing lies on that slope
                        ' at length-xs. The left slope iV(2) then carries only the valley line,
                        ' falling from the peak to its value at the slope joint.
                        If xs < Longueurs(iV(3)) Then
                            ChargeVL.iVersant = iV(2)
                            ChargeVL.Charges.Clear()
                            If MuAVp2 > Constants.ZERO Then
                                ChargeL.Pos1 = 0
                                ChargeL.q1 = sLoad * MuAVp2
                                ChargeL.Pos2 = Longueurs(iV(2))
                                ChargeL.q2 = ((sLoad * MuAVp2) / (Longueurs(iV(2)) + Longueurs(iV(3)))) * Longueurs(iV(3))
                                ChargeVL.Charges.Add(ChargeL)
                            End If
                            AjouteChargeVersant(Charges, ChargeVL)

                            ChargeVL.iVersant = iV(3)
                            ChargeVL.Charges.Clear()
                            If MuAVp2 > Constants.ZERO Then
                                ChargeL.Pos1 = 0
                                ChargeL.q1 = (sLoad * MuAVp2 / (Longueurs(iV(2)) + Longueurs(iV(3)))) * Longueurs(iV(3))
                                ChargeL.Pos2 = Longueurs(iV(3)) - xs
                                ChargeL.q2 = (sLoad * MuAVp2 / (Longueurs(iV(2)) + Longueurs(iV(3)))) * xs
                                ChargeVL.Charges.Add(ChargeL)
                            End If
                            ChargeL.Pos1 = Longueurs(iV(3)) - xs
                            ChargeL.q1 = (sLoad * MuAVp2 / (Longueurs(iV(2)) + Longueurs(iV(3)))) * xs
                            ChargeL.Pos2 = Longueurs(iV(3))
                            ChargeL.q2 = QAcro_Av2
                            ChargeVL.Charges.Add(ChargeL)
                            AjouteChargeVersant(Charges, ChargeVL)
                        Else
                            ChargeVL.iVersant = iV(2)
                            ChargeVL.Charges.Clear()
                            If MuAVp2 > Constants.ZERO Then
                                ChargeL.Pos1 = 0
                                ChargeL.q1 = sLoad * MuAVp2
                                ChargeL.Pos2 = Longueurs(iV(2)) + Longueurs(iV(3)) - xs
                                ChargeL.q2 = (sLoad * MuAVp2 / (Longueurs(iV(2)) + Longueurs(iV(3)))) * xs
                                ChargeVL.Charges.Add(ChargeL)
                            End If
                            ChargeL.Pos1 = Longueurs(iV(2)) + Longueurs(iV(3)) - xs
                            ChargeL.q1 = (sLoad * MuAVp2 / (Longueurs(iV(2)) + Longueurs(iV(3)))) * xs
                            ChargeL.Pos2 = Longueurs(iV(2))
                            ChargeL.q2 = QAcro_Av2 / LD2 * (LD2 - Longueurs(iV(3)))
                            ChargeVL.Charges.Add(ChargeL)
                            AjouteChargeVersant(Charges, ChargeVL)

                            ChargeVL.iVersant = iV(3)
                            ChargeVL.Charges.Clear()
                            ChargeL.Pos1 = 0
                            ChargeL.q1 = QAcro_Av2 / LD2 * (LD2 - Longueurs(iV(3)))
                            ChargeL.Pos2 = Longueurs(iV(3))
                            ChargeL.q2 = QAcro_Av2
                            ChargeVL.Charges.Add(ChargeL)
                            AjouteChargeVersant(Charges, ChargeVL)

                        End If
                    End If
                End If
                ' Interior valley on a flat span: the previous valley's line falls from QAcro_Av1
                ' across the whole span and meets the line rising to this valley's peak P. Their
                ' crossing is xs = Lsp*QAcro_Av1/(QAcro_Av1+P). Example: Lsp=20, QAcro_Av1=1 and
                ' P=3 give xs=5 and Q0=0.75.
                If i > 0 AndAlso i < (MyBatiment.nbTravees - 1) Then
                    Dim xs As Double = 1.0 / (1 / (Longueurs(iV(0)) + Longueurs(iV(1))) + (sLoad * MuAVp2) / QAcro_Av1 / (Longueurs(iV(0)) + Longueurs(iV(1))))
                    Dim Q0 As Double = sLoad * MuAVp2 / (Longueurs(iV(0)) + Longueurs(iV(1))) * xs

                    ' With P at least QAcro_Av1, xs is at most half the span. The piece from the
                    ' falling line is placed on the left slope, each piece only when it has
                    ' positive length there. Otherwise the left slope carries the whole falling
                    ' line, and the crossing is placed on the right slope at xs-L0.
                    If sLoad * MuAVp2 >= QAcro_Av1 Then
                        ChargeVL.iVersant = iV(0)
                        ChargeVL.Charges.Clear()
                        If xs > 0.0 Then
                            ChargeL.Pos1 = 0
                            ChargeL.q1 = QAcro_Av1
                            ChargeL.Pos2 = xs
                            ChargeL.q2 = Q0
                            ChargeVL.Charges.Add(ChargeL)
                        End If
                        If xs < Longueurs(iV(0)) Then
                            ChargeL.Pos1 = xs
                            ChargeL.q1 = Q0
                            ChargeL.Pos2 = Longueurs(iV(0))
                            ChargeL.q2 = ((sLoad * MuAVp2) / (Longueurs(iV(0)) + Longueurs(iV(1)))) * Longueurs(iV(0))
                            ChargeVL.Charges.Add(ChargeL)
                        End If
                        AjouteChargeVersant(Charges, ChargeVL)
                        ChargeVL.iVersant = iV(1)
                        ChargeVL.Charges.Clear()
                        ChargeL.Pos1 = 0
                        ChargeL.Pos2 = Longueurs(iV(1))
                        ChargeL.q1 = (sLoad * MuAVp2 / (Longueurs(iV(0)) + Longueurs(iV(1)))) * Longueurs(iV(0))
                        ChargeL.q2 = sLoad * MuAVp2
                        ChargeVL.Charges.Add(ChargeL)
                        AjouteChargeVersant(Charges, ChargeVL)
                    Else
                        ChargeVL.iVersant = iV(0)
                        ChargeVL.Charges.Clear()
                        ChargeL.Pos1 = 0
                        ChargeL.Pos2 = Longueurs(iV(0))
                        ChargeL.q1 = QAcro_Av1
                        ChargeL.q2 = ((QAcro_Av1 / (Longueurs(iV(0)) + Longueurs(iV(1)))) * Longueurs(iV(1)))
                        ChargeVL.Charges.Add(ChargeL)
                        AjouteChargeVersant(Charges, ChargeVL)
                        ChargeVL.iVersant = iV(1)
                        ChargeVL.Charges.Clear()
                        If xs - Longueurs(iV(0)) > 0 Then
                            ChargeL.Pos1 = 0
                            ChargeL.q1 = ((QAcro_Av1 / (Longueurs(iV(0)) + Longueurs(iV(1)))) * Longueurs(iV(1)))
                            ChargeL.Pos2 = xs - Longueurs(iV(0))
                            ChargeL.q2 = Q0
                            ChargeVL.Charges.Add(ChargeL)
                        End If
                        If xs - Longueurs(iV(0)) < Longueurs(iV(1)) Then
                            ChargeL.Pos1 = (xs - Longueurs(iV(0)))
                            ChargeL.q1 = Q0
                            ChargeL.Pos2 = Longueurs(iV(1))
                            ChargeL.q2 = sLoad * MuAVp2
                            ChargeVL.Charges.Add(ChargeL)
                        End If
                        AjouteChargeVersant(Charges, ChargeVL)
                    End If
                End If
            End If

            ' After each valley, QAcro_Av1 is replaced by this valley's peak, so the next span
            ' starts its falling line from it. This update must stay after all uses of QAcro_Av1
            ' in the pass.
            QAcro_Av1 = sLoad * MuAVp2
        Next
    End Sub
    ''' <summary>
    ''' Exceptional drift for one span with parapets at both ends. Each end gets a triangle: peak
    ''' MuAcg*sLoad or MuAcd*sLoad at the parapet, falling to 0 over LD1 or LD2. The four cases
    ''' handle each triangle fitting on its own slope, running onto the other slope, or overlapping
    ''' the other triangle. Nothing is added without a parapet, and Charges is cleared first.
    ''' </summary>
    Private Sub CalculChargesNeigeWithDriftDoubleSpan_Exceptionnelle(MyBat As Cls_Batiment, sLoad As Double, AnglesV() As Double, Longueurs() As Double, ByRef Charges As List(Of struc_ChargeRepartieToiture))
        Dim Lg1 As Double, Lg2 As Double, MuAcg As Double
        Dim Lt1 As Double, Lt2 As Double, MuAcd As Double
        Dim LD1 As Double, LD2 As Double

        Dim ChargeL As struc_ChargeRepartie
        Dim ChargeVL As struc_ChargeRepartieToiture

        ChargeL.Orientation = enu_OrientationChargesL.Projetee
        Charges.Clear()

        'Calcul pour le pignon gauche
        ChargeVL.iVersant = 0
        ChargeVL.Charges = New List(Of struc_ChargeRepartie)
        If MyBat.lAcrotere Then
            ' As in the multi-span routine, a flat span makes the whole span the source length for
            ' both parapet coefficients and drift lengths.
            Lg1 = Longueurs(0)
            Lg2 = Longueurs(0) + Longueurs(1)
            If Math.Abs(AnglesV(0)) <= Constants.TOITUREPLATE AndAlso Math.Abs(AnglesV(1)) <= Constants.TOITUREPLATE Then
                Lg1 = Lg2
            End If
            MuAcg = CoefficientNeigeMU_1_AccrotereExceptionnelle(MyBat.HAcrotere, sLoad, Lg1, Lg2)
            LD1 = LongueurDriftNeigeAccrotere(MyBat.HAcrotere, Lg1, False)
        End If

        'Calcul pour le pignon droit
        If MyBat.lAcrotere Then
            Lt1 = Longueurs(1)
            Lt2 = Longueurs(0) + Longueurs(1)
            If Math.Abs(AnglesV(0)) <= Constants.TOITUREPLATE AndAlso Math.Abs(AnglesV(1)) <= Constants.TOITUREPLATE Then
                Lt1 = Lt2
            End If
            MuAcd = CoefficientNeigeMU_1_AccrotereExceptionnelle(MyBat.HAcrotere, sLoad, Lt1, Lt2)
            LD2 = LongueurDriftNeigeAccrotere(MyBat.HAcrotere, Lt1, False)
        End If

        'Calcul de la charge
        If MyBat.lAcrotere Then
            ' Both triangles fit on their own slope: slope 0 takes the left one from x=0, slope 1
            ' takes the right one ending at its end.
            If LD1 <= Longueurs(0) AndAlso LD2 <= Longueurs(1) Then
                ChargeVL.iVersant = 0
                ChargeVL.Charges.Clear()
                ChargeL.Pos1 = 0.0
                ChargeL.Pos2 = LD1
                ChargeL.q1 = MuAcg * sLoad
                ChargeL.q2 = 0.0
                ChargeVL.Charges.Add(ChargeL)
                AjouteChargeVersant(Charges, ChargeVL)
                ChargeVL.iVersant = 1
                ChargeVL.Charges.Clear()
                ChargeL.Pos1 = Longueurs(1) - LD2
                ChargeL.Pos2 = Longueurs(1)
                ChargeL.q1 = 0.0
                ChargeL.q2 = MuAcd * sLoad
                ChargeVL.Charges.Add(ChargeL)
                AjouteChargeVersant(Charges, ChargeVL)
            ElseIf LD1 < Longueurs(0) AndAlso LD2 > Longueurs(1) AndAlso (LD1 + LD2) <= (Longueurs(0) + Longueurs(1)) Then
                ChargeVL.iVersant = 0
                ChargeVL.Charges.Clear()
                ChargeL.Pos1 = 0.0
                ChargeL.Pos2 = LD1
                ChargeL.q1 = MuAcg * sLoad
                ChargeL.q2 = 0.0
                ChargeVL.Charges.Add(ChargeL)
                ChargeL.Pos1 = Longueurs(0) + Longueurs(1) - LD2
                ChargeL.Pos2 = Longueurs(0)
                ChargeL.q1 = 0.0
                ChargeL.q2 = MuAcd * sLoad * (LD2 - Longueurs(1)) / LD2
                ChargeVL.Charges.Add(ChargeL)
                AjouteChargeVersant(Charges, ChargeVL)
                ChargeVL.iVersant = 1
                ChargeVL.Charges.Clear()
                ChargeL.Pos1 = 0.0
                ChargeL.Pos2 = Longueurs(1)
                ChargeL.q1 = MuAcd * sLoad * (LD2 - Longueurs(1)) / LD2
                ChargeL.q2 = MuAcd * sLoad
                ChargeVL.Charges.Add(ChargeL)
                AjouteChargeVersant(Charges, ChargeVL)
            ElseIf LD1 > Longueurs(0) AndAlso LD2 < Longueurs(1) AndAlso (LD1 + LD2) <= (Longueurs(0) + Longueurs(1)) Then
                ChargeVL.iVersant = 0
                ChargeVL.Charges.Clear()
                ChargeL.Pos1 = 0
                ChargeL.Pos2 = Longueurs(0)
                ChargeL.q1 = MuAcg * sLoad
                ChargeL.q2 = MuAcg * sLoad * (LD1 - Longueurs(0)) / LD1
                ChargeVL.Charges.Add(ChargeL)
                AjouteChargeVersant(Charges, ChargeVL)
                ChargeVL.iVersant = 1
                ChargeVL.Charges.Clear()
                ChargeL.Pos1 = 0
                ChargeL.Pos2 = LD1 - Longueurs(0)
                ChargeL.q1 = MuAcg * sLoad * (LD1 - Longueurs(0)) / LD1
                ChargeL.q2 = 0
                ChargeVL.Charges.Add(ChargeL)
                ChargeL.Pos1 = Longueurs(1) - LD2
                ChargeL.Pos2 = Longueurs(1)
                ChargeL.q1 = 0.0
                ChargeL.q2 = MuAcd * sLoad
                ChargeVL.Charges.Add(ChargeL)
                AjouteChargeVersant(Charges, ChargeVL)
            Else
                'Il y a recoupement entre les deux longueurs dues au drifts
                'Calcul de la hauteur de neige au droit de l'acrotère gauche
                Dim xs As Double = ((LD1 + LD2 - Longueurs(0) - Longueurs(1)) / (MuAcg / MuAcd * LD2 / LD1 + 1))
                Dim QL As Double = (MuAcg / LD1) * xs
                ' xs+L0 <= LD1 puts the crossing on slope 1. In the example above the crossing
                ' lies exactly at the joint, so the first piece of slope 1 has zero length and is
                ' skipped.
                If xs + Longueurs(0) <= LD1 Then
                    ChargeVL.iVersant = 0
                    ChargeVL.Charges.Clear()
                    ChargeL.Pos1 = 0
                    ChargeL.Pos2 = Longueurs(0)
                    ChargeL.q1 = MuAcg * sLoad
                    ChargeL.q2 = MuAcg * sLoad * (LD1 - Longueurs(0)) / LD1
                    ChargeVL.Charges.Add(ChargeL)
                    AjouteChargeVersant(Charges, ChargeVL)

                    ChargeVL.iVersant = 1
                    ChargeVL.Charges.Clear()
                    If LD1 - Longueurs(0) - xs > 0.0 Then
                        ChargeL.Pos1 = 0
                        ChargeL.q1 = MuAcg * sLoad * (LD1 - Longueurs(0)) / LD1
                        ChargeL.Pos2 = LD1 - Longueurs(0) - xs
                        ChargeL.q2 = MuAcg * sLoad * xs / LD1
                        ChargeVL.Charges.Add(ChargeL)
                    End If
                    ChargeL.Pos1 = LD1 - Longueurs(0) - xs
                    ChargeL.q1 = MuAcg * sLoad * xs / LD1
                    ChargeL.Pos2 = Longueurs(1)
                    ChargeL.q2 = MuAcd * sLoad
                    ChargeVL.Charges.Add(ChargeL)
                    AjouteChargeVersant(Charges, ChargeVL)
                Else
                    ChargeVL.iVersant = 0
                    ChargeVL.Charges.Clear()
                    ChargeL.Pos1 = 0
                    ChargeL.Pos2 = LD1 - xs
                    ChargeL.q1 = MuAcg * sLoad
                    ChargeL.q2 = MuAcg * sLoad * xs / LD1
                    ChargeVL.Charges.Add(ChargeL)
                    If LD1 - xs < Longueurs(0) Then
                        ChargeL.Pos1 = LD1 - xs
                        ChargeL.Pos2 = Longueurs(0)
                        ChargeL.q1 = MuAcg * sLoad * xs / LD1
                        ChargeL.q2 = MuAcd * sLoad * (LD2 - Longueurs(1)) / LD2
                        ChargeVL.Charges.Add(ChargeL)
                    End If
                    AjouteChargeVersant(Charges, ChargeVL)
                    ChargeVL.iVersant = 1
                    ChargeVL.Charges.Clear()
                    ChargeL.Pos1 = 0
                    ChargeL.Pos2 = Longueurs(1)
                    ChargeL.q1 = MuAcd * sLoad * (LD2 - Longueurs(1)) / LD2
                    ChargeL.q2 = MuAcd * sLoad
                    ChargeVL.Charges.Add(ChargeL)
                    AjouteChargeVersant(Charges, ChargeVL)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Gable-parapet increments for one span. Values are differences above the main load (sLoadKD -
    ''' sLoadK) so they can be added to it. They act only over LSupp, the stretch where the parapet
    ''' rises above the roof. When the parapet top is above the ridge, sLoadKFaitage gives the level
    ''' reached at the ridge. Without drift, a slope is still appended with an empty segment list.
    ''' </summary>
    Private Sub CalculChargesNeigeWithDriftAndDoublePente_Pignon(MyBat As Cls_Batiment, CasDrift As Integer, MyNeige As Cls_Neige, lNormal As Boolean, AnglesV() As Double, Longueurs() As Double, ByRef Charges As List(Of struc_ChargeRepartieToiture))
        Dim iV(1) As Integer, Base As Double, LongueurD As Double, mu1 As Double, mu2 As Double, sLoadK As Double, sLoadKD As Double, sLoadKFaitage As Double, MyProtection As Boolean
        Dim ChargeL As struc_ChargeRepartie
        Dim ChargeVL As struc_ChargeRepartieToiture
        Dim CoefEpaulement(1) As Double, sLoad As Double, LSupp As Double

        If CasDrift = 1 Then
            CoefEpaulement(0) = 0.5
            CoefEpaulement(1) = 1
        ElseIf CasDrift = 2 Then
            CoefEpaulement(0) = 1
            CoefEpaulement(1) = 0.5
        End If

        If lNormal Then sLoad = MyNeige.ValeurCaracteristique Else sLoad = MyNeige.ValeurExceptionnelle


        mu2 = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere, sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
        sLoadKD = mu2 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
        ' sLoadKFaitage is set only when the parapet top (HAcrotere + HPoteaux) is above the first
        ' ridge height. It uses the excess height; for example, 1 + 6 - 6.5 gives 0.5. The later
        ' uses repeat this same test.
        If (MyBat.HAcrotere + MyBat.HPoteaux) > MyBat.PortiqueGeneral.HFaitage(0) Then
            mu1 = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere + MyBat.HPoteaux - MyBat.PortiqueGeneral.HFaitage(0), sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
            sLoadKFaitage = mu1 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
        End If

        'Il s'agit de calculer les charges de neige pour les deux versants du pignon considéré
        For i As Integer = 0 To MyBat.nbTravees - 1
            iV(0) = 2 * i
            iV(1) = 2 * i + 1

            For j As Integer = 0 To 1
                LongueurD = LongueurDriftNeigeAccrotere(MyBat.HAcrotere, Longueurs(iV(j)), True) 'Longueur de drif derriere la paroi

                ChargeVL.iVersant = iV(j)
                ChargeVL.Charges = New List(Of struc_ChargeRepartie)
                'Cas Normal
                Base = CoefficientNeigeMU_1(AnglesV(iV(j)), MyBat.lAcrotere)
                sLoadK = CoefEpaulement(j) * Base * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                MyProtection = Mod_NoteCalculNeige.IsDriftSnowParapet(MyBat, CoefEpaulement(j) * Base * sLoad)
                If MyProtection AndAlso CasDrift > 0 Then
                    'IL Y A UNE ACCUMULATION D'EAU DERRIERE LES PARAPETS ET LES ACCROTERES DONC ON RAJOUTE DE LA NEIGE (MAJORE LE CHARGEMENT SUR L'ENSEMBLE DE LA PROTECTION)
                    ChargeL.Orientation = enu_OrientationChargesL.Projetee
                    If j = 0 Then
                        ChargeL.Pos1 = 0
                        ' By similar triangles, the parapet stands above the roof over LSupp =
                        ' HAcrotere*L/rise. Example: a rise of 2, a parapet of 1 and a slope of 10
                        ' give LSupp = 5. A parapet at least as tall as the rise covers the whole
                        ' slope.
                        If MyBat.HAcrotere < (MyBat.PortiqueGeneral.HFaitage(0) - MyBat.HPoteaux) Then
                            LSupp = MyBat.HAcrotere * Longueurs(iV(j)) / (MyBat.PortiqueGeneral.HFaitage(0) - MyBat.HPoteaux)
                        Else
                            LSupp = Longueurs(iV(j))
                        End If
                        ChargeL.Pos1 = 0
                        ' The increment rises from 0 at the eave to its peak at the shorter of
                        ' LongueurD and LSupp. Beyond LongueurD it falls to 0, or to the ridge
                        ' increment when the parapet is above the ridge.
                        ChargeL.Pos2 = Min(LongueurD, LSupp)
                        ChargeL.q1 = 0
                        ChargeL.q2 = sLoadKD - sLoadK
                        ChargeVL.Charges.Add(ChargeL)

                        If LongueurD < LSupp Then
                            ChargeL.Pos1 = LongueurD
                            ChargeL.Pos2 = LSupp
                            ChargeL.q1 = sLoadKD - sLoadK
                            If MyBat.HAcrotere + MyBat.HPoteaux > MyBat.PortiqueGeneral.HFaitage(0) Then
                                ChargeL.q2 = sLoadKFaitage - sLoadK
                            Else
                                ChargeL.q2 = 0
                            End If
                            ChargeVL.Charges.Add(ChargeL)
                        End If
                    Else
                        If MyBat.HAcrotere < (MyBat.PortiqueGeneral.HFaitage(0) - MyBat.HPoteaux) Then
                            LSupp = MyBat.HAcrotere * Longueurs(iV(j)) / (MyBat.PortiqueGeneral.HFaitage(0) - MyBat.HPoteaux)
                        Else
                            LSupp = Longueurs(iV(j))
                        End If
                        If LongueurD < LSupp Then
                            ' Mirror of the left slope: the pieces are measured back from the
                            ' slope end. The piece between LSupp and LongueurD comes first, then
                            ' the ramp down to 0 at the end.
                            ChargeL.Pos1 = Longueurs(iV(j)) - LSupp
                            ChargeL.Pos2 = Longueurs(iV(j)) - LongueurD
                            If MyBat.HAcrotere + MyBat.HPoteaux > MyBat.PortiqueGeneral.HFaitage(0) Then
                                ChargeL.q1 = sLoadKFaitage - sLoadK
                            Else
                                ChargeL.q1 = 0
                            End If
                            ChargeL.q2 = sLoadKD - sLoadK
                            ChargeVL.Charges.Add(ChargeL)
                        End If
                        ChargeL.Pos1 = Longueurs(iV(j)) - Min(LongueurD, LSupp)
                        ChargeL.Pos2 = Longueurs(iV(j))
                        ChargeL.q1 = sLoadKD - sLoadK
                        ChargeL.q2 = 0
                        ChargeVL.Charges.Add(ChargeL)
                    End If
                End If
                Charges.Add(ChargeVL)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Gable-parapet increments for several spans. The two outer slopes use the parapet height
    ''' above the roof at distance LongueurD to set the peak. Each interior valley gets a single
    ''' increment segment only when both the ridge-side and the valley-side loads pass
    ''' IsDriftSnowParapet. Results are inserted in slope order through AjouteChargeVersant after
    ''' Charges is cleared.
    ''' </summary>
    Private Sub CalculChargesNeigeWithDriftMultiSpan_Pignon(MyBat As Cls_Batiment, CasDrift As Integer, MyNeige As Cls_Neige, lNormal As Boolean, AnglesV() As Double, Longueurs() As Double, ByRef Charges As List(Of struc_ChargeRepartieToiture))

        Dim ChargeL As struc_ChargeRepartie, ChargeVL As struc_ChargeRepartieToiture
        Dim Piquage As Integer(), MyProtection As Boolean, sLoadK As Double, base As Double, mu1 As Double, LongueurD As Double, pente As Double
        Dim LSupp As Double, sLoadKD As Double, mu As Double, sLoad As Double

        If lNormal Then sLoad = MyNeige.ValeurCaracteristique Else sLoad = MyNeige.ValeurExceptionnelle
        ChargeL.Orientation = enu_OrientationChargesL.Projetee
        Charges.Clear()
        'Versant à gauche du portique
        mu1 = CoefficientNeigeMU_1(AnglesV(0), MyBat.lAcrotere)
        sLoadK = mu1 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
        MyProtection = Mod_NoteCalculNeige.IsDriftSnowParapet(MyBat, mu1 * sLoad)
        ChargeVL.iVersant = 0
        ChargeVL.Charges = New List(Of struc_ChargeRepartie)
        LongueurD = LongueurDriftNeigeAccrotere(MyBat.HAcrotere, Longueurs(0), True) 'Longueur de drif derriere la paroi
        If MyProtection AndAlso CasDrift > 0 Then
            'IL Y A UNE ACCUMULATION D'EAU DERRIERE LES PARAPETS ET LES ACCROTERES DONC ON RAJOUTE DE LA NEIGE (MAJORE LE CHARGEMENT SUR L'ENSEMBLE DE LA PROTECTION)
            If MyBat.HAcrotere < (MyBat.PortiqueGeneral.HFaitage(0) - MyBat.HPoteaux) Then
                LSupp = MyBat.HAcrotere * Longueurs(0) / (MyBat.PortiqueGeneral.HFaitage(0) - MyBat.HPoteaux)
                If LongueurD < LSupp Then
                    ' The height passed here is the parapet height above the roof at x=LongueurD:
                    ' ((LSupp-LongueurD)/LSupp)*HAcrotere. Example: LSupp 5, LongueurD 2 and a
                    ' parapet of 1 give 0.6.
                    mu = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, ((LSupp - LongueurD) / LSupp) * MyBat.HAcrotere, sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    sLoadKD = mu * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.Pos1 = 0
                    ChargeL.Pos2 = LongueurD
                    ChargeL.q1 = 0
                    ChargeL.q2 = sLoadKD - sLoadK
                    ChargeVL.Charges.Add(ChargeL)

                    ChargeL.Pos1 = LongueurD
                    ChargeL.Pos2 = LSupp
                    ChargeL.q1 = sLoadKD - sLoadK
                    ChargeL.q2 = 0
                    ChargeVL.Charges.Add(ChargeL)
                End If
            Else
                LSupp = Longueurs(0)
                If LongueurD < LSupp Then
                    'On estime que les deux paliers sont limités par le rythme d'écoulement des eaux au niveau de l'acrotère
                    mu = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, ((LSupp - LongueurD) / LSupp) * (MyBat.PortiqueGeneral.HFaitage(0) - MyBat.HPoteaux) + MyBat.HAcrotere + MyBat.HPoteaux - MyBat.PortiqueGeneral.HFaitage(0), sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    sLoadKD = mu * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.Pos1 = 0
                    ChargeL.Pos2 = LongueurD
                    ChargeL.q1 = 0
                    ChargeL.q2 = sLoadKD - sLoadK
                    ChargeVL.Charges.Add(ChargeL)

                    pente = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere + MyBat.HPoteaux - MyBat.PortiqueGeneral.HFaitage(0), sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    mu1 = pente * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.Pos1 = LongueurD
                    ChargeL.Pos2 = LSupp
                    ChargeL.q1 = mu * MyNeige.CoefCe * MyNeige.CoefCt * sLoad - sLoadK
                    ChargeL.q2 = mu1 - sLoadK
                    ChargeVL.Charges.Add(ChargeL)
                Else
                    pente = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere + MyBat.HPoteaux - MyBat.PortiqueGeneral.HFaitage(0), sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    mu1 = pente * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.Pos1 = 0
                    ChargeL.Pos2 = LSupp
                    ChargeL.q1 = 0
                    ChargeL.q2 = mu1 - sLoadK
                    ChargeVL.Charges.Add(ChargeL)
                End If
            End If
        End If
        AjouteChargeVersant(Charges, ChargeVL)
        'Versant intérieur (Versant fictive au faitage da la travée considérée)
        ReDim Piquage(1)
        For i As Integer = 1 To MyBat.nbTravees - 1
            Piquage(0) = 2 * (i - 1) + 1
            Piquage(1) = Piquage(0) + 1
            'Partie gauche
            pente = (Abs(AnglesV(Piquage(0))) + Abs(AnglesV(Piquage(1)))) / 2
            base = CoefficientNeigeMU_1(AnglesV(Piquage(0) - 1), False)
            mu1 = CoefficientNeigeMU_2(pente)
            ChargeVL.iVersant = Piquage(0)
            ChargeVL.Charges.Clear()
            ' Protection needs both checks to pass. A load below the IsDriftSnowParapet threshold
            ' at either the ridge or the valley leaves this slope with an empty segment list.
            If Not Mod_NoteCalculNeige.IsDriftSnowParapet(MyBat, base * sLoad) OrElse Not Mod_NoteCalculNeige.IsDriftSnowParapet(MyBat, mu1 * sLoad) Then
                MyProtection = False
            Else
                MyProtection = True
            End If
            If MyProtection AndAlso CasDrift > 0 Then
                'Le drift est formé derrière le versant fictif donc la neige sera écrasée entre le rythme d'écoulement de l'eau d'un côté et de l'autre (entre 2 acrotères)
                'IL Y A UNE ACCUMULATION D'EAU DERRIERE LES PARAPETS ET LES ACCROTERES DONC ON RAJOUTE DE LA NEIGE (MAJORE LE CHARGEMENT SUR L'ENSEMBLE DE LA PROTECTION)
                If MyBat.HAcrotere < (MyBat.PortiqueGeneral.HFaitage(i - 1) - MyBat.HPoteaux) Then
                    'Deux rythme d'écoulement de l'eau différents sur les toitures qui vont écraser la neige 
                    ChargeL.Pos1 = Longueurs(Piquage(0)) - MyBat.HAcrotere * Longueurs(Piquage(0)) / (MyBat.PortiqueGeneral.HFaitage(i - 1) - MyBat.HPoteaux)
                    ChargeL.q1 = 0
                Else
                    'Rythme d'écoulement de l'eau différents sur les toitures qui vont écraser la neige 
                    ChargeL.Pos1 = 0
                    pente = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere + MyBat.HPoteaux - MyBat.PortiqueGeneral.HFaitage(i - 1), sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    sLoadKD = pente * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.q1 = sLoadKD - base * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                End If
                ChargeL.Pos2 = Longueurs(Piquage(0))
                pente = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere, sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                ' sLoadK is overwritten here with the load at the parapet height. The right-part
                ' code and the last slope recompute it before use, so the valley value does not
                ' leak into them.
                sLoadK = pente * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                ChargeL.q2 = sLoadK - mu1 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad

                ChargeVL.Charges.Add(ChargeL)
            End If
            AjouteChargeVersant(Charges, ChargeVL)
            'Partie droite
            base = CoefficientNeigeMU_1(AnglesV(Piquage(1) + 1), False)
            ChargeVL.iVersant = Piquage(1)
            ChargeVL.Charges.Clear()
            If Not Mod_NoteCalculNeige.IsDriftSnowParapet(MyBat, base * sLoad) OrElse Not Mod_NoteCalculNeige.IsDriftSnowParapet(MyBat, mu1 * sLoad) Then
                MyProtection = False
            Else
                MyProtection = True
            End If
            If MyProtection AndAlso CasDrift > 0 Then
                'Le drift est formé derrière le versant fictif donc la neige sera écrasée entre le rythme d'écoulement de l'eau d'un côté et de l'autre (entre 2 acrotères)
                'IL Y A UNE ACCUMULATION D'EAU DERRIERE LES PARAPETS ET LES ACCROTERES DONC ON RAJOUTE DE LA NEIGE (MAJORE LE CHARGEMENT SUR L'ENSEMBLE DE LA PROTECTION)
                ChargeL.Pos1 = 0
                pente = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere, sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                sLoadK = pente * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                ChargeL.q1 = sLoadK - mu1 * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                If MyBat.HAcrotere < (MyBat.PortiqueGeneral.HFaitage(i) - MyBat.HPoteaux) Then
                    'Deux rythme d'écoulement de l'eau différents sur les toitures qui vont écraser la neige 
                    ChargeL.Pos2 = MyBat.HAcrotere * Longueurs(Piquage(1)) / (MyBat.PortiqueGeneral.HFaitage(i) - MyBat.HPoteaux)
                    ChargeL.q2 = 0
                Else
                    'Rythme d'écoulement de l'eau différents sur les toitures qui vont écraser la neige 
                    ChargeL.Pos2 = Longueurs(Piquage(1))
                    pente = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere + MyBat.HPoteaux - MyBat.PortiqueGeneral.HFaitage(i), sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    sLoadKD = pente * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.q2 = sLoadKD - base * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                End If
                ChargeVL.Charges.Add(ChargeL)
            End If
            AjouteChargeVersant(Charges, ChargeVL)
        Next i
        ' The last slope mirrors slope 0, with its parapet at the slope end. Pieces are therefore
        ' placed from length-LSupp or length-LongueurD up to the end.
        ChargeVL.iVersant = 2 * MyBat.nbTravees - 1
        ChargeVL.Charges.Clear()
        base = CoefficientNeigeMU_1(AnglesV(ChargeVL.iVersant), MyBat.lAcrotere)
        sLoadK = base * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
        MyProtection = Mod_NoteCalculNeige.IsDriftSnowParapet(MyBat, base * sLoad)
        LongueurD = LongueurDriftNeigeAccrotere(MyBat.HAcrotere, Longueurs(ChargeVL.iVersant), True) 'Longueur de drif derriere la paroi
        If MyProtection AndAlso CasDrift > 0 Then
            'IL Y A UNE ACCUMULATION D'EAU DERRIERE LES PARAPETS ET LES ACCROTERES DONC ON RAJOUTE DE LA NEIGE (MAJORE LE CHARGEMENT SUR L'ENSEMBLE DE LA PROTECTION)
            If MyBat.HAcrotere < (MyBat.PortiqueGeneral.HFaitage(MyBat.nbTravees - 1) - MyBat.HPoteaux) Then
                LSupp = MyBat.HAcrotere * Longueurs(ChargeVL.iVersant) / (MyBat.PortiqueGeneral.HFaitage(MyBat.nbTravees - 1) - MyBat.HPoteaux)
                If LongueurD < LSupp Then
                    mu = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, ((LSupp - LongueurD) / LSupp) * MyBat.HAcrotere, sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    sLoadKD = mu * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.Pos1 = Longueurs(ChargeVL.iVersant) - LSupp
                    ChargeL.Pos2 = Longueurs(ChargeVL.iVersant) - LongueurD
                    ChargeL.q1 = 0
                    ChargeL.q2 = sLoadKD - sLoadK
                    ChargeVL.Charges.Add(ChargeL)

                    pente = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere + MyBat.HPoteaux - MyBat.PortiqueGeneral.HFaitage(MyBat.nbTravees - 1), sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    mu1 = pente * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.Pos1 = Longueurs(ChargeVL.iVersant) - LongueurD
                    ChargeL.Pos2 = Longueurs(ChargeVL.iVersant)
                    ChargeL.q1 = sLoadKD - sLoadK
                    ChargeL.q2 = 0
                    ChargeVL.Charges.Add(ChargeL)
                End If
            Else
                LSupp = Longueurs(ChargeVL.iVersant)
                If LongueurD < LSupp Then
                    pente = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere + MyBat.HPoteaux - MyBat.PortiqueGeneral.HFaitage(MyBat.nbTravees - 1), sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    mu1 = pente * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    mu = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, ((LSupp - LongueurD) / LSupp) * (MyBat.PortiqueGeneral.HFaitage(MyBat.nbTravees - 1) - MyBat.HPoteaux) + MyBat.HAcrotere + MyBat.HPoteaux - MyBat.PortiqueGeneral.HFaitage(MyBat.nbTravees - 1), sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    sLoadKD = mu * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.Pos1 = 0
                    ChargeL.Pos2 = LSupp - LongueurD
                    ChargeL.q1 = mu1 - sLoadK
                    ChargeL.q2 = sLoadKD - sLoadK
                    ChargeVL.Charges.Add(ChargeL)

                    ChargeL.Pos1 = LSupp - LongueurD
                    ChargeL.Pos2 = LSupp
                    ChargeL.q1 = sLoadKD - sLoadK
                    ChargeL.q2 = 0
                    ChargeVL.Charges.Add(ChargeL)
                Else
                    pente = Mod_NoteCalculNeige.CoefficientNeigeMu2Accrotere(MyNeige, MyBat.HAcrotere + MyBat.HPoteaux - MyBat.PortiqueGeneral.HFaitage(MyBat.nbTravees - 1), sLoad, MyBat.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
                    mu1 = pente * MyNeige.CoefCe * MyNeige.CoefCt * sLoad
                    ChargeL.Pos1 = 0
                    ChargeL.Pos2 = LSupp
                    ChargeL.q1 = mu1 - sLoadK
                    ChargeL.q2 = 0
                    ChargeVL.Charges.Add(ChargeL)
                End If
            End If
        End If
        AjouteChargeVersant(Charges, ChargeVL)

    End Sub
    '   ************************************************************************************************
    '   CODE ROUTINE DE MAJORATION NEIGE
    Public Sub CalculMajorationNeige(MyNeige As Cls_Neige, lFrenchNA As Boolean, nbTravees As Integer, lAcrotere As Boolean, AnglesV() As Double, Longueurs() As Double, ByRef IndVLoad As List(Of Integer), ByRef Charges As List(Of struc_ChargeRepartie), ByRef IndLGlobal() As Integer)
        ' Builds the extra loads for near-flat slopes, parapet ends and valleys, used only under
        ' EurocodeANFrance. Charges receives the loads; IndVLoad gives the slope of each one;
        ' IndLGlobal gives, per slope, the index in Charges of its whole-slope load, or -1.
        Dim iV(1) As Integer
        Dim lMajor As Boolean
        Dim Dc As struc_ChargeRepartie
        Dim QM As Double
        Dim IndiceV As Double

        ' IndLGlobal is sized before the early exit, so callers always get an array of 2*nbTravees
        ' entries. Outside the French case the entries stay 0 and the lists stay as passed.
        ReDim IndLGlobal(2 * nbTravees - 1)
        If Not lFrenchNA Then Exit Sub

        'Le réglement Français impose une majoration de charge globale sur les toitures
        IndVLoad.Clear()
        Charges.Clear()
        For i As Integer = 0 To nbTravees - 1
            iV(0) = 2 * i 'Versant de gauche
            iV(1) = 2 * i + 1 'Versant de droite
            'Boucle sur les deux versants
            For j As Integer = 0 To 1
                IndLGlobal(iV(j)) = -1
                ' The tangent turns the slope angle into a ratio compared with 3%. For example,
                ' 1.5° gives 0.026, which is loaded, and 2° gives 0.035, which is not. A negative
                ' angle gives a negative tangent and is loaded as well.
                IndiceV = Math.Tan(AnglesV(iV(j)) * Math.PI / 180.0)
                If IndiceV <= 0.03 Then
                    lMajor = True 'Le Versant doit être majoré de 0.6kPa (0.03<Pente V1)
                    QM = MyNeige.MajPente03
                Else
                    lMajor = False
                    QM = 0
                End If
                If lMajor Then
                    'Il faut ajouter QMaj sur ce versant
                    Dc.Pos1 = 0
                    Dc.Pos2 = Longueurs(iV(j))
                    Dc.q1 = QM
                    Dc.q2 = QM
                    Dc.Orientation = enu_OrientationChargesL.Projetee
                    Charges.Add(Dc)
                    IndVLoad.Add(iV(j)) 'Permettra de stocké quelle longueur sera affectée
                    ' The index recorded here lets the later end and valley loads subtract the
                    ' whole-slope load already present, and lets ActionNeigeSurPortique add this
                    ' one to every segment.
                    IndLGlobal(iV(j)) = Charges.Count - 1
                End If
            Next
        Next

        'On majore les charges en acrotère et en pignon avec les mêmes règles que le bas de pente
        If lAcrotere Then
            Select Case MyNeige.PenteParapet
                Case Enu_PenteEcoulementEau.MoinsQue3 '3% ou moins 
                    lMajor = True 'Le Versant doit être majoré de 0.6kPa (0.03<Pente V1)
                    QM = MyNeige.MajPente03
                Case Else
                    lMajor = False
                    QM = 0
            End Select

            If lMajor Then
                ' At a parapet, only the excess over an existing whole-slope load is added. With
                ' QM 0.6 and an existing 0.6, L0 is 0, which is not above 0.01, so nothing is
                ' added. The loaded length LongueurMaj is projected by the cosine of the slope
                ' angle.
                Dim L0 As Double = QM
                Dim UnLoad As Boolean = True
                If IndLGlobal(0) <> -1 Then
                    L0 = QM - Charges(IndLGlobal(0)).q1
                    UnLoad = (L0 > 0.01)
                End If
                'Le Versant doit être majoré de 0.6kPa (0.03<Pente V1)
                If UnLoad Then
                    'Il faut ajouter QMaj sur ce versant
                    'Pignon gauche
                    Dc.Pos1 = 0
                    Dc.Pos2 = MyNeige.LongueurMaj * Math.Cos(AnglesV(0) * Math.PI / 180.0)
                    Dc.q1 = L0
                    Dc.q2 = L0
                    Dc.Orientation = enu_OrientationChargesL.Projetee
                    Charges.Add(Dc)
                    IndVLoad.Add(0)
                End If
                'Pignon droit
                UnLoad = True
                L0 = QM
                If IndLGlobal(2 * nbTravees - 1) <> -1 Then
                    L0 = QM - Charges(IndLGlobal(2 * nbTravees - 1)).q1
                    UnLoad = (L0 > 0.01)
                End If
                If UnLoad Then
                    Dc.q1 = L0
                    Dc.q2 = L0
                    ' The right end load is placed at the end of the last slope, from its length
                    ' minus the projected LongueurMaj up to the length. It reuses Dc, including
                    ' the orientation set before.
                    Dc.Pos1 = Longueurs(2 * nbTravees - 1) - MyNeige.LongueurMaj * Math.Cos(AnglesV(2 * nbTravees - 1) * Math.PI / 180.0)
                    Dc.Pos2 = Longueurs(2 * nbTravees - 1)
                    Charges.Add(Dc)
                    IndVLoad.Add(2 * nbTravees - 1)
                End If
            End If
        End If

        If nbTravees > 1 Then
            'Pas de majoration entre les versants à l'extrémité des nb travées pour ne pas pondérer deux fois.
            Select Case MyNeige.PenteNoue
                Case Enu_PenteEcoulementEau.MoinsQue3 '3% ou moins 
                    lMajor = True
                    QM = MyNeige.MajPente03
                Case Else
                    lMajor = False
                    QM = 0
            End Select
            If lMajor Then
                Dim L0 As Double = QM
                Dim UnLoad As Boolean = True
                Dc.Orientation = enu_OrientationChargesL.Projetee
                ' For each interior valley, the left slope 2i-1 is loaded at its end and the right
                ' slope 2i at its start, both on the valley side. The same excess-over-global rule
                ' applies.
                For i As Integer = 1 To nbTravees - 1
                    iV(0) = 2 * i - 1
                    iV(1) = 2 * i
                    'Ajout d'une charge sur le versant Gauche pour ajouter QMaj
                    UnLoad = True
                    L0 = QM
                    'Le Versant doit être majoré de 0.6kPa (0.03<Pente V1)
                    If IndLGlobal(iV(0)) <> -1 Then
                        L0 = QM - Charges(IndLGlobal(iV(0))).q1
                        UnLoad = (L0 > 0.01)
                    End If
                    If UnLoad Then
                        'Il faut ajouter QMaj sur ce versant
                        Dc.q1 = L0
                        Dc.q2 = L0
                        Dc.Pos1 = Longueurs(iV(0)) - MyNeige.LongueurMaj * Math.Cos(AnglesV(iV(0)) * Math.PI / 180.0)
                        Dc.Pos2 = Longueurs(iV(0))
                        Charges.Add(Dc)
                        IndVLoad.Add(iV(0))
                    End If
                    'Ajout d'une charge sur le versant Droit pour ajouter QMaj
                    UnLoad = True
                    L0 = QM
                    'Le Versant doit être majoré de 0.6kPa (0.03<Pente V1)
                    If IndLGlobal(iV(1)) <> -1 Then
                        L0 = QM - Charges(IndLGlobal(iV(1))).q1
                        UnLoad = (L0 > 0.01)
                    End If
                    If UnLoad Then
                        'Il faut ajouter QMaj sur ce versant
                        Dc.q1 = L0
                        Dc.q2 = L0
                        Dc.Pos1 = 0
                        Dc.Pos2 = MyNeige.LongueurMaj * Math.Cos(AnglesV(iV(1)) * Math.PI / 180.0)
                        Charges.Add(Dc)
                        IndVLoad.Add(iV(1))
                    End If
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Turns the slope loads into beam loads for one frame. Positions are divided by the cosine of
    ''' the slope, intensities are multiplied by wParoi, and the extra loads are merged in. Parapet
    ''' increments are spread along the building between neighbouring frames within LDrift of either
    ''' end frame. Results go into LoadB and LoadBAc, indexed by slope.
    ''' </summary>
    Public Sub ActionNeigeSurPortique(MyBuilding As Cls_Batiment, IndPortique As Integer, nbTravees As Integer, wParoi As Double, AnglesV() As Double, LongueursV() As Double, ChargesT As List(Of struc_ChargeRepartieToiture), ChargesTMaj As List(Of struc_ChargeRepartie), ChargesAc As List(Of struc_ChargeRepartieToiture), IndVLoad As List(Of Integer), IndLGlobal() As Integer, ByRef LoadB() As List(Of struc_ChargeRepartie), ByRef LoadBAc() As List(Of struc_ChargeRepartie))
        Dim nbV As Integer = 2 * nbTravees 'Nb Versants total
        Dim ChLoc As struc_ChargeRepartie
        Dim CosA As Double
        Dim i As Integer, ic As Integer, j As Integer
        Dim iv() As Integer
        Dim lAdd As Boolean
        Dim ChTravee() As struc_ChargeRepartie
        Dim nbChT As Integer
        Dim L1 As Double 'Longueur jusqu'au droit parapet precedent
        Dim LDrift As Double

        ' LDrift uses the building Longueur with the flag True. It is the reach of the drift along
        ' the building, measured from the first and last frames.
        LDrift = LongueurDriftNeigeAccrotere(MyBuilding.HAcrotere, MyBuilding.Longueur, True)

        ' LoadB and LoadBAc must be set up before the loops below call Add on them.
        InitialiseChargesPoutres(MyBuilding, LoadB, LoadBAc)

        'Calcul des charges
        ReDim iv(nbV - 1)
        For i = 0 To nbV - 1
            iv(i) = -1
        Next
        'Indiçage
        For i = 0 To ChargesT.Count - 1
            ic = ChargesT(i).iVersant
            If iv(ic) = -1 Then iv(ic) = i
        Next
        'Boucle sur les versants
        For i = 0 To nbV - 1
            ic = iv(i)
            If ic <> -1 Then
                'Ajout d'une charge au chargement trapezoidal
                nbChT = ChargesT(ic).Charges.Count
                ReDim ChTravee(nbChT - 1)
                ' Dividing by the cosine turns projected positions into positions along the sloped
                ' beam. At 10°, a projected 5 becomes 5/0.985 = 5.08.
                CosA = Math.Cos(AnglesV(i) * PI / 180)
                'Charges du chargement de neige
                For j = 0 To nbChT - 1
                    'Chargement du versant
                    ChTravee(j).Pos1 = ChargesT(ic).Charges(j).Pos1 / CosA
                    ChTravee(j).Pos2 = ChargesT(ic).Charges(j).Pos2 / CosA 'On cherche la charge repartie le long de la poutre donc divise par cos
                    ChTravee(j).q1 = ChargesT(ic).Charges(j).q1 * wParoi
                    ChTravee(j).q2 = ChargesT(ic).Charges(j).q2 * wParoi
                    ChTravee(j).Orientation = enu_OrientationChargesL.Projetee
                Next
                'Charges de majorations
                For j = 0 To ChargesTMaj.Count - 1
                    ' An extra load belongs to slope i when IndVLoad(j) = i. When it is the
                    ' slope's whole-slope load it is added to every segment; otherwise the
                    ' segments are split around its range.
                    If IndVLoad(j) = i Then
                        If IndLGlobal(i) = j Then
                            'Cas première charge de majoration global
                            VersantNeigeAddMajorationGlobale(ChTravee, nbChT, (ChargesTMaj(j).q1 * wParoi))
                        Else
                            ChLoc.Orientation = enu_OrientationChargesL.Projetee
                            ChLoc.q1 = ChargesTMaj(j).q1
                            ChLoc.q2 = ChargesTMaj(j).q1
                            ChLoc.Pos1 = ChargesTMaj(j).Pos1 / CosA
                            ChLoc.Pos2 = ChargesTMaj(j).Pos2 / CosA
                            ' The local intensity is multiplied by wParoi inside
                            ' VersantNeigeAddMajorationLocale, which also updates ChTravee and
                            ' nbChT by reference. The copy loop below therefore uses the new
                            ' segment count.
                            VersantNeigeAddMajorationLocale(ChTravee, nbChT, ChLoc, wParoi)
                        End If
                    End If
                Next
                For j = 0 To nbChT - 1
                    LoadB(i).Add(ChTravee(j))
                Next
                'Charge d'acrotère
                If MyBuilding.lAcrotere AndAlso ChargesAc.Count > ic Then
                    'Cette charge est mise sur le versant virtuel qui correspond l'exense où pourrait se propager le rythme de l'eau sur l'ensemble des toitures.
                    nbChT = ChargesAc(ic).Charges.Count
                    ReDim ChTravee(nbChT - 1)
                    'Calcul des charges en acrotères
                    For j = 0 To nbChT - 1
                        ChTravee(j).Pos1 = ChargesAc(ic).Charges(j).Pos1 / CosA
                        ChTravee(j).Pos2 = ChargesAc(ic).Charges(j).Pos2 / CosA
                        ChTravee(j).Orientation = enu_OrientationChargesL.Projetee
                        lAdd = False
                        ' This block applies when the previous frame is still within LDrift of the
                        ' first frame. Between that frame and this one the drift is linear along
                        ' the building, q0 at the previous frame and qm here. This frame takes the
                        ' share qm*L1/2 + (q0-qm)*L1/6, the support reaction of a linear load at
                        ' its lower end.
                        If IndPortique > 0 AndAlso LDrift > (MyBuilding.Portiques(IndPortique - 1).Position - MyBuilding.Portiques(0).Position) Then
                            L1 = MyBuilding.Portiques(IndPortique).Position - MyBuilding.Portiques(IndPortique - 1).Position
                            Dim q0 As Double = ((LDrift - MyBuilding.Portiques(IndPortique - 1).Position + MyBuilding.Portiques(0).Position) / LDrift) * ChargesAc(ic).Charges(j).q1
                            If LDrift > (MyBuilding.Portiques(IndPortique).Position - MyBuilding.Portiques(0).Position) Then
                                Dim qm As Double = ((LDrift - MyBuilding.Portiques(IndPortique).Position + MyBuilding.Portiques(0).Position) / LDrift) * ChargesAc(ic).Charges(j).q1
                                ChTravee(j).q1 = qm * L1 / 2.0 + ((q0 - qm) * L1) / 6
                            Else
                                ' When the drift ends between the two frames, it is a triangle of
                                ' length a = LDrift minus the previous frame's distance, with
                                ' total q0*a/2. Its centroid lies a/3 from the previous frame, so
                                ' this frame takes q0*a/2*(a/3)/L1.
                                ChTravee(j).q1 += q0 / 2 * (LDrift - MyBuilding.Portiques(IndPortique - 1).Position + MyBuilding.Portiques(0).Position) / 3 * (LDrift - MyBuilding.Portiques(IndPortique - 1).Position + MyBuilding.Portiques(0).Position) / L1
                            End If
                            q0 = ((LDrift - MyBuilding.Portiques(IndPortique - 1).Position + MyBuilding.Portiques(0).Position) / LDrift) * ChargesAc(ic).Charges(j).q2
                            If LDrift > (MyBuilding.Portiques(IndPortique).Position - MyBuilding.Portiques(0).Position) Then
                                Dim qm As Double = ((LDrift - MyBuilding.Portiques(IndPortique).Position + MyBuilding.Portiques(0).Position) / LDrift) * ChargesAc(ic).Charges(j).q2
                                ChTravee(j).q2 = qm * L1 / 2.0 + ((q0 - qm) * L1) / 6
                            Else
                                ChTravee(j).q2 += q0 / 2 * (LDrift - MyBuilding.Portiques(IndPortique - 1).Position + MyBuilding.Portiques(0).Position) / 3 * (LDrift - MyBuilding.Portiques(IndPortique - 1).Position + MyBuilding.Portiques(0).Position) / L1
                            End If
                            lAdd = True
                        End If

                        ' This block covers the bay to the next frame while this frame is within
                        ' LDrift of the first frame. Here this frame is at the high end, so its
                        ' share uses L1/3; for a triangle, q*L1/3 is the reaction at the peak end.
                        ' A partial triangle gives (q0*a/2)*(L1-a/3)/L1.
                        If IndPortique < MyBuilding.nbPortiques - 1 AndAlso LDrift > MyBuilding.Portiques(IndPortique).Position - MyBuilding.Portiques(0).Position Then
                            'Ajoute q1
                            L1 = MyBuilding.Portiques(IndPortique + 1).Position - MyBuilding.Portiques(IndPortique).Position 'Longueur utile
                            Dim q0 As Double = ((LDrift - MyBuilding.Portiques(IndPortique).Position + MyBuilding.Portiques(0).Position) / LDrift) * ChargesAc(ic).Charges(j).q1
                            If LDrift > (MyBuilding.Portiques(IndPortique + 1).Position - MyBuilding.Portiques(0).Position) Then
                                'La partie supérieure relie le drift du versant précédent
                                Dim qm As Double = ((LDrift - MyBuilding.Portiques(IndPortique + 1).Position + MyBuilding.Portiques(0).Position) / LDrift) * ChargesAc(ic).Charges(j).q1
                                ChTravee(j).q1 += qm * L1 / 2.0 + ((q0 - qm) * L1) / 3
                            Else
                                ChTravee(j).q1 += ((q0 / 2) * (L1 - ((LDrift - MyBuilding.Portiques(IndPortique).Position + MyBuilding.Portiques(0).Position) / 3)) * (LDrift - MyBuilding.Portiques(IndPortique).Position + MyBuilding.Portiques(0).Position)) / L1
                            End If
                            'Ajoute q2
                            q0 = ((LDrift - MyBuilding.Portiques(IndPortique).Position + MyBuilding.Portiques(0).Position) / LDrift) * ChargesAc(ic).Charges(j).q2
                            If LDrift > (MyBuilding.Portiques(IndPortique + 1).Position - MyBuilding.Portiques(0).Position) Then
                                Dim qm As Double = ((LDrift - MyBuilding.Portiques(IndPortique + 1).Position + MyBuilding.Portiques(0).Position) / LDrift) * ChargesAc(ic).Charges(j).q2
                                ChTravee(j).q2 += qm * L1 / 2.0 + ((q0 - qm) * L1) / 3
                            Else
                                ChTravee(j).q2 += ((q0 / 2) * (L1 - ((LDrift - MyBuilding.Portiques(IndPortique).Position + MyBuilding.Portiques(0).Position) / 3)) * (LDrift - MyBuilding.Portiques(IndPortique).Position + MyBuilding.Portiques(0).Position)) / L1
                            End If
                            lAdd = True
                        End If

                        ' Same two cases measured from the last frame, for a drift at the right
                        ' end of the building. This frame is then the lower end of the bay to the
                        ' next frame (L1/6), and the higher end of the bay from the previous frame
                        ' (L1/3).
                        If IndPortique < MyBuilding.nbPortiques - 1 AndAlso (MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position - MyBuilding.Portiques(IndPortique + 1).Position) < LDrift Then
                            'Cas du drift accrotère Droit gérer par le portique de gauche
                            'Ajoute q1
                            L1 = MyBuilding.Portiques(IndPortique + 1).Position - MyBuilding.Portiques(IndPortique).Position 'Longueur utile
                            Dim q0 As Double = ((LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique + 1).Position) / LDrift) * ChargesAc(ic).Charges(j).q1
                            If (MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position - MyBuilding.Portiques(IndPortique).Position) < LDrift Then
                                Dim qm As Double = ((LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique).Position) / LDrift) * ChargesAc(ic).Charges(j).q1
                                ChTravee(j).q1 += qm * L1 / 2.0 + ((q0 - qm) * L1) / 6
                            Else
                                'La partie supérieure relie le drift du versant précédent
                                ChTravee(j).q1 += q0 / 2 * (LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique + 1).Position) / 3 * (LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique + 1).Position) / L1
                            End If

                            q0 = ((LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique + 1).Position) / LDrift) * ChargesAc(ic).Charges(j).q2
                            If (MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position - MyBuilding.Portiques(IndPortique).Position) < LDrift Then
                                Dim qm As Double = ((LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique).Position) / LDrift) * ChargesAc(ic).Charges(j).q2
                                ChTravee(j).q2 += qm * L1 / 2.0 + ((q0 - qm) * L1) / 6
                            Else
                                'La partie supérieure relie le drift du versant précédent
                                ChTravee(j).q2 += q0 / 2 * (LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique + 1).Position) / 3 * (LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique + 1).Position) / L1
                            End If
                            lAdd = True
                        End If

                        If IndPortique > 0 AndAlso (MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position - MyBuilding.Portiques(IndPortique).Position) < LDrift Then
                            'Cas du drift gauche gérer par le portique de Droit
                            'Ajoute q1
                            L1 = MyBuilding.Portiques(IndPortique).Position - MyBuilding.Portiques(IndPortique - 1).Position 'Longueur utile
                            Dim q0 As Double = ((LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique).Position) / LDrift) * ChargesAc(ic).Charges(j).q1
                            If (MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position - MyBuilding.Portiques(IndPortique - 1).Position) < LDrift Then
                                Dim qm As Double = ((LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique - 1).Position) / LDrift) * ChargesAc(ic).Charges(j).q1
                                ChTravee(j).q1 += qm * L1 / 2.0 + ((q0 - qm) * L1) / 3
                            Else
                                'La partie supérieure relie le drift du versant précédent
                                ChTravee(j).q1 += ((q0 / 2) * (L1 - ((LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique).Position) / 3)) * (LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique).Position)) / L1
                            End If
                            q0 = ((LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique).Position) / LDrift) * ChargesAc(ic).Charges(j).q2
                            If (MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position - MyBuilding.Portiques(IndPortique - 1).Position) < LDrift Then
                                Dim qm As Double = ((LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique - 1).Position) / LDrift) * ChargesAc(ic).Charges(j).q2
                                ChTravee(j).q2 += qm * L1 / 2.0 + ((q0 - qm) * L1) / 3
                            Else
                                'La partie supérieure relie le drift du versant précédent
                                ChTravee(j).q2 += ((q0 / 2) * (L1 - ((LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique).Position) / 3)) * (LDrift - MyBuilding.Portiques(MyBuilding.nbPortiques - 1).Position + MyBuilding.Portiques(IndPortique).Position)) / L1
                            End If
                            lAdd = True
                        End If
                        ' A segment is kept only when at least one of the four cases added a share
                        ' along the building. Otherwise its q values stay at their starting 0 and
                        ' the segment is dropped.
                        If lAdd Then LoadBAc(i).Add(ChTravee(j))
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds QAdd to both ends of the first nbChL segments in place. The array is passed by
    ''' reference, so the caller's segments change.
    ''' </summary>
    Private Sub VersantNeigeAddMajorationGlobale(ByRef MyChL() As struc_ChargeRepartie, nbChL As Integer, QAdd As Double)
        For i As Integer = 0 To nbChL - 1
            MyChL(i).q1 += QAdd
            MyChL(i).q2 += QAdd
        Next

    End Sub
    ''' <summary>
    ''' Adds a load of CAddLoc.q1*LInfluence over a range along the beam. Each segment is left
    ''' alone, raised in place, or replaced by split pieces, and the result is sorted by Pos1. MyChL
    ''' is rebuilt and nbChL is updated. Parts of the range not covered by any segment receive
    ''' nothing.
    ''' </summary>
    Private Sub VersantNeigeAddMajorationLocale(ByRef MyChL() As struc_ChargeRepartie, ByRef nbChL As Integer, CAddLoc As struc_ChargeRepartie, LInfluence As Double)
        Dim tmp As Integer
        Dim iO() As Integer
        Dim lDelete() As Boolean
        Dim NewCharge As New List(Of struc_ChargeRepartie)
        Dim LocQAdd As Double, LocXAdO As Double, LocXAdE As Double, Y0 As Double

        LocQAdd = CAddLoc.q1 * LInfluence

        LocXAdO = Min(CAddLoc.Pos1, CAddLoc.Pos2)
        LocXAdE = Max(CAddLoc.Pos1, CAddLoc.Pos2)
        ReDim lDelete(nbChL - 1)
        For i = 0 To nbChL - 1
            lDelete(i) = False
        Next
        'Calcul modifiant les charges et créant une nouvelle liste
        For i = 0 To nbChL - 1
            ' lDelete marks segments replaced by split pieces. Pieces go into NewCharge; segments
            ' that are untouched or fully covered are added afterwards.
            TraiteChargeVersantAdd(MyChL(i), LocQAdd, LocXAdO, LocXAdE, lDelete(i), NewCharge)
        Next
        'Récupération des charges non modifiées
        For i = 0 To nbChL - 1
            If Not lDelete(i) Then NewCharge.Add(MyChL(i))
        Next

        ReDim iO(NewCharge.Count - 1)
        For i = 0 To NewCharge.Count - 1
            iO(i) = i
        Next
        'Tri rapide
        For i = 0 To NewCharge.Count - 2
            Y0 = NewCharge(iO(i)).Pos1
            For j = i + 1 To NewCharge.Count - 1
                If NewCharge(iO(j)).Pos1 < Y0 Then
                    tmp = iO(i)
                    iO(i) = iO(j)
                    iO(j) = tmp
                    Y0 = NewCharge(iO(i)).Pos1
                End If
            Next
        Next

        'Affectation des charges ordonné selon la position et modifie 
        ReDim MyChL(NewCharge.Count - 1)
        For i = 0 To NewCharge.Count - 1
            MyChL(i) = NewCharge(iO(i))
        Next
        nbChL = NewCharge.Count
    End Sub
    ''' <summary>
    ''' Applies an added load QAdd over [xAdO, xAdE] to one segment. The segment is first put in
    ''' ascending order as (x0,y0)-(X1,Y1). Touching ranges count as no overlap. Full cover raises
    ''' MyCh in place. Partial cover marks the segment for removal and adds up to three pieces to
    ''' NewCharge.
    ''' </summary>
    Private Sub TraiteChargeVersantAdd(ByRef MyCh As struc_ChargeRepartie, QAdd As Double, xAdO As Double, xAdE As Double, ByRef lSupprime As Boolean, ByRef NewCharge As List(Of struc_ChargeRepartie))
        Dim ChargeL As struc_ChargeRepartie
        Dim x0 As Double, y0 As Double, X1 As Double, Y1 As Double

        ChargeL.Orientation = enu_OrientationChargesL.Projetee
        If MyCh.Pos1 < MyCh.Pos2 Then
            x0 = MyCh.Pos1
            X1 = MyCh.Pos2
            y0 = MyCh.q1
            Y1 = MyCh.q2
        Else
            x0 = MyCh.Pos2
            X1 = MyCh.Pos1
            y0 = MyCh.q2
            Y1 = MyCh.q1
        End If

        If xAdO >= X1 OrElse xAdE <= x0 Then
            'il n'y a rien à changer sur cette charge
            lSupprime = False
        ElseIf xAdO <= x0 AndAlso xAdE >= X1 Then
            lSupprime = False 'Les deux sont égales on modifie directement la charge 
            MyCh.q1 = MyCh.q1 + QAdd
            MyCh.q2 = MyCh.q2 + QAdd
        Else
            lSupprime = True
            'Il y a création de deux nouvelles charges 
            Dim X2 As Double, xSep As Double
            Dim Y2 As Double, ySep As Double

            ' The raised piece runs from the start of the overlap (xSep) to its end (X2). Its end
            ' values come from InterpoleLineaire on the segment's end values.
            xSep = Max(x0, xAdO)
            X2 = Min(X1, xAdE)
            ySep = InterpoleLineaire(y0, Y1, x0, X1, xSep)
            Y2 = InterpoleLineaire(y0, Y1, x0, X1, X2)
            ' End pieces shorter than 0.01 are dropped. For segment 0..10 with a load over 8..12,
            ' the pieces are 0..8 and 8..10; the third piece is skipped because X2 = X1.
            If Math.Abs(xSep - x0) > 0.01 Then
                ChargeL.Pos1 = x0
                ChargeL.Pos2 = xSep
                ChargeL.q1 = y0
                ChargeL.q2 = ySep
                NewCharge.Add(ChargeL)
            End If
            ChargeL.Pos1 = xSep
            ChargeL.Pos2 = X2
            ChargeL.q1 = ySep + QAdd
            ChargeL.q2 = Y2 + QAdd
            NewCharge.Add(ChargeL)
            If Math.Abs(X2 - X1) > 0.01 Then
                ChargeL.Pos1 = X2
                ChargeL.Pos2 = X1
                ChargeL.q1 = Y2
                ChargeL.q2 = Y1
                NewCharge.Add(ChargeL)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Computes one snow case for frame iPortique and adds it to the frame's beams. The order
    ''' matters: CalculMajorationNeige fills IndVLoad and IndLoadGlobal before
    ''' ActionNeigeSurPortique reads them. IndLoadGlobal is always allocated there, since it is
    ''' sized before any early exit.
    ''' </summary>
    Public Sub CalculNeigePortique(MyBuilding As Cls_Batiment, iPortique As Integer, lNormal As Boolean, iCasDrift As Integer, iCasNeige As Integer)
        Dim AnglesV() As Double = Nothing 'Angles des versants
        Dim Charges As New List(Of struc_ChargeRepartieToiture) 'Charges linéiques de Neige
        Dim ChargesMaj As New List(Of struc_ChargeRepartie) 'Charges de majoration
        Dim IndVLoad As New List(Of Integer)
        Dim IndLoadGlobal As Integer()
        Dim LongueursV() As Double = Nothing 'Longueurs de versant
        Dim LoadB(), LoadBAc() As List(Of struc_ChargeRepartie)
        Dim ChargesAc As New List(Of struc_ChargeRepartieToiture)
        Dim lFrenchNA As Boolean
        lFrenchNA = (MyBuilding.Parameters.Standard = Enu_Reglements.EurocodeANFrance)
        MyBuilding.GetAnglesVersants(AnglesV, Enu_UniteAngle.Degre)
        MyBuilding.GetLongueurVersants(LongueursV)

        'Calcul des charges sur chaque versant
        CalculChargesNeige(MyBuilding, MyBuilding.Neige, iCasDrift, lNormal, AnglesV, LongueursV, Charges)
        'Calcul des charges de majoration sur chaque versant
        CalculMajorationNeige(MyBuilding.Neige, lFrenchNA, MyBuilding.nbTravees, MyBuilding.lAcrotere, AnglesV, LongueursV, IndVLoad, ChargesMaj, IndLoadGlobal)

        'calcul des charges en acrotère et ajout éventuel du retour de charge en pignon
        CalculChargesNeige_AcroterePignon(MyBuilding, MyBuilding.Neige, lFrenchNA, iCasDrift, lNormal, AnglesV, LongueursV, ChargesAc)
        'Reduction des charges à l'échelle d'un portique
        Dim wParoi As Double = MyBuilding.LongueurParoiAssociee(iPortique)
        ' wParoi is the wall length tied to this frame; it multiplies every intensity.
        ActionNeigeSurPortique(MyBuilding, iPortique, MyBuilding.nbTravees, wParoi, AnglesV, LongueursV, Charges, ChargesMaj, ChargesAc, IndVLoad, IndLoadGlobal, LoadB, LoadBAc)
        ' Beam i of the frame matches slope i. The loads are added with negated intensities, on
        ' the top flange, in projected coordinates, and tagged with iCasNeige.
        For i As Integer = 0 To MyBuilding.nbTravees * 2 - 1
            For j As Integer = 0 To LoadB(i).Count - 1
                MyBuilding.Portiques(iPortique).Poutres(i).ChargesReparties.Add(New Cls_ChargesReparties(LoadB(i)(j).Pos1,
                                                                                                     LoadB(i)(j).Pos2, 0.0, 0.0,
                                                                                                     -LoadB(i)(j).q1, -LoadB(i)(j).q2,
                                                                                                      Enu_PositionsVerticales.SemelleSup,
                                                                                                      Enu_Reperes.Projete, iCasNeige))
            Next j
            For j As Integer = 0 To LoadBAc(i).Count - 1
                MyBuilding.Portiques(iPortique).Poutres(i).ChargesReparties.Add(New Cls_ChargesReparties(LoadBAc(i)(j).Pos1,
                                                                                                     LoadBAc(i)(j).Pos2, 0.0, 0.0,
                                                                                                     -LoadBAc(i)(j).q1, -LoadBAc(i)(j).q2,
                                                                                                      Enu_PositionsVerticales.SemelleSup,
                                                                                                      Enu_Reperes.Projete, iCasNeige))
            Next j
        Next i
    End Sub

End Module
