Imports Cticm_Modal2D_NET

Partial Public Class Cls_Portique

    'Eléments structurels
#Region "Eléments structurels"

#End Region 'Eléments structurels

    'Charges
#Region "Charges"

#End Region 'Charges

    'Ce code est commun aux portiques et aux FE
#Region "Code Commun"

#Region "Cas de charges"

    ''' <summary>
    ''' This removes every non-User load case and the distributed loads that belong to them. Its two
    ''' steps must run in this order: step 1 indexes CompatibleCases by positions in CasCharges, and
    ''' those positions still match only before step 2 removes any case.
    ''' </summary>
    Public Sub Initialise_CasCharges()


        '1) - Pour chaque cas utilisateur, supprime les compatibilités avec les cas non utilisateur
        For i As Integer = 0 To CasCharges.Count - 1
            If CasCharges(i).Type = Enu_TypeCasCharges.User Then
                'Supprime les compatibilités avec les cas non utilisateur
                For j As Integer = CasCharges.Count - 1 To 1 Step -1
                    If CasCharges(j).Type <> Enu_TypeCasCharges.User Then
                        CasCharges(i).CompatibleCases.RemoveAt(j)
                    End If
                Next 'j
            End If
        Next 'i

        '2) - Supprime les cas de charges non User et leurs charges réparties
        For i As Integer = CasCharges.Count - 1 To 0 Step -1

            'Si la charges n'est pas user, on supprime toutes ses charges de tous les cas de charges
            '==========================
            If CasCharges(i).Type <> Enu_TypeCasCharges.User Then

                CasCharges.RemoveAt(i)

                'Poteaux
                '-------
                For j As Integer = 0 To Poteaux.Count - 1
                    ' Only the first and last columns are searched here; the inner columns are not
                    ' touched.
                    If j = 0 OrElse j = Poteaux.Count - 1 Then

                        For k As Integer = Poteaux(j).ChargesReparties.Count - 1 To 0 Step -1
                            If Poteaux(j).ChargesReparties(k).iCasDeCharges = i Then
                                Poteaux(j).ChargesReparties.RemoveAt(k)
                            End If
                        Next 'k

                    End If
                Next 'j

                'Poutres
                '-------
                For j As Integer = 0 To Poteaux.Count - 2
                    For k As Integer = Poutres(2 * j).ChargesReparties.Count - 1 To 0 Step -1
                        If Poutres(2 * j).ChargesReparties(k).iCasDeCharges = i Then
                            Poutres(2 * j).ChargesReparties.RemoveAt(k)
                        End If
                    Next 'k

                    For k As Integer = Poutres(2 * j + 1).ChargesReparties.Count - 1 To 0 Step -1
                        If Poutres(2 * j + 1).ChargesReparties(k).iCasDeCharges = i Then
                            Poutres(2 * j + 1).ChargesReparties.RemoveAt(k)
                        End If
                    Next 'k
                Next 'j

                'Acrotère Gauche
                '---------------
                For k As Integer = AcrotereGauche.ChargesReparties.Count - 1 To 0 Step -1
                    If AcrotereGauche.ChargesReparties(k).iCasDeCharges = i Then
                        AcrotereGauche.ChargesReparties.RemoveAt(k)
                    End If
                Next 'k

                'Acrotère Droite
                '---------------
                For k As Integer = AcrotereDroite.ChargesReparties.Count - 1 To 0 Step -1
                    If AcrotereDroite.ChargesReparties(k).iCasDeCharges = i Then
                        AcrotereDroite.ChargesReparties.RemoveAt(k)
                    End If
                Next 'k

            End If

        Next 'i

    End Sub

    ''' <summary>
    ''' This returns True if another case already uses the notation, or if the notation is one of W1
    ''' to W20. Those twenty are always reported as taken, even when no case uses them: "W5" returns
    ''' True and "W21" does not. Pass the case's own index as iExceptLoadCase so that renaming a
    ''' case does not clash with its current name; the default of -1 matches no index.
    ''' </summary>
    Public Function NotationExists(ByVal Notation As String, Optional ByVal iExceptLoadCase As Integer = -1) As Boolean
        NotationExists = False
        For i As Integer = 0 To CasCharges.Count - 1
            If i <> iExceptLoadCase Then
                If CasCharges(i).Notation = Notation Then
                    NotationExists = True
                    Exit For
                End If
            End If
        Next 'i

        If NotationExists = False Then
            For i As Integer = 1 To 20
                If "W" & i = Notation Then
                    NotationExists = True
                    Exit For
                End If
            Next 'i
        End If

    End Function

    ''' <summary>
    ''' The sum stops as soon as it passes 3, so the result is only good for a comparison with 3.
    ''' For example, {1, 1, 1, 1, 1} returns 4, not 5.
    ''' </summary>
    Private Function SumOfCoefficients(ByVal MyCoefficients As Double()) As Double
        SumOfCoefficients = 0
        For i As Integer = 0 To MyCoefficients.GetUpperBound(0)
            SumOfCoefficients += MyCoefficients(i)
            If SumOfCoefficients > 3 Then Exit For
        Next 'i
    End Function

#End Region 'Cas de charges

#Region "Combinaisons"
    ''' <summary>
    ''' This rebuilds both lists from scratch. NewCas holds one coefficient per load case. Each
    ''' combination is dead load plus one main case iCas, plus at most one snow case and one wind
    ''' case, plus a set of compatible User cases.
    ''' </summary>
    Public Sub GenererAutoCombinaisons(ByVal MyParameters As struc_Parameters, ByVal MySeime As Cls_Seisme)

        Dim VentMin As Integer              'Nombre de cas de vent (ou charges climatique)
        Dim NeigeMin As Integer             'Nombre maximum de cas de neige

        Dim iVent As Integer                'Indice du cas de vent pour la combinaison en cours
        Dim iNeige As Integer               'Indice du cas de neige pour la combinaison en cours
        Dim iCas As Integer                 'Indice du cas principal pour la combinaison en cours

        Dim NewCas() As Double              'Cas de charges à tester pour créer la combinaison

        Dim lCasDejaTraite As Boolean       'Vaut True si le vent ou la neige à déjà été traité par rapport au cas en cours

        Dim iPRec As Integer

        Dim CombinaisonAvecSeisme As New List(Of Cls_Combinaison)
        Dim DernierSommeDesPhi As Double = 0

        CombinaisonsELU.Clear()                                                 'Réinitialise les combinaisons ELU
        CombinaisonsELS.Clear()                                                 'Réinitialise les combinaisons ELS

        'Création des combinaisons avec le cas Poids Propre et un autre, puis s'il y a 3 combinaisons
        ReDim NewCas(CasCharges.Count - 1)

        ' With only the dead load, iCas is still 0 here. This gives two ULS combinations (Gsup and
        ' Ginf) and one SLS combination.
        If nbCasChargesElementaires() = 1 Then                                  'S'il n'y a que le poids propre
            'Seulement le poids propre
            NewCas(0) = 1

            CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonsELU.Count + 1, NewCas, iCas, True, True, Enu_TypeG.Gsup, enu_TypeCombSEISME.pasSEIME))
            CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonsELU.Count + 1, NewCas, iCas, True, True, Enu_TypeG.Ginf, enu_TypeCombSEISME.pasSEIME))
            CombinaisonsELS.Add(New Cls_Combinaison(CombinaisonsELS.Count + 1, NewCas, iCas, True, True, Enu_TypeG.G, enu_TypeCombSEISME.pasSEIME))

        Else
            For iCas = 1 To CasCharges.Count - 1
                'Si le cas de charges est définit par l'utilisateur
                If CasCharges(iCas).lActive AndAlso CasCharges(0).CompatibleCases(iCas) Then

                    'Initialisation des cas de charge (Combinaison à valeur nulle pour tous les cas non actif)
                    ReDim NewCas(CasCharges.Count - 1)

                    ' When the main case is snow, the bound of -1 makes the iNeige loop run only
                    ' with -1, so no second snow case is added. The same holds for wind below.
                    If CasCharges(iCas).Type = Enu_TypeCasCharges.Neige Then
                        'S'il y a une charge de neige, alors les cas de neige sont importants
                        NeigeMin = -1
                    Else
                        NeigeMin = CasCharges.Count - 1
                    End If
                    If CasCharges(iCas).Type = Enu_TypeCasCharges.Vent Then
                        'S'il y a une charge de vent, alors les cas de vent sont importants
                        VentMin = -1
                    Else
                        VentMin = CasCharges.Count - 1
                    End If

                    For iNeige = -1 To NeigeMin
                        ' AndAlso binds tighter than OrElse, so -1 (meaning no snow) always
                        ' passes. Any other index must be an active snow case that is compatible
                        ' with both the dead load and the main case.
                        If iNeige = -1 OrElse CasCharges(iNeige).Type = Enu_TypeCasCharges.Neige AndAlso CasCharges(iNeige).lActive AndAlso CasCharges(iNeige).CompatibleCases(0) AndAlso CasCharges(iNeige).CompatibleCases(iCas) Then

                            'Même chose pour le cas de V1, s'il n'y a pas de cas de charge de neige, alors le cas de vent est important
                            '----------------------------------------------------------------------------------------------------------

                            For iVent = -1 To VentMin
                                ' A wind case must also be compatible with the chosen snow case,
                                ' if there is one.
                                If iVent = -1 OrElse CasCharges(iVent).Type = Enu_TypeCasCharges.Vent AndAlso CasCharges(iVent).lActive AndAlso CasCharges(iVent).CompatibleCases(0) AndAlso CasCharges(iVent).CompatibleCases(iCas) AndAlso (iNeige = -1 OrElse CasCharges(iVent).CompatibleCases(iNeige)) Then

                                    'Initialisation des cas de charge (Combinaison à valeur nulle pour tous les cas non actif)
                                    For iCasGenerique = 1 To CasCharges.Count - 1
                                        ' NewCas is reused across snow and wind iterations.
                                        ' Resetting the other active cases to 0 keeps one
                                        ' iteration's picks out of the next combination.
                                        If iCasGenerique <> iCas AndAlso CasCharges(iCasGenerique).lActive Then NewCas(iCasGenerique) = 0.0
                                    Next 'iCasGenerique

                                    'Cas H, V et N
                                    '----------------------------------
                                    NewCas(0) = 1
                                    NewCas(iCas) = 1
                                    If iNeige > -1 Then NewCas(iNeige) = 1
                                    If iVent > -1 Then NewCas(iVent) = 1

                                    If TypeCasAccidentel(NewCas) = enu_TypeAccidentel.Non Then 'Combinaisons de cas non accidentels
                                        'Test pour savoir si la somme des coefficients est supérieur à 3
                                        If Not MyParameters.lULSCombinations OrElse SumOfCoefficients(NewCas) <= 3 Then
                                            CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonsELU.Count + 1, NewCas, iCas, True, True, Enu_TypeG.Gsup, enu_TypeCombSEISME.pasSEIME))
                                            CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonsELU.Count + 1, NewCas, iCas, True, True, Enu_TypeG.Ginf, enu_TypeCombSEISME.pasSEIME))
                                        End If
                                        If Not MyParameters.lSLSCombinations OrElse SumOfCoefficients(NewCas) <= 3 Then
                                            CombinaisonsELS.Add(New Cls_Combinaison(CombinaisonsELS.Count + 1, NewCas, iCas, True, True, Enu_TypeG.G, enu_TypeCombSEISME.pasSEIME))
                                        End If
                                    Else
                                        'Combinaison de cas accidentels (Ils sont toujours actif ici)
                                        If IsGreater(CasCharges(iCas).Psi2, 0) Then     'Psi2 bizarement positionné pour ce cas
                                            'Test pour savoir si la somme des coefficients est supérieur à 3
                                            If Not MyParameters.lULSCombinations OrElse SumOfCoefficients(NewCas) <= 3 Then

                                                If (iNeige <> -1 OrElse iVent <> -1) Then
                                                    If iVent = -1 AndAlso iNeige > -1 AndAlso IsGreater(CasCharges(iNeige).Psi2, 0) Then
                                                        'Neige seule avec Psi2 positif
                                                    ElseIf iVent > -1 AndAlso iNeige = -1 AndAlso IsGreater(CasCharges(iVent).Psi2, 0) Then
                                                        'Vent seul avec Psi2 positif
                                                    ElseIf iVent > -1 AndAlso iNeige > -1 AndAlso IsGreater(CasCharges(iVent).Psi2, 0) AndAlso IsGreater(CasCharges(iNeige).Psi2, 0) Then
                                                        'Vent et neige avec Psi2 positifs
                                                    Else
                                                        GoTo suivant1
                                                    End If
                                                End If

                                                ' In a seismic combination every coefficient is 0 or
                                                ' 1, so somme_phi counts the cases it contains. A
                                                ' combination is kept only if that count is at least
                                                ' the largest count seen so far, and the count is
                                                ' stored as iName. For counts of 3, 2 and 4 in turn,
                                                ' the 3 and the 4 are kept.
                                                If TypeCasAccidentel(NewCas) = enu_TypeAccidentel.Seisme Then
                                                    Dim somme_phi As Double = 0
                                                    For Phi As Integer = 0 To NewCas.GetUpperBound(0)
                                                        somme_phi += NewCas(Phi)
                                                    Next

                                                    If somme_phi >= DernierSommeDesPhi Then
                                                        DernierSommeDesPhi = somme_phi
                                                        CombinaisonAvecSeisme.Add(New Cls_Combinaison(CInt(somme_phi), NewCas, iCas, True, True, Enu_TypeG.G, enu_TypeCombSEISME.plusEx))
                                                    End If

                                                Else
                                                    CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonsELU.Count + 1, NewCas, iCas, True, True, Enu_TypeG.G, enu_TypeCombSEISME.pasSEIME))
                                                End If


                                            End If
                                        End If
                                    End If
suivant1:

                                    'Cas Q, H, V et N
                                    '----------------

                                    '1) - Sélection des cas de charges les moins importantes

                                    lCasDejaTraite = True   'Par défaut

                                    ' Each pass picks the highest-index User case that is still at
                                    ' 0 and compatible with the main, snow and wind cases and with
                                    ' every lower User case already at 1. It sets that case to 1
                                    ' and clears the User cases above it. This steps like a binary
                                    ' counter, with the highest index as the lowest digit, so each
                                    ' compatible set of extra User cases is produced once. The
                                    ' loop ends when no case can be picked.
                                    While lCasDejaTraite

                                        lCasDejaTraite = False 'A priori, c'est le dernier cas possible compatible avec iCasQ, iVent et iNeige

                                        For iPRec = CasCharges.Count - 1 To 1 Step -1
                                            'Le cas du poids propre est déjà traité
                                            If iPRec <> iCas AndAlso CasCharges(iPRec).lActive AndAlso NewCas(iPRec) = 0.0 AndAlso CasCharges(iPRec).Type = Enu_TypeCasCharges.User AndAlso CasCharges(iPRec).CompatibleCases(iCas) Then

                                                If (iNeige = -1 OrElse CasCharges(iNeige).CompatibleCases(iPRec)) AndAlso (iVent = -1 OrElse CasCharges(iVent).CompatibleCases(iPRec)) Then
                                                    lCasDejaTraite = True

                                                    'Vérification que lCasesDejatraites mais compatibles avec le cas en cours
                                                    For iCasQ = 1 To iPRec - 1
                                                        If CasCharges(iCasQ).lActive AndAlso CasCharges(iCasQ).Type = Enu_TypeCasCharges.User AndAlso NewCas(iCasQ) = 1 AndAlso Not CasCharges(iPRec).CompatibleCases(iCasQ) Then
                                                            lCasDejaTraite = False
                                                            Exit For
                                                        End If
                                                    Next 'iCasQ
                                                    ' Exiting here leaves iPRec on the chosen case. If
                                                    ' no case qualifies, the For loop ends with
                                                    ' lCasDejaTraite False, and iPRec is not used.
                                                    If lCasDejaTraite Then Exit For
                                                End If

                                            End If
                                        Next 'iPRec

                                        'Cas Q, H, V et N
                                        '================
                                        If lCasDejaTraite Then

                                            'Initialisation des cas de charge (Combinaison à valeur nulle pour tous les cas non actif)
                                            For iCasGenerique = iPRec + 1 To CasCharges.Count - 1
                                                If iCasGenerique <> iCas AndAlso CasCharges(iCasGenerique).lActive AndAlso CasCharges(iCasGenerique).Type = Enu_TypeCasCharges.User Then NewCas(iCasGenerique) = 0.0
                                            Next 'iCasGenerique

                                            NewCas(0) = 1
                                            NewCas(iCas) = 1
                                            NewCas(iPRec) = 1

                                            If TypeCasAccidentel(NewCas) = enu_TypeAccidentel.Non Then ' Combinaisons de cas non accidentels
                                                ' Only the Psi0 of the case added last is tested.
                                                ' Cases added in earlier passes were tested when
                                                ' they were added.
                                                If IsGreater(CasCharges(iPRec).Psi0, 0) Then
                                                    'Test pour savoir si la somme des coefficients est supérieur à 3
                                                    If Not MyParameters.lULSCombinations OrElse SumOfCoefficients(NewCas) <= 3 Then
                                                        CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonsELU.Count + 1, NewCas, iCas, True, True, Enu_TypeG.Gsup, enu_TypeCombSEISME.pasSEIME))
                                                        CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonsELU.Count + 1, NewCas, iCas, True, True, Enu_TypeG.Ginf, enu_TypeCombSEISME.pasSEIME))
                                                    End If
                                                    If Not MyParameters.lSLSCombinations OrElse SumOfCoefficients(NewCas) <= 3 Then
                                                        CombinaisonsELS.Add(New Cls_Combinaison(CombinaisonsELS.Count + 1, NewCas, iCas, True, True, Enu_TypeG.G, enu_TypeCombSEISME.pasSEIME))
                                                    End If
                                                End If
                                            Else
                                                'Combinaison de cas accidentels (Ils sont toujours actif ici)
                                                If IsGreater(CasCharges(iCas).Psi2, 0) AndAlso IsGreater(CasCharges(iPRec).Psi2, 0) Then 'Psi2 bizarement positionné pour ce cas
                                                    If (iNeige <> -1 OrElse iVent <> -1) Then
                                                        If iVent = -1 AndAlso iNeige > -1 AndAlso IsGreater(CasCharges(iNeige).Psi2, 0) Then
                                                            'Neige seule avec Psi2 positif
                                                        ElseIf iVent > -1 AndAlso iNeige = -1 AndAlso IsGreater(CasCharges(iVent).Psi2, 0) Then
                                                            'Vent seul avec Psi2 positif
                                                        ElseIf iVent > -1 AndAlso iNeige > -1 AndAlso IsGreater(CasCharges(iVent).Psi2, 0) AndAlso IsGreater(CasCharges(iNeige).Psi2, 0) Then
                                                            'Vent et neige avec Psi2 positifs
                                                        Else
                                                            ' The jump lands inside the While, so the counter
                                                            ' still moves on to the next set.
                                                            GoTo suivant2
                                                        End If
                                                    End If

                                                    If TypeCasAccidentel(NewCas) = enu_TypeAccidentel.Seisme Then
                                                        Dim somme_phi As Double = 0
                                                        For Phi As Integer = 0 To NewCas.GetUpperBound(0)
                                                            somme_phi += NewCas(Phi)
                                                        Next

                                                        If somme_phi >= DernierSommeDesPhi Then
                                                            DernierSommeDesPhi = somme_phi
                                                            CombinaisonAvecSeisme.Add(New Cls_Combinaison(CInt(somme_phi), NewCas, iCas, True, True, Enu_TypeG.G, enu_TypeCombSEISME.plusEx))
                                                        End If

                                                    Else
                                                        'Combinaison de cas accidentels sans séisme
                                                        'Test pour savoir si la somme des coefficients est supérieur à 3
                                                        If Not MyParameters.lULSCombinations OrElse SumOfCoefficients(NewCas) <= 3 Then
                                                            CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonsELU.Count + 1, NewCas, iCas, True, True, Enu_TypeG.G, enu_TypeCombSEISME.pasSEIME))
                                                        End If
                                                    End If
                                                End If
                                            End If

                                        End If
suivant2:

                                    End While
                                End If
                            Next 'iVent
                        End If
                    Next 'iNeige
                End If
            Next 'iCas
        End If

        ' DernierSommeDesPhi stays at 0 unless a seismic combination was kept. Only those whose
        ' iName equals the final largest count are expanded, so combinations kept earlier with a
        ' smaller count are dropped.
        If DernierSommeDesPhi > 0 Then
            For i As Integer = 0 To CombinaisonAvecSeisme.Count - 1

                If CombinaisonAvecSeisme(i).iName = DernierSommeDesPhi Then
                    If Not IsAVGPriseEnCompte(MySeime, MyParameters.Standard = enu_Reglements.EurocodeANFrance) Then

                        'ici on génère les  combinaisons 1.35*G + 1ex*G + 1Ey*G + 1.5*Q (si existant) + || + -ex - ey
                        '-----------------------------------------------------------------------------------------
                        CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonAvecSeisme(i)))
                        ' iName held the case count until now. It is reset to the position in
                        ' CombinaisonsELU, counting from 1, so the names stay in sequence with the
                        ' other ULS combinations.
                        CombinaisonsELU(CombinaisonsELU.Count - 1).iName = CombinaisonsELU.Count
                        CombinaisonsELU(CombinaisonsELU.Count - 1).TypeCombSEISME = enu_TypeCombSEISME.plusEx

                        CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonAvecSeisme(i)))
                        CombinaisonsELU(CombinaisonsELU.Count - 1).iName = CombinaisonsELU.Count
                        CombinaisonsELU(CombinaisonsELU.Count - 1).TypeCombSEISME = enu_TypeCombSEISME.moinsEx

                    Else
                        'ici on génère les 4 quarters de combinaisons 1.35*G+ 1Eex+0.3Ez + 1.5*Q (si existant) + ||plus ou moins
                        '--------------------------------------------------------------------------------------------------------
                        CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonAvecSeisme(i)))
                        CombinaisonsELU(CombinaisonsELU.Count - 1).iName = CombinaisonsELU.Count
                        CombinaisonsELU(CombinaisonsELU.Count - 1).TypeCombSEISME = enu_TypeCombSEISME.plusEx_plus03Ez

                        CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonAvecSeisme(i)))
                        CombinaisonsELU(CombinaisonsELU.Count - 1).iName = CombinaisonsELU.Count
                        CombinaisonsELU(CombinaisonsELU.Count - 1).TypeCombSEISME = enu_TypeCombSEISME.plusEx_moins03Ez

                        CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonAvecSeisme(i)))
                        CombinaisonsELU(CombinaisonsELU.Count - 1).iName = CombinaisonsELU.Count
                        CombinaisonsELU(CombinaisonsELU.Count - 1).TypeCombSEISME = enu_TypeCombSEISME.moinsEx_plus03Ez

                        CombinaisonsELU.Add(New Cls_Combinaison(CombinaisonAvecSeisme(i)))
                        CombinaisonsELU(CombinaisonsELU.Count - 1).iName = CombinaisonsELU.Count
                        CombinaisonsELU(CombinaisonsELU.Count - 1).TypeCombSEISME = enu_TypeCombSEISME.moinsEx_moins03Ez
                    End If
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' All ELU loads are cleared first, so calling this again rebuilds the loads rather than adding
    ''' to them. Parapets are only cleared and loaded when MylAcrotere is True.
    ''' </summary>
    Private Sub CombinerChargesELU(ByVal MylAcrotere As Boolean, ByVal lBilanMasse As Boolean)

        Dim iPou As Integer
        Dim iTra As Integer
        Dim iPou_Fai As Integer
        Dim iComb As Integer

        For iPou = 0 To Poteaux.Count - 1
            Poteaux(iPou).ChargesConcentreesELU.Clear()
            Poteaux(iPou).ChargesRepartiesELU.Clear()
        Next 'iPou

        For iTra = 0 To Poteaux.Count - 2
            Poutres(2 * iTra).ChargesConcentreesELU.Clear()
            Poutres(2 * iTra).ChargesRepartiesELU.Clear()

            Poutres(2 * iTra + 1).ChargesConcentreesELU.Clear()
            Poutres(2 * iTra + 1).ChargesRepartiesELU.Clear()
        Next 'iTra

        For iPou_Fai = 0 To Poteaux.Count - 2
            If ElementEnTravee(iPou_Fai) = enu_ElementEnTravee.PoteauFaitage Then
                PoteauxFaitage(iPou_Fai).ChargesConcentreesELU.Clear()
                PoteauxFaitage(iPou_Fai).ChargesRepartiesELU.Clear()
            ElseIf ElementEnTravee(iPou_Fai) = enu_ElementEnTravee.PoutrePlancher Then
                PoutresPlancher(iPou_Fai).ChargesConcentreesELU.Clear()
                PoutresPlancher(iPou_Fai).ChargesRepartiesELU.Clear()
            End If
        Next 'iPou_Fai

        If MylAcrotere Then
            AcrotereGauche.ChargesConcentreesELU.Clear()
            AcrotereGauche.ChargesRepartiesELU.Clear()
            AcrotereDroite.ChargesConcentreesELU.Clear()
            AcrotereDroite.ChargesRepartiesELU.Clear()
        End If

        'Additionne les efforts
        '----------------------
        For iComb = 0 To CombinaisonsELU.Count - 1

            If CombinaisonsELU(iComb).lActive Then
                'Ajoute ou non le bilan masse
                If lBilanMasse = False OrElse CombinaisonsELU(iComb).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then

                    For iPou = 0 To Poteaux.Count - 1
                        Poteaux(iPou).ChargesCombineesElementELU(CombinaisonsELU(iComb), CasCharges, iComb, lBilanMasse, 1)
                    Next 'iPou

                    For iTra = 0 To Poteaux.Count - 2
                        Poutres(2 * iTra).ChargesCombineesElementELU(CombinaisonsELU(iComb), CasCharges, iComb, ContinuityFactor <> 0, 1)
                        Poutres(2 * iTra + 1).ChargesCombineesElementELU(CombinaisonsELU(iComb), CasCharges, iComb, ContinuityFactor <> 0, 1)
                    Next 'iTra

                    For iPou_Fai = 0 To Poteaux.Count - 2
                        ' Any bay that is not PoteauFaitage is loaded through PoutresPlancher, so
                        ' that array needs an element at that index.
                        If ElementEnTravee(iPou_Fai) = enu_ElementEnTravee.PoteauFaitage Then
                            PoteauxFaitage(iPou_Fai).ChargesCombineesElementELU(CombinaisonsELU(iComb), CasCharges, iComb, lBilanMasse, 1)
                        Else
                            PoutresPlancher(iPou_Fai).ChargesCombineesElementELU(CombinaisonsELU(iComb), CasCharges, iComb, lBilanMasse, 1)
                        End If
                    Next 'iPou_Fai

                    If MylAcrotere Then
                        AcrotereGauche.ChargesCombineesElementELU(CombinaisonsELU(iComb), CasCharges, iComb, lBilanMasse, 1)
                        AcrotereDroite.ChargesCombineesElementELU(CombinaisonsELU(iComb), CasCharges, iComb, lBilanMasse, 1)
                    End If

                End If 'lBilanMasse,
            End If 'lActive
        Next 'iComb

    End Sub

    Private Function nbChargesReparties(ByVal Element As Cls_Element) As Integer

        nbChargesReparties = 0
        For i As Integer = 1 To Element.ChargesReparties.Count - 1
            If CasCharges(Element.ChargesReparties(i).iCasDeCharges).Type = Enu_TypeCasCharges.User Then nbChargesReparties += 1
        Next 'i

    End Function

    ''' <summary>
    ''' This maps a row number, counting from 0, to an index in CasCharges. All cases are counted
    ''' when lSHOWALLLOADCASES is set, otherwise only User cases. For cases of type User, Vent,
    ''' User, row 1 gives 2 when only User cases are shown, and 1 when all are shown.
    ''' </summary>
    Public Function iCasCharges(ByVal iCasChargesUser As Integer) As Integer

        iCasCharges = -1

        For i As Integer = 0 To CasCharges.Count - 1
            'Obligatoirement le cas des charges user ds le cas de la classique si l'user veut que l'on prenne en compte ce qui n'est pas user
            If lSHOWALLLOADCASES OrElse CasCharges(i).Type = Enu_TypeCasCharges.User Then
                'Indice du cas de charges le long de la colonne
                iCasCharges += 1
                'Indice du cas de charges en query
                If iCasCharges = iCasChargesUser Then
                    iCasCharges = i
                    Exit For
                End If 'iCas=i
            End If 'lSHOWALLLOADCASES OrElse CasCharges(i).Type = Enu_TypeCasCharges.User
        Next 'i

    End Function

    ''' <summary>
    ''' This is the equivalent sway imperfection: 0.005 times a height factor times a column-count
    ''' factor. For a shortest column of 6, the height factor is 2/sqrt(6) = 0.816; with 3 columns,
    ''' beta = sqrt(0.5 * (1 + 1/3)) = 0.816. That gives 0.005 * 0.816 * 0.816 = 0.00333. Poteaux
    ''' must not be empty.
    ''' </summary>
    Public Function PhiEC3() As Double
        'PhiEC3 : Imperfections équivalentes

        Dim Lcr As Double       'Longueur minimale de flambement
        Dim beta As Double      'Facteur de forme
        Dim iNbP As Integer      'Nombre de profiles dans le portique 

        'Lcr
        Lcr = Poteaux(0).Longueur
        ' The shortest column is used because it gives the largest height factor.
        For i As Integer = 1 To Poteaux.Count - 1
            If Lcr > Poteaux(i).Longueur Then Lcr = Poteaux(i).Longueur
        Next 'i
        ' From here on Lcr holds the height factor, not a length. It is clamped to the range 2/3
        ' to 1, so a shortest column of 4 or less gives 1, and one of 9 or more gives 2/3.
        Lcr = 2 / Math.Sqrt(Lcr)
        Lcr = Math.Max(Math.Min(Lcr, 1), 2 / 3)

        'Facteur beta
        iNbP = 0
        iNbP = Poteaux.Count
        beta = Math.Sqrt(0.5 * (1 + 1 / iNbP))

        'Facteur des imperfections initiales
        PhiEC3 = 0.005 * Lcr * beta

    End Function

#End Region 'Combinaisons

#End Region 'Code Commun

    ''' <summary>
    ''' ResultatsEF_2ndOrdre must be set before this is called.
    ''' </summary>
    Private Function AlphaCr(ByVal iCasEF As Integer)
        AlphaCr = ResultatsEF_2ndOrdre.TYPE_ANALYSE.ALPHACR(iCasEF)
    End Function

End Class 'Cls_Portique
