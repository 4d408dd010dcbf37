' Builds the finite-element load tables, runs the 2D static and modal solvers, and drives the
' seismic calculation for the portal frame, all working on the shared ModeleEF, ModeleEF_AlphaCr
' and ModeleModal members of the class. The two load routines size every load array of MyChargesEF
' from the combination counts and return nbCas through ByRef before handing over to a
' model-specific loading routine. Analyse2D writes the imperfection phi into the vertical bars of
' the model that lGetAlphaCr selects, sets per-case second-order flags and calls the external 2D
' solver. AnalyseModale2D runs the modal solver and then picks, for each seismic case and
' direction, the modes to keep and the combination rule. CalculerModeleEF_Seisme can run the whole
' EF calculation a second time, with q forced to 1, when the class 4 check returns
' NonSatifsaisant.
Partial Public Class Cls_Portique

#Region "Combinaisons ELU"

#End Region
#Region "Modèles Elements finis"

#End Region
#Region "Modèle Modal"
#End Region

#Region "Charges EF"

    ''' <summary>
    ''' Same sizing as AppliquerChargesEF, but taken from ModeleEF_AlphaCr's bars and nodes. The
    ''' final call goes to AppliquerChargesModeleEFCr_ELU, which does not receive TypeResultat.
    ''' </summary>
    Public Sub AppliquerChargesEFCr(ByRef MyChargesEF As Cls_ChargesEF, nbSections As Integer, TypeResultat As Enu_TypeResultats, TypeAnalyse As Enu_TypeAnalyses, TypeImperfection As Enu_TypeImperfections, MylAcrotere As Boolean, ByRef nbCas As Integer)

        ' nbCas is ByRef so the caller learns the case count. Every array below uses it as its
        ' first upper bound, and the loops here start at 1.
        nbCas = nbCombinaisonsEF(TypeResultat, TypeAnalyse, TypeImperfection)
        Dim nbBarres As Integer = ModeleEF_AlphaCr.nbElem
        Dim nbCC, nbCR, Cas, Barre As Integer
        With MyChargesEF
            ' ReDim takes upper bounds, so FN holds (nbCas+1) x 4 x (nbNodes+1) entries, all reset
            ' to zero, and no load from a previous call survives.
            ReDim .CH_NOEUDS.FN(nbCas, 3, ModeleEF_AlphaCr.nbNodes)
            ReDim .CH_BARRES.NBTR(nbCas, nbBarres)
            For Cas = 1 To nbCas
                For Barre = 1 To nbBarres
                    ' Every bar in every case gets the same value. For example, nbCas=3, 10 bars
                    ' and nbSections=5 give 30 entries all equal to 5.
                    .CH_BARRES.NBTR(Cas, Barre) = nbSections
                Next
            Next
            ReDim .CH_BARRES.TEMPB(nbCas, nbBarres)

            ' Charges concentrees
            nbCC = nbMaxChargesConcentrees(TypeResultat, TypeAnalyse, TypeImperfection)
            ReDim .CH_BARRES.NCC(nbCas, nbBarres)
            ' The middle dimension nbCC is a maximum count taken for the whole load set, so any
            ' slot that the loading routine leaves unwritten stays at zero.
            ReDim .CH_BARRES.XFC(nbCas, nbCC, nbBarres)
            ReDim .CH_BARRES.FCX(nbCas, nbCC, nbBarres)
            ReDim .CH_BARRES.FCY(nbCas, nbCC, nbBarres)
            ReDim .CH_BARRES.FCZ(nbCas, nbCC, nbBarres)

            ' Charges reparties
            nbCR = nbMaxChargesReparties(TypeResultat, TypeAnalyse, TypeImperfection)
            ReDim .CH_BARRES.NCR(nbCas, nbBarres)
            ' The distributed-load arrays follow the same pattern, with nbCR slots for each case
            ' and bar.
            ReDim .CH_BARRES.XFR1(nbCas, nbCR, nbBarres)
            ReDim .CH_BARRES.FRX1(nbCas, nbCR, nbBarres)
            ReDim .CH_BARRES.FRY1(nbCas, nbCR, nbBarres)
            ReDim .CH_BARRES.XFR2(nbCas, nbCR, nbBarres)
            ReDim .CH_BARRES.FRX2(nbCas, nbCR, nbBarres)
            ReDim .CH_BARRES.FRY2(nbCas, nbCR, nbBarres)
        End With

        ' Runs only after every table is sized and zeroed. The routine receives them through
        ' MyChargesEF.
        AppliquerChargesModeleEFCr_ELU(MyChargesEF, TypeAnalyse, TypeImperfection, MylAcrotere)
    End Sub

    ''' <summary>
    ''' Matches AppliquerChargesEFCr step for step, apart from the model it reads (ModeleEF) and the
    ''' final call, which also passes TypeResultat. A change to the sizing usually belongs in both
    ''' routines.
    ''' </summary>
    Public Sub AppliquerChargesEF(ByRef MyChargesEF As Cls_ChargesEF, nbSections As Integer, TypeResultat As Enu_TypeResultats, TypeAnalyse As Enu_TypeAnalyses, TypeImperfection As Enu_TypeImperfections, MylAcrotere As Boolean, ByRef nbCas As Integer)

        nbCas = nbCombinaisonsEF(TypeResultat, TypeAnalyse, TypeImperfection)
        Dim nbBarres As Integer = ModeleEF.nbElem
        Dim nbCC, nbCR, Cas, Barre As Integer
        With MyChargesEF
            ReDim .CH_NOEUDS.FN(nbCas, 3, ModeleEF.nbNodes)
            ReDim .CH_BARRES.NBTR(nbCas, nbBarres)
            For Cas = 1 To nbCas
                For Barre = 1 To nbBarres
                    .CH_BARRES.NBTR(Cas, Barre) = nbSections
                Next
            Next
            ReDim .CH_BARRES.TEMPB(nbCas, nbBarres)

            ' Charges concentrees
            nbCC = nbMaxChargesConcentrees(TypeResultat, TypeAnalyse, TypeImperfection)
            ReDim .CH_BARRES.NCC(nbCas, nbBarres)
            ReDim .CH_BARRES.XFC(nbCas, nbCC, nbBarres)
            ReDim .CH_BARRES.FCX(nbCas, nbCC, nbBarres)
            ReDim .CH_BARRES.FCY(nbCas, nbCC, nbBarres)
            ReDim .CH_BARRES.FCZ(nbCas, nbCC, nbBarres)

            ' Charges reparties
            nbCR = nbMaxChargesReparties(TypeResultat, TypeAnalyse, TypeImperfection)
            ReDim .CH_BARRES.NCR(nbCas, nbBarres)
            ReDim .CH_BARRES.XFR1(nbCas, nbCR, nbBarres)
            ReDim .CH_BARRES.FRX1(nbCas, nbCR, nbBarres)
            ReDim .CH_BARRES.FRY1(nbCas, nbCR, nbBarres)
            ReDim .CH_BARRES.XFR2(nbCas, nbCR, nbBarres)
            ReDim .CH_BARRES.FRX2(nbCas, nbCR, nbBarres)
            ReDim .CH_BARRES.FRY2(nbCas, nbCR, nbBarres)
        End With

        AppliquerChargesModeleEF(MyChargesEF, TypeResultat, TypeAnalyse, TypeImperfection, MylAcrotere)
    End Sub

#End Region
#Region "Analyse EF"

    ''' <summary>
    ''' Configures MyResultatsEF.TYPE_ANALYSE for nbCas cases and runs the external 2D solver on
    ''' ModeleEF_AlphaCr when lGetAlphaCr is True, otherwise on ModeleEF. The solver's return code
    ''' and message land in CodErr and TextErr.
    ''' </summary>
    Private Sub Analyse2D(ByRef MyResultatsEF As Cls_ResultatsEF, MyChargesEF As Cls_ChargesEF, nbCas As Integer, MyParameters As struc_Parameters, TypeAnalyse As Enu_TypeAnalyses, lGetAlphaCr As Boolean, phi As Double, ByRef TxtTag As Object)

        ' Redefinition des imperfections
        Dim VElementEF As Integer
        ' OM0 is overwritten in the shared model on each call, so the phi from the latest call
        ' stays there until the next one.
        If lGetAlphaCr Then
            For Each VElementEF In VerticalElementCrInLists()
                ModeleEF_AlphaCr.BARRES.OM0(VElementEF) = phi
            Next
        Else
            For Each VElementEF In VerticalElementInLists()
                ModeleEF.BARRES.OM0(VElementEF) = phi
            Next
        End If
        With MyResultatsEF
            .TYPE_ANALYSE.NCAS = nbCas
            ' Redimensioned arrays start at False and zero. This matters in the second-order
            ' branch, where cases that match no combination are never written.
            ReDim .TYPE_ANALYSE.SECONDORDRE(.TYPE_ANALYSE.NCAS)
            ReDim .TYPE_ANALYSE.NBITERSOMAX(.TYPE_ANALYSE.NCAS)
            ReDim .TYPE_ANALYSE.TOLERSO(.TYPE_ANALYSE.NCAS)
            ReDim .TYPE_ANALYSE.GETALPHACR(.TYPE_ANALYSE.NCAS)
            ReDim .TYPE_ANALYSE.ALPHACR(.TYPE_ANALYSE.NCAS)

            ' In a first-order analysis all NCAS cases get the same flags.
            If TypeAnalyse = Enu_TypeAnalyses.FirstOrder Then
                Dim Cpt As Integer
                For Cpt = 1 To .TYPE_ANALYSE.NCAS
                    .TYPE_ANALYSE.SECONDORDRE(Cpt) = False
                    .TYPE_ANALYSE.GETALPHACR(Cpt) = lGetAlphaCr
                Next

            Else
                Dim Cpt, Cpt_sanAmp As Integer
                Cpt_sanAmp = 0
                ' Walks every ELU combination and keeps only those flagged for the imperfection
                ' that matches phi: Sans when phi is zero, PlusPhi otherwise. Cpt_sanAmp numbers
                ' the kept combinations from 1. For example, with 6 combinations of which 4 carry
                ' Sans and phi=0, SECONDORDRE(1..4) become True and higher indices keep the
                ' default False.
                For Cpt = 0 To CombinaisonsELU.Count - 1
                    If phi = 0 AndAlso CombinaisonsELU(Cpt)(Enu_TypeImperfections.Sans) Then
                    ElseIf phi <> 0 AndAlso CombinaisonsELU(Cpt)(Enu_TypeImperfections.PlusPhi) Then
                    Else
                        Continue For
                    End If
                    ' The number of kept combinations must not exceed NCAS, because this index
                    ' addresses the arrays sized from NCAS above.
                    Cpt_sanAmp = Cpt_sanAmp + 1

                    .TYPE_ANALYSE.SECONDORDRE(Cpt_sanAmp) = True
                    .TYPE_ANALYSE.GETALPHACR(Cpt_sanAmp) = lGetAlphaCr
                Next

            End If

            Dim B As Integer
            ' The iteration limit and tolerance come from MyParameters and are the same for every
            ' case, whether first- or second-order.
            For B = 1 To .TYPE_ANALYSE.NCAS
                .TYPE_ANALYSE.NBITERSOMAX(B) = MyParameters.nbIterMax
                .TYPE_ANALYSE.TOLERSO(B) = MyParameters.tolerance2D
            Next B
            ' Cas ou la matrice de raideur est independante de la charge appliquee
            .TYPE_ANALYSE.CONSTANTMATRIX = False
        End With

        Dim MyAnalys2D As New DllNET_Analys2D.Analys2D
        ' Picks the model with the same test used for the imperfections, so the solver reads the
        ' OM0 values set above.
        If lGetAlphaCr Then
            MyResultatsEF.CodErr = MyAnalys2D.Exec(ModeleEF_AlphaCr.MAT, ModeleEF_AlphaCr.NOEUDS, ModeleEF_AlphaCr.BARRES, MyChargesEF.CH_NOEUDS, MyChargesEF.CH_BARRES, MyResultatsEF.OUT_NOEUDS, MyResultatsEF.OUT_BARRES, MyResultatsEF.TYPE_ANALYSE, TxtTag, MyResultatsEF.TextErr)
        Else
            MyResultatsEF.CodErr = MyAnalys2D.Exec(ModeleEF.MAT, ModeleEF.NOEUDS, ModeleEF.BARRES, MyChargesEF.CH_NOEUDS, MyChargesEF.CH_BARRES, MyResultatsEF.OUT_NOEUDS, MyResultatsEF.OUT_BARRES, MyResultatsEF.TYPE_ANALYSE, TxtTag, MyResultatsEF.TextErr)
        End If
        MyAnalys2D = Nothing
    End Sub

#End Region
#Region "Analyse EF Modal"

    ''' <summary>
    ''' Runs the modal solver on ModeleModal for nbCasSEISME cases and MynbModes eigenvalues. It
    ''' then builds, for each case, the horizontal and vertical lists of retained modes and the
    ''' combination method for each direction.
    ''' </summary>
    Private Sub AnalyseModale2D(ByRef MyResultatsModal As Cls_ResultatsModal,
                               MyChargesModal As Cls_ChargesModal,
                               MynbModes As Integer,
                               MyCumulMethod As enu_CumulMethod,
                               ByRef txt_Tag As Object,
                               txt_Fortran_VB As Object)

        ModeleModal.MAT.E = ModeleModal.MAT.E
        With MyResultatsModal
            .RESOLUTION.NCAS = nbCasSEISME()
            .RESOLUTION.NBVALP = MynbModes
            .RESOLUTION.TOLERANCE = 0.000000001
            .RESOLUTION.NOVECTP = False
            .RESOLUTION.TXT_RECEPTEUR = txt_Tag
            .RESOLUTION.TXT_PROGRESS = txt_Fortran_VB
        End With

        Dim MyAnalysMod2D As New DllNET_Modal2D.Modal2D
        MyResultatsModal.CodErr = MyAnalysMod2D.Exec(ModeleModal.MAT, ModeleModal.NOEUDS, ModeleModal.BARRES, MyChargesModal.MASSES, MyResultatsModal.RESOLUTION, MyResultatsModal.RESULTATS)
        MyAnalysMod2D = Nothing

        ' These per-case lists are sized after the solver call, so their length follows
        ' RESOLUTION.NCAS.
        ReDim MyResultatsModal.lst_ModesPrisEnCompte_H(MyResultatsModal.RESOLUTION.NCAS)
        ReDim MyResultatsModal.CumulMethod_H(MyResultatsModal.RESOLUTION.NCAS)
        ReDim MyResultatsModal.lst_ModesPrisEnCompte_V(MyResultatsModal.RESOLUTION.NCAS)
        ReDim MyResultatsModal.CumulMethod_V(MyResultatsModal.RESOLUTION.NCAS)

        Dim C, C_Mod, n_Mod As Integer
        Dim SumMas As Double
        Dim MoreMass As Double
        Dim lMorePass As Boolean
        For C = 1 To MyResultatsModal.RESOLUTION.NCAS
            MyResultatsModal.lst_ModesPrisEnCompte_H(C) = New List(Of Integer)
            SumMas = 0
            lMorePass = True
            n_Mod = 0

            ' Greedy selection: each pass takes the not-yet-retained mode with the largest
            ' H_MasseModale. That mode is kept while the mass already retained is below 0.9 of
            ' MAS_TOT, or while the mode itself carries at least 0.05 of it. Example with MAS_TOT
            ' 100 and masses 60, 25, 8, 4: modes 60, 25 and 8 are kept (running sums 0, 60 and 85
            ' before each test). Mode 4 then stops the loop, since 93 is not below 90 and 4 is
            ' below 5.
            While lMorePass
                MoreMass = 0
                For C_Mod = 0 To MyResultatsModal.RESOLUTION.NBVALP
                    If (MyResultatsModal.lst_ModesPrisEnCompte_H(C).Contains(C_Mod)) Then Continue For
                    If (MoreMass < MyResultatsModal.H_MasseModale(C, C_Mod)) Then
                        MoreMass = MyResultatsModal.H_MasseModale(C, C_Mod)
                        n_Mod = C_Mod
                    End If
                Next
                ' The loop also ends when no remaining mode has a positive mass, for instance once
                ' every mode is already in the list.
                If MoreMass > 0 Then
                    lMorePass = (IsSmaller(SumMas, 0.9 * MyResultatsModal.RESULTATS.MAS_TOT(C)) OrElse IsGreaterOrEqual(MyResultatsModal.RESULTATS.H_MAS_MOD(C, n_Mod), 0.05 * MyResultatsModal.RESULTATS.MAS_TOT(C)))
                    If lMorePass Then
                        MyResultatsModal.lst_ModesPrisEnCompte_H(C).Add(n_Mod)
                        SumMas += MyResultatsModal.RESULTATS.H_MAS_MOD(C, n_Mod)
                    End If
                Else
                    lMorePass = False
                End If
            End While
            ' SRSS is used only when the caller asked for it and IsOKConditionSRSS_H accepts the
            ' case. Every other combination falls back to CQC.
            If MyResultatsModal.IsOKConditionSRSS_H(C) AndAlso MyCumulMethod = enu_CumulMethod.SRSS Then
                MyResultatsModal.CumulMethod_H(C) = enu_CumulMethod.SRSS
            Else
                MyResultatsModal.CumulMethod_H(C) = enu_CumulMethod.CQC
            End If

            ' The vertical direction repeats the same selection and fallback using V_MasseModale
            ' and V_MAS_MOD, with its own fresh list and running sum.
            MyResultatsModal.lst_ModesPrisEnCompte_V(C) = New List(Of Integer)
            SumMas = 0
            lMorePass = True
            n_Mod = 0
            While lMorePass
                MoreMass = 0
                For C_Mod = 0 To MyResultatsModal.RESOLUTION.NBVALP
                    If (MyResultatsModal.lst_ModesPrisEnCompte_V(C).Contains(C_Mod)) Then Continue For
                    If (MoreMass < MyResultatsModal.V_MasseModale(C, C_Mod)) Then
                        MoreMass = MyResultatsModal.V_MasseModale(C, C_Mod)
                        n_Mod = C_Mod
                    End If
                Next
                If MoreMass > 0 Then
                    lMorePass = (IsSmaller(SumMas, 0.9 * MyResultatsModal.RESULTATS.MAS_TOT(C)) OrElse IsGreaterOrEqual(MyResultatsModal.RESULTATS.V_MAS_MOD(C, n_Mod), 0.05 * MyResultatsModal.RESULTATS.MAS_TOT(C)))
                    If lMorePass Then
                        MyResultatsModal.lst_ModesPrisEnCompte_V(C).Add(n_Mod)
                        SumMas += MyResultatsModal.RESULTATS.V_MAS_MOD(C, n_Mod)
                    End If
                Else
                    lMorePass = False
                End If
            End While
            If MyResultatsModal.IsOKConditionSRSS_V(C) AndAlso MyCumulMethod = enu_CumulMethod.SRSS Then
                MyResultatsModal.CumulMethod_V(C) = enu_CumulMethod.SRSS
            Else
                MyResultatsModal.CumulMethod_V(C) = enu_CumulMethod.CQC
            End If
        Next
    End Sub

#End Region
#Region "Seisme et ANF"

    ''' <summary>
    ''' Decides whether the class 4 check applies and runs CalculerModeleEF with that flag. If the
    ''' flag then reads NonSatifsaisant, it forces q to 1, warns the user outside batch mode and
    ''' runs the calculation once more with the check off.
    ''' </summary>
    Public Sub CalculerModeleEF_Seisme(MyParameters As struc_Parameters, MylAcrotere As Boolean, MyHPoteaux As Double, lBatch As Boolean, ByRef MySeisme As Cls_Seisme, ByRef TxtTag As Object)

        Dim Seisme_ANF_Classe4 As enu_Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.PasVerfification
        ' qini keeps the behaviour factor as given, because q may be overwritten below.
        MySeisme.qini = MySeisme.q
        ' The check is set up only for EurocodeANFrance with lEarthquakeCalculation on. It applies
        ' in zones 3 to 5 when q equals 1.5, and in any zone when q equals 2.0. Every other q
        ' leaves PasVerfification.
        If MyParameters.Standard = enu_Reglements.EurocodeANFrance AndAlso MySeisme.lEarthquakeCalculation Then
            If (MySeisme.Zone = enu_ZoneSeismicite.Zone3 OrElse
                MySeisme.Zone = enu_ZoneSeismicite.Zone4 OrElse
                MySeisme.Zone = enu_ZoneSeismicite.Zone5) AndAlso IsEqual(MySeisme.q, 1.5) Then
                Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.Satisfaisant
            ElseIf Not IsEqual(MySeisme.q, 2.0) Then
            Else
                Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.Satisfaisant
            End If
        End If

        ' The test below uses whatever value the flag holds after this call.
        CalculerModeleEF(MyParameters, MylAcrotere, MyHPoteaux, lBatch, MySeisme, TxtTag, Seisme_ANF_Classe4)
        ' Sortie de la verification
        If Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.NonSatifsaisant Then
            MySeisme.q = 1
            If Not lBatch Then
                ' This English text is what gets shown when the language-file lookup fails.
                Dim msg As String = "Section of class 4 detected, the behaviour factor must be equal to 1"

                Dim C As New cls_LinesOfFile(FilePORTAL.Langue, "#FINITEELEMENT")
                Dim dico As Dictionary(Of String, String) = New Dictionary(Of String, String)
                C.CreationBloc(dico)
                Try
                    ' A missing CLASS4 key raises an exception, which the Catch handles, so the
                    ' default text is kept.
                    msg = dico("CLASS4")
                Catch ex As Exception
                    MsgBox("Error in reading the language file " & FilePORTAL.Langue, MsgBoxStyle.Critical)
                Finally
                    dico.Clear()
                End Try
                MsgBox(msg, MsgBoxStyle.Critical)
            End If
            ' Reset before the second run so the check is not requested again. This method
            ' therefore runs CalculerModeleEF at most twice.
            Seisme_ANF_Classe4 = enu_Seisme_ANF_Classe4.PasVerfification
            CalculerModeleEF(MyParameters, MylAcrotere, MyHPoteaux, lBatch, MySeisme, TxtTag, Seisme_ANF_Classe4)
        End If

    End Sub

#End Region

End Class
