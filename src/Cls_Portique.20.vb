' Partial class members that prepare frame data for the analysis engines and map global element
' numbers to the frame's members. Four counting functions give the largest number of distributed
' or concentrated loads that any one active load case or ULS combination places on the frame. They
' scan columns, beams, the one floor beam or apex column per bay, and both parapets.
' DetermineElement, nbElements, ListElementName and InitialiseElementsSectionnes all use the same
' numbering: columns, then two beams per bay, then apex columns, then floor beams, then the two
' parapets. They must stay in step whenever that order changes.
Imports Cticm_Analys2D_PTP
Imports Cticm_Modal2D_NET
Imports Cticm_LTBN_PTP

Partial Public Class Cls_Portique
#Region "VARIABLES MEMBRES and ENUMERATIONS"

    'Liste des Cas de charges

    'Liste des combinaisons ELU

#End Region

#Region "PROCEDURESS ET FONCTION PUBLIQUES"

#Region "NOMBRES SUPPLEMENTAIRES POUR LA PREPARATION DES DONNEES"


    ''' <summary>
    ''' Détermine le nombre maxi de charges reparties sur tout le portique pour tout les cas de charges et combinaisons
    ''' </summary>
    ''' <param name="TypeResultat"></param>
    ''' <param name="TypeAnalyse"></param>
    ''' <param name="TypeImperfection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function nbMaxChargesReparties(ByVal TypeResultat As Enu_TypeResultats, ByVal TypeAnalyse As Enu_TypeAnalyses, ByVal TypeImperfection As Enu_TypeImperfections) As Integer
        ' Counts loads case by case and keeps only the largest total, so the result is the maximum
        ' number of distributed loads for a single case or combination, not a sum over all of
        ' them.
        Dim nbChargesTotal As Integer
        ' Starts at zero, so the function returns 0 when no case or combination is active or none
        ' carries a matching load.
        nbMaxChargesReparties = 0

        ' Every result type except ULS is counted against the elementary load cases; ULS is
        ' counted against the ULS combinations in the Else branch.
        If TypeResultat <> Enu_TypeResultats.ELU Then
            'POUR Les Cas de charges
            For i = 0 To CasCharges.Count - 1
                ' Inactive load cases are skipped entirely and cannot raise the maximum.
                If CasCharges(i).lActive = True Then
                    ' Reset for each case so that the totals of different cases are never added
                    ' together.
                    nbChargesTotal = 0
                    'LES POTEAUX
                    For j = 0 To Poteaux.Count - 1
                        For k = 0 To Poteaux(j).ChargesReparties.Count - 1
                            If Poteaux(j).ChargesReparties(k).lActive = True Then
                                ' A load belongs to case i when its iCasDeCharges equals i, the
                                ' position of the case in CasCharges, so reordering CasCharges
                                ' changes which loads are counted.
                                If Poteaux(j).ChargesReparties(k).iCasDeCharges = i Then
                                    nbChargesTotal = nbChargesTotal + 1
                                End If
                            End If
                        Next
                    Next
                    'LES POUTRES
                    For j = 0 To Poutres.Count - 1
                        For k = 0 To Poutres(j).ChargesReparties.Count - 1
                            If Poutres(j).ChargesReparties(k).lActive = True Then
                                If Poutres(j).ChargesReparties(k).iCasDeCharges = i Then
                                    nbChargesTotal = nbChargesTotal + 1
                                End If
                            End If
                        Next
                    Next
                    'LES PLANCHERS ET LES POTEAUX EN FAITAGE
                    For j = 0 To Poteaux.Count - 2
                        ' The loop runs once per bay (Poteaux.Count - 2 is the last bay index) and
                        ' reads only the element kind recorded for that bay in ElementEnTravee;
                        ' loads stored on the other kind for the same bay are not counted.
                        If ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then
                            For k = 0 To PoutresPlancher(j).ChargesReparties.Count - 1
                                If PoutresPlancher(j).ChargesReparties(k).lActive = True Then
                                    If PoutresPlancher(j).ChargesReparties(k).iCasDeCharges = i Then
                                        nbChargesTotal = nbChargesTotal + 1
                                    End If
                                End If
                            Next
                        ElseIf ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then
                            For k = 0 To PoteauxFaitage(j).ChargesReparties.Count - 1
                                If PoteauxFaitage(j).ChargesReparties(k).lActive = True Then
                                    If PoteauxFaitage(j).ChargesReparties(k).iCasDeCharges = i Then
                                        nbChargesTotal = nbChargesTotal + 1
                                    End If
                                End If
                            Next
                        End If
                    Next
                    'ACROTERES
                    For k = 0 To AcrotereGauche.ChargesReparties.Count - 1
                        ' Both parapets are scanned whether or not the building has parapets, so
                        ' AcrotereGauche and AcrotereDroite must be instantiated objects before
                        ' this runs.
                        If AcrotereGauche.ChargesReparties(k).lActive = True Then
                            If AcrotereGauche.ChargesReparties(k).iCasDeCharges = i Then
                                nbChargesTotal = nbChargesTotal + 1
                            End If
                        End If
                    Next
                    For k = 0 To AcrotereDroite.ChargesReparties.Count - 1
                        If AcrotereDroite.ChargesReparties(k).lActive = True Then
                            If AcrotereDroite.ChargesReparties(k).iCasDeCharges = i Then
                                nbChargesTotal = nbChargesTotal + 1
                            End If
                        End If
                    Next
                    ' Example: if case 0 totals 3 active loads and case 1 totals 5, the maximum
                    ' becomes 3 after case 0 and 5 after case 1.
                    If nbChargesTotal > nbMaxChargesReparties Then nbMaxChargesReparties = nbChargesTotal
                End If
            Next i
        Else
            'POUR LES COMBINAISONS ELU
            For i = 0 To CombinaisonsELU.Count - 1
                ' Only active ULS combinations are considered.
                If CombinaisonsELU(i).lActive = True Then
                    ' For a first-order analysis every active combination counts; otherwise a
                    ' combination counts only when its default indexer returns True for the
                    ' requested imperfection type.
                    If TypeAnalyse = Enu_TypeAnalyses.FirstOrder OrElse CombinaisonsELU(i)(TypeImperfection) = True Then
                        ' Reset per combination, as in the load-case branch.
                        nbChargesTotal = 0
                        'LES POTEAUX
                        For j = 0 To Poteaux.Count - 1
                            For k = 0 To Poteaux(j).ChargesRepartiesELU.Count - 1
                                If Poteaux(j).ChargesRepartiesELU(k).lActive = True Then
                                    ' In the ULS lists, iCasDeCharges holds the index of the
                                    ' combination in CombinaisonsELU, not of an elementary load
                                    ' case.
                                    If Poteaux(j).ChargesRepartiesELU(k).iCasDeCharges = i Then
                                        nbChargesTotal = nbChargesTotal + 1
                                    End If
                                End If
                            Next
                        Next
                        'LES POUTRES
                        For j = 0 To Poutres.Count - 1
                            For k = 0 To Poutres(j).ChargesRepartiesELU.Count - 1
                                If Poutres(j).ChargesRepartiesELU(k).lActive = True Then
                                    If Poutres(j).ChargesRepartiesELU(k).iCasDeCharges = i Then
                                        nbChargesTotal = nbChargesTotal + 1
                                    End If
                                End If
                            Next
                        Next
                        'LES PLANCHERS ET POTEAUX EN FAITAGE
                        For j = 0 To Poteaux.Count - 2
                            ' Same per-bay rule as in the load-case branch: a bay contributes
                            ' either its floor beam or its apex column, never both.
                            If ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then
                                For k = 0 To PoutresPlancher(j).ChargesRepartiesELU.Count - 1
                                    If PoutresPlancher(j).ChargesRepartiesELU(k).lActive = True Then
                                        If PoutresPlancher(j).ChargesRepartiesELU(k).iCasDeCharges = i Then
                                            nbChargesTotal = nbChargesTotal + 1
                                        End If
                                    End If
                                Next
                            ElseIf ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then
                                For k = 0 To PoteauxFaitage(j).ChargesRepartiesELU.Count - 1
                                    If PoteauxFaitage(j).ChargesRepartiesELU(k).lActive = True Then
                                        If PoteauxFaitage(j).ChargesRepartiesELU(k).iCasDeCharges = i Then
                                            nbChargesTotal = nbChargesTotal + 1
                                        End If
                                    End If
                                Next
                            End If
                        Next
                        'ACROTERES
                        For k = 0 To AcrotereGauche.ChargesRepartiesELU.Count - 1
                            ' Parapet ULS lists are scanned unconditionally here as well.
                            If AcrotereGauche.ChargesRepartiesELU(k).lActive = True Then
                                If AcrotereGauche.ChargesRepartiesELU(k).iCasDeCharges = i Then
                                    nbChargesTotal = nbChargesTotal + 1
                                End If
                            End If
                        Next
                        For k = 0 To AcrotereDroite.ChargesRepartiesELU.Count - 1
                            If AcrotereDroite.ChargesRepartiesELU(k).lActive = True Then
                                If AcrotereDroite.ChargesRepartiesELU(k).iCasDeCharges = i Then
                                    nbChargesTotal = nbChargesTotal + 1
                                End If
                            End If
                        Next
                        ' Keeps the largest per-combination total seen so far.
                        If nbChargesTotal > nbMaxChargesReparties Then nbMaxChargesReparties = nbChargesTotal
                    End If
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Détermine le nombre maxi de charges concentrees sur tout le portique pour tout les cas de charges et combinaisons
    ''' </summary>
    ''' <param name="TypeResultat"></param>
    ''' <param name="TypeAnalyse"></param>
    ''' <param name="TypeImperfection"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function nbMaxChargesConcentrees(ByVal TypeResultat As Enu_TypeResultats, ByVal TypeAnalyse As Enu_TypeAnalyses, ByVal TypeImperfection As Enu_TypeImperfections) As Integer
        ' Same traversal as nbMaxChargesReparties, applied to the concentrated-load lists.
        Dim nbChargesTotal As Integer
        ' Returns 0 when nothing active matches.
        nbMaxChargesConcentrees = 0

        If TypeResultat <> Enu_TypeResultats.ELU Then
            'POUR les Cas de charges
            For i = 0 To CasCharges.Count - 1
                ' Only active load cases contribute in the load-case branch.
                If CasCharges(i).lActive = True Then
                    nbChargesTotal = 0
                    'LES POTEAUX
                    For j = 0 To Poteaux.Count - 1
                        For k = 0 To Poteaux(j).ChargesConcentrees.Count - 1
                            If Poteaux(j).ChargesConcentrees(k).lActive = True Then
                                ' The lActive flag of each concentrated load is tested before its
                                ' case index in this branch.
                                If Poteaux(j).ChargesConcentrees(k).iCasDeCharges = i Then
                                    nbChargesTotal = nbChargesTotal + 1
                                End If
                            End If
                        Next
                    Next
                    'LES POUTRES
                    For j = 0 To Poutres.Count - 1
                        For k = 0 To Poutres(j).ChargesConcentrees.Count - 1
                            If Poutres(j).ChargesConcentrees(k).lActive = True Then
                                If Poutres(j).ChargesConcentrees(k).iCasDeCharges = i Then
                                    nbChargesTotal = nbChargesTotal + 1
                                End If
                            End If
                        Next
                    Next
                    'LES PLANCHERS ET POTEAUX EN FAITAGE
                    For j = 0 To Poteaux.Count - 2
                        ' One element per bay is read, chosen by ElementEnTravee.
                        If ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then
                            For k = 0 To PoutresPlancher(j).ChargesConcentrees.Count - 1
                                If PoutresPlancher(j).ChargesConcentrees(k).lActive = True Then
                                    If PoutresPlancher(j).ChargesConcentrees(k).iCasDeCharges = i Then
                                        nbChargesTotal = nbChargesTotal + 1
                                    End If
                                End If
                            Next
                        ElseIf ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then
                            For k = 0 To PoteauxFaitage(j).ChargesConcentrees.Count - 1
                                If PoteauxFaitage(j).ChargesConcentrees(k).lActive = True Then
                                    If PoteauxFaitage(j).ChargesConcentrees(k).iCasDeCharges = i Then
                                        nbChargesTotal = nbChargesTotal + 1
                                    End If
                                End If
                            Next
                        End If
                    Next
                    'ACROTERES
                    For k = 0 To AcrotereGauche.ChargesConcentrees.Count - 1
                        ' Left and right parapets are always scanned.
                        If AcrotereGauche.ChargesConcentrees(k).lActive = True Then
                            If AcrotereGauche.ChargesConcentrees(k).iCasDeCharges = i Then
                                nbChargesTotal = nbChargesTotal + 1
                            End If
                        End If
                    Next
                    For k = 0 To AcrotereDroite.ChargesConcentrees.Count - 1
                        If AcrotereDroite.ChargesConcentrees(k).lActive = True Then
                            If AcrotereDroite.ChargesConcentrees(k).iCasDeCharges = i Then
                                nbChargesTotal = nbChargesTotal + 1
                            End If
                        End If
                    Next
                    ' The maximum is taken over cases, as for distributed loads.
                    If nbChargesTotal > nbMaxChargesConcentrees Then nbMaxChargesConcentrees = nbChargesTotal
                End If
            Next i
        Else
            'POUR les Combinaisons ELU
            For i = 0 To CombinaisonsELU.Count - 1
                If CombinaisonsELU(i).lActive = True Then
                    ' The filter matches the distributed-load version: all active combinations in
                    ' first order, otherwise only those flagged for TypeImperfection.
                    If TypeAnalyse = Enu_TypeAnalyses.FirstOrder OrElse CombinaisonsELU(i)(TypeImperfection) = True Then
                        nbChargesTotal = 0
                        'LES POTEAUX
                        For j = 0 To Poteaux.Count - 1
                            For k = 0 To Poteaux(j).ChargesConcentreesELU.Count - 1
                                ' In this ULS branch a concentrated load is counted on its
                                ' combination index alone; no lActive test is applied to the
                                ' entry.
                                If Poteaux(j).ChargesConcentreesELU(k).iCasDeCharges = i Then
                                    nbChargesTotal = nbChargesTotal + 1
                                End If
                            Next
                        Next
                        'LES POUTRES
                        For j = 0 To Poutres.Count - 1
                            For k = 0 To Poutres(j).ChargesConcentreesELU.Count - 1
                                If Poutres(j).ChargesConcentreesELU(k).iCasDeCharges = i Then
                                    nbChargesTotal = nbChargesTotal + 1
                                End If
                            Next
                        Next
                        'LES PLANCHERS ET POTEAUX EN FAITAGE
                        For j = 0 To Poteaux.Count - 2
                            ' Same bay-by-bay choice between floor beam and apex column.
                            If ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then
                                For k = 0 To PoutresPlancher(j).ChargesConcentreesELU.Count - 1
                                    If PoutresPlancher(j).ChargesConcentreesELU(k).iCasDeCharges = i Then
                                        nbChargesTotal = nbChargesTotal + 1
                                    End If
                                Next
                            ElseIf ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then
                                For k = 0 To PoteauxFaitage(j).ChargesConcentreesELU.Count - 1
                                    If PoteauxFaitage(j).ChargesConcentreesELU(k).iCasDeCharges = i Then
                                        nbChargesTotal = nbChargesTotal + 1
                                    End If
                                Next
                            End If
                        Next
                        'ACROTERES
                        For k = 0 To AcrotereGauche.ChargesConcentreesELU.Count - 1
                            ' Parapet entries are matched on the combination index only, as for
                            ' the other ULS concentrated loads.
                            If AcrotereGauche.ChargesConcentreesELU(k).iCasDeCharges = i Then
                                nbChargesTotal = nbChargesTotal + 1
                            End If
                        Next
                        For k = 0 To AcrotereDroite.ChargesConcentreesELU.Count - 1
                            If AcrotereDroite.ChargesConcentreesELU(k).iCasDeCharges = i Then
                                nbChargesTotal = nbChargesTotal + 1
                            End If
                        Next
                        ' Keeps the largest per-combination count.
                        If nbChargesTotal > nbMaxChargesConcentrees Then nbMaxChargesConcentrees = nbChargesTotal
                    End If
                End If
            Next
        End If
    End Function


    ''' <summary>
    ''' Détermine le nombre maxi de masses concentrees sur tout le portique pour les combinaisons sismiques
    ''' </summary>
    ''' <remarks></remarks>
    Private Function nbMaxMassesConcentrees() As Integer
        ' Counts concentrated ULS loads, which serve as concentrated masses, for seismic
        ' combinations only; TypeAnalyse and imperfections play no part here.
        Dim nbChargesTotal As Integer
        ' Returns 0 when there is no active seismic combination.
        nbMaxMassesConcentrees = 0

        'POUR les Combinaisons ELU
        For i = 0 To CombinaisonsELU.Count - 1
            ' A combination is kept only if it is active and its TypeCombSEISME differs from
            ' pasSEIME, the non-seismic value.
            If CombinaisonsELU(i).lActive = True AndAlso CombinaisonsELU(i).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then

                ' Reset per seismic combination so that the result is a per-combination maximum.
                nbChargesTotal = 0
                'LES POTEAUX
                For j = 0 To Poteaux.Count - 1
                    For k = 0 To Poteaux(j).ChargesConcentreesELU.Count - 1
                        ' As in the ULS branch of nbMaxChargesConcentrees, entries are matched on
                        ' the combination index with no lActive test.
                        If Poteaux(j).ChargesConcentreesELU(k).iCasDeCharges = i Then
                            nbChargesTotal = nbChargesTotal + 1
                        End If
                    Next
                Next
                'LES POUTRES
                For j = 0 To Poutres.Count - 1
                    For k = 0 To Poutres(j).ChargesConcentreesELU.Count - 1
                        If Poutres(j).ChargesConcentreesELU(k).iCasDeCharges = i Then
                            nbChargesTotal = nbChargesTotal + 1
                        End If
                    Next
                Next
                'LES PLANCHERS ET POTEAUX EN FAITAGE
                For j = 0 To Poteaux.Count - 2
                    ' Only the element kind recorded for the bay is examined.
                    If ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then
                        For k = 0 To PoutresPlancher(j).ChargesConcentreesELU.Count - 1
                            If PoutresPlancher(j).ChargesConcentreesELU(k).iCasDeCharges = i Then
                                nbChargesTotal = nbChargesTotal + 1
                            End If
                        Next
                    ElseIf ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then
                        For k = 0 To PoteauxFaitage(j).ChargesConcentreesELU.Count - 1
                            If PoteauxFaitage(j).ChargesConcentreesELU(k).iCasDeCharges = i Then
                                nbChargesTotal = nbChargesTotal + 1
                            End If
                        Next
                    End If
                Next
                'ACROTERES
                For k = 0 To AcrotereGauche.ChargesConcentreesELU.Count - 1
                    ' Both parapet lists are always read.
                    If AcrotereGauche.ChargesConcentreesELU(k).iCasDeCharges = i Then
                        nbChargesTotal = nbChargesTotal + 1
                    End If
                Next
                For k = 0 To AcrotereDroite.ChargesConcentreesELU.Count - 1
                    If AcrotereDroite.ChargesConcentreesELU(k).iCasDeCharges = i Then
                        nbChargesTotal = nbChargesTotal + 1
                    End If
                Next
                ' Largest count over the seismic combinations.
                If nbChargesTotal > nbMaxMassesConcentrees Then nbMaxMassesConcentrees = nbChargesTotal
            End If
        Next

    End Function

    ''' <summary>
    ''' Détermine le nombre maxi de masses reparties sur tout le portique pour tout les cas de charges et combinaisons
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function nbMaxMasseReparties() As Integer
        ' Distributed counterpart of nbMaxMassesConcentrees: counts active distributed ULS loads
        ' per seismic combination and keeps the maximum.
        Dim nbChargesTotal As Integer
        ' Returns 0 when no active seismic combination exists.
        nbMaxMasseReparties = 0

        'POUR la recherche de un ou plusieur EC8
        For i = 0 To CombinaisonsELU.Count - 1
            ' Same seismic filter as for concentrated masses.
            If CombinaisonsELU(i).lActive = True AndAlso CombinaisonsELU(i).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then
                nbChargesTotal = 0
                'LES POTEAUX
                For j = 0 To Poteaux.Count - 1
                    For k = 0 To Poteaux(j).ChargesRepartiesELU.Count - 1
                        ' Unlike the concentrated-mass count, each distributed entry must be
                        ' active to be counted.
                        If Poteaux(j).ChargesRepartiesELU(k).lActive = True Then
                            If Poteaux(j).ChargesRepartiesELU(k).iCasDeCharges = i Then
                                nbChargesTotal = nbChargesTotal + 1
                            End If
                        End If
                    Next
                Next
                'LES POUTRES
                For j = 0 To Poutres.Count - 1
                    For k = 0 To Poutres(j).ChargesRepartiesELU.Count - 1
                        If Poutres(j).ChargesRepartiesELU(k).lActive = True Then
                            If Poutres(j).ChargesRepartiesELU(k).iCasDeCharges = i Then
                                nbChargesTotal = nbChargesTotal + 1
                            End If
                        End If
                    Next
                Next
                'LES PLANCHERS ET POTEAUX EN FAITAGE
                For j = 0 To Poteaux.Count - 2
                    ' One element per bay, selected by ElementEnTravee.
                    If ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then
                        For k = 0 To PoutresPlancher(j).ChargesRepartiesELU.Count - 1
                            If PoutresPlancher(j).ChargesRepartiesELU(k).lActive = True Then
                                If PoutresPlancher(j).ChargesRepartiesELU(k).iCasDeCharges = i Then
                                    nbChargesTotal = nbChargesTotal + 1
                                End If
                            End If
                        Next
                    ElseIf ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then
                        For k = 0 To PoteauxFaitage(j).ChargesRepartiesELU.Count - 1
                            If PoteauxFaitage(j).ChargesRepartiesELU(k).lActive = True Then
                                If PoteauxFaitage(j).ChargesRepartiesELU(k).iCasDeCharges = i Then
                                    nbChargesTotal = nbChargesTotal + 1
                                End If
                            End If
                        Next
                    End If
                Next
                'ACROTERES
                For k = 0 To AcrotereGauche.ChargesRepartiesELU.Count - 1
                    ' Both parapets are always scanned.
                    If AcrotereGauche.ChargesRepartiesELU(k).lActive = True Then
                        If AcrotereGauche.ChargesRepartiesELU(k).iCasDeCharges = i Then
                            nbChargesTotal = nbChargesTotal + 1
                        End If
                    End If
                Next
                For k = 0 To AcrotereDroite.ChargesRepartiesELU.Count - 1
                    If AcrotereDroite.ChargesRepartiesELU(k).lActive = True Then
                        If AcrotereDroite.ChargesRepartiesELU(k).iCasDeCharges = i Then
                            nbChargesTotal = nbChargesTotal + 1
                        End If
                    End If
                Next
                ' Keeps the per-combination maximum.
                If nbChargesTotal > nbMaxMasseReparties Then nbMaxMasseReparties = nbChargesTotal
            End If
        Next
    End Function


#End Region

    ''' <summary>
    ''' Retourne le nombre de cas ou combinaisons a calculer en fonction du type d'analyse a realiser 
    ''' </summary>
    ''' <param name="TypeAnalyse">Analyse du 1er et 2nd ordre ?</param>
    ''' <param name="TypeResultat">Resultats a obtenir (favoriser le respect des normes qui impose les combinaisons classiques d'abord)</param>
    ''' <param name="TypeImperfection">Type d'imperfection a determiner</param>
    ''' <returns></returns>
    ''' <remarks>Note : en ELU,ELS,CasElementaire il ne peut y avoir qu'un premier ordre sauf pour l'ELU : on peut cumuler le 2nd ordre en feu 2</remarks>
    Private Function nbCombinaisonsEF(ByVal TypeResultat As Enu_TypeResultats, ByVal TypeAnalyse As Enu_TypeAnalyses, ByVal TypeImperfection As Enu_TypeImperfections) As Integer
        ' Dispatches to the counter that matches the requested results; only the ULS case depends
        ' on the analysis order.
        Select Case TypeResultat
            Case Enu_TypeResultats.CasElementaire
                Return nbCasChargesElementaires()
            Case Enu_TypeResultats.ELS
                Return nbCombinaisonsELS()
            Case Enu_TypeResultats.ELU
                ' First-order ULS uses the plain count of ULS combinations.
                If TypeAnalyse = Enu_TypeAnalyses.FirstOrder Then
                    'Nombre de combinaison ELU du 1er ordre
                    Return nbCombinaisonsELU()
                Else
                    ' Second-order ULS counts only the combinations to be computed for the given
                    ' imperfection type.
                    Return nbCombinaisonsELUACalculer(TypeImperfection)
                End If
            Case Else
                ' Any other result type shows a message box and returns -1, so callers that size
                ' arrays or loops from this value must check for it.
                MsgBox("Error : Function nbCombinaisonsEF", MsgBoxStyle.Critical, Nothing)
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' Détermine l'element et le n° de la travée auquel il appartient
    ''' </summary>
    ''' <param name="iElement">n° de l'element du portique a determiner</param>
    ''' <param name="ElementTMP">ByRef : element a reporter (poteau ou poutre comme defini dans le portique 2D sinon ""</param>
    ''' <param name="iTravee">Byref : n° de la travee correspondante de l'element s'il existe sinon -1</param>
    ''' <remarks></remarks>
    Public Sub DetermineElement(ByVal iElement As Integer, ByRef ElementTMP As Cls_Element, ByRef iTravee As Integer)
        ' Global numbering, with n = Poteaux.Count - 1 bays: 0..n are columns, n+1..3n are beams
        ' (two per bay), then nbPoteauxFaitage apex columns, then nbPoutresPlancher floor beams,
        ' then the left and right parapets.
        Dim iPoteauxTMP As Integer
        Dim ipoteauFaitageTMP As Integer
        Dim iPoutrePlancherTMP As Integer

        ElementTMP = New Cls_Element
        ' The bay stays -1 for the parapets, which belong to no bay.
        iTravee = -1

        ' iPoteauxTMP is the index of the last column, which equals the number of bays.
        iPoteauxTMP = Poteaux.Count - 1
        ' A column before the last one is assigned to the bay that starts at it, so column j gets
        ' bay j.
        If iElement < iPoteauxTMP Then
            'Element compris entre 1 et le nombre de poteaux
            iTravee = iElement
            ElementTMP = Poteaux(iTravee)
        ElseIf iElement = iPoteauxTMP Then
            ' The last column has no bay of its own and is given the last bay, n - 1.
            iTravee = iElement - 1
            ElementTMP = Poteaux(iTravee + 1)
        ElseIf iElement > iPoteauxTMP AndAlso iElement <= 3 * iPoteauxTMP Then
            'Element plus grand que le nb de poteaux, inferieur ou egal au nb de Poutres+2*nbtravees+nbpoteaux
            iTravee = CInt(Math.Floor((iElement - 1 - iPoteauxTMP) / 2))
            ' Beam k = iElement - n - 1 lies in bay k \ 2. Example with 3 columns (n = 2):
            ' elements 3 and 4 give Poutres(0) and Poutres(1) in bay 0, and elements 5 and 6 give
            ' Poutres(2) and Poutres(3) in bay 1.
            ElementTMP = Poutres(iElement - iPoteauxTMP - 1)
        ElseIf iElement > 3 * iPoteauxTMP AndAlso iElement <= 3 * iPoteauxTMP + nbPoteauxFaitage Then
            ' Apex columns are numbered in bay order, so the m-th bay marked PoteauFaitage holds
            ' apex column number m = iElement - 3n.
            ipoteauFaitageTMP = 0
            For i = 0 To iPoteauxTMP - 1
                If ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                    ipoteauFaitageTMP = ipoteauFaitageTMP + 1
                    ' Example: with apex columns in bays 0 and 2, element 3n + 2 stops at bay 2.
                    If ipoteauFaitageTMP = iElement - 3 * iPoteauxTMP Then
                        iTravee = i
                        Exit For
                    End If
                End If
            Next
            ' PoteauxFaitage is indexed by bay, not by apex-column rank.
            ElementTMP = PoteauxFaitage(iTravee)
        ElseIf iElement > 3 * iPoteauxTMP + nbPoteauxFaitage AndAlso iElement <= 3 * iPoteauxTMP + nbPoteauxFaitage + nbPoutresPlancher Then
            ' Floor beams use the same rank-to-bay walk, after the apex-column range.
            iPoutrePlancherTMP = 0
            For i = 0 To iPoteauxTMP - 1
                If ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                    iPoutrePlancherTMP = iPoutrePlancherTMP + 1
                    ' The rank is measured from the end of the apex-column range.
                    If iPoutrePlancherTMP = iElement - 3 * iPoteauxTMP - nbPoteauxFaitage Then
                        iTravee = i
                        Exit For
                    End If
                End If
            Next
            ' PoutresPlancher is also indexed by bay.
            ElementTMP = PoutresPlancher(iTravee)
        ElseIf iElement = 3 * iPoteauxTMP + nbPoteauxFaitage + nbPoutresPlancher + 1 Then
            ' The first number after the floor beams is the left parapet.
            ElementTMP = AcrotereGauche
        Else
            ' Every number beyond that falls through to the right parapet.
            ElementTMP = AcrotereDroite
        End If
    End Sub

    ''' <summary>
    ''' Retourne le nombre d'elements du portique (idem que le maubarres)
    ''' </summary>
    ''' <param name="MylAcrotere"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function nbElements(ByVal MylAcrotere As Boolean) As Integer
        ' CInt(True) is -1 in Visual Basic, so subtracting 2 * CInt(MylAcrotere) adds the two
        ' parapets. Example: 3 columns, 1 apex column, no floor beam and parapets give 3 + 4 + 1 +
        ' 0 + 2 = 10 elements, numbered 0..9, with the parapets at 8 and 9 as in DetermineElement.
        Return (Poteaux.Count + 2 * (Poteaux.Count - 1) + nbPoteauxFaitage + nbPoutresPlancher - 2 * CInt(MylAcrotere))
    End Function

    ''' <summary>
    ''' Retourne la liste des noms des elements selon la langue choisie
    ''' </summary>
    ''' <param name="Langue">Langue en cours</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ListElementName(Langue As String) As Generic.List(Of String)
        ' English labels act as defaults when the language file lacks a key.
        Dim PoteauxTXT As String = "Column"
        Dim PoutresTXT As String = "Beam"
        Dim PoteauxFaitageTXT As String = "Intermediate column"
        Dim PoteauxPlancherTXT As String = "Floor beam"
        Dim AcroTXT As String = "Parapet"

        'Translation
        Dim tmpFileName As String = Mod_Outils.GetFileLNGNameConfig(Langue)
        ' Reads the "#CLSPORTIQUE" block of the language configuration file into a key/label
        ' dictionary.
        Dim tmpLineFile As New cls_LinesOfFile(tmpFileName, "#CLSPORTIQUE")
        Dim tmpDico As New Generic.Dictionary(Of String, String)
        tmpLineFile.CreationBloc(tmpDico)
        ' The keys are read one after another. A missing key throws, the exception is swallowed,
        ' and labels read before it keep their translation while the rest stay in English.
        Try
            PoteauxTXT = tmpDico("COLUMN")
            PoutresTXT = tmpDico("BEAM")
            PoteauxFaitageTXT = tmpDico("APEXCOLUMN")
            PoteauxPlancherTXT = tmpDico("FLOORBEAM")
            AcroTXT = tmpDico("PARAPET")
        Catch ex As Exception

        Finally
            ' The dictionary is emptied whether or not every key was found.
            tmpDico.Clear()
        End Try
        'Fin Translation

        Dim liste As New Generic.List(Of String)
        liste.Clear()

        ' Names are added in the same order as the global element numbering, so list index i names
        ' element i.
        For i As Integer = 0 To Poteaux.Count - 1
            liste.Add(PoteauxTXT & " " & CStr(i + 1))
        Next
        For i As Integer = 0 To Poteaux.Count - 2
            ' Beams are numbered per frame, two per bay. Example: bay 1 yields beams 3 and 4.
            liste.Add(PoutresTXT & " " & CStr(2 * i + 1))
            liste.Add(PoutresTXT & " " & CStr(2 * i + 2))
        Next
        Dim nbPoteauxFaitageTMP As Integer = 0
        For i As Integer = 0 To Poteaux.Count - 2
            ' Apex columns are numbered by rank over the bays that hold one, matching
            ' DetermineElement.
            If ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                nbPoteauxFaitageTMP += 1
                liste.Add(PoteauxFaitageTXT & " " & CStr(nbPoteauxFaitageTMP))
            End If
        Next
        Dim nbPoutrePlancherTMP As Integer = 0
        For i = 0 To Poteaux.Count - 2
            ' Floor beams follow the apex columns and are numbered by rank in the same way.
            If ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                nbPoutrePlancherTMP += 1
                liste.Add(PoteauxPlancherTXT & " " & CStr(nbPoutrePlancherTMP))
            End If
        Next
        ' Parapet names depend on Mybatiment.lAcrotere, not on a parameter, so the list length
        ' equals nbElements(Mybatiment.lAcrotere).
        If Mybatiment.lAcrotere Then
            liste.Add(AcroTXT & " 1")
            liste.Add(AcroTXT & " 2")
        End If

        Return liste
    End Function


    ''' <summary>
    ''' Initialise les elements selectionnes du portique (element devant etre de la meme nature) = toutes les poutres, toutes les travees ...
    ''' pour la suppression ou la coupe d'element par exemple
    ''' </summary>
    ''' <param name="iSelectedElement">Element selectionne par l'utilisateur</param>
    ''' <param name="MylAcrotere"></param>
    ''' <param name="lElementsExist"></param>
    ''' <remarks></remarks>
    Public Sub InitialiseElementsSectionnes(ByVal iSelectedElement As Integer, ByVal MylAcrotere As Boolean, ByRef lElementsExist As Boolean)
        Dim iPoteaux As Integer
        ' One flag pair per element, sized with the same count and numbering used by
        ' DetermineElement.
        ReDim ElementsSelectionnes(nbElements(MylAcrotere) - 1)
        For i As Integer = 0 To nbElements(MylAcrotere) - 1
            ' Every element starts selected but not of the same type as the selection; the
            ' branches below then mark the matching group.
            ElementsSelectionnes(i).lSameType = False
            ElementsSelectionnes(i).lSelected = True
        Next
        ' Stays True unless the apex-column or floor-beam branch finds no other element of that
        ' kind.
        lElementsExist = True

        ' iPoteaux is the index of the last column, equal to the number of bays.
        iPoteaux = Poteaux.Count - 1
        ' The two end columns are paired with each other: selecting the left foot column marks the
        ' right one, and selecting the right marks the left.
        If iSelectedElement = 0 Then
            'Poteau en pied gauche
            ElementsSelectionnes(iPoteaux).lSameType = True
        ElseIf iSelectedElement = iPoteaux Then
            'Poteau en pied droit
            ElementsSelectionnes(0).lSameType = True
        ElseIf iSelectedElement < iPoteaux AndAlso iSelectedElement > 0 Then
            'Poteau en corps central
            For i = 1 To iPoteaux - 1
                ' Intermediate columns 1..n-1 form one group; the selected element itself is never
                ' marked.
                If i <> iSelectedElement Then
                    ElementsSelectionnes(i).lSameType = True
                End If
            Next
        ElseIf iSelectedElement < 3 * iPoteaux + 1 Then
            'Poutres Premieres et secondes
            For i = iPoteaux + 1 To 3 * iPoteaux
                ' All beams n+1..3n form a single group, regardless of bay or of first or second
                ' beam.
                If i <> iSelectedElement Then
                    ElementsSelectionnes(i).lSameType = True
                End If
            Next
        ElseIf iSelectedElement < 3 * iPoteaux + nbPoteauxFaitage + 1 Then
            'Poteaux en faitage
            For i = 3 * iPoteaux + 1 To 3 * iPoteaux + nbPoteauxFaitage
                If i <> iSelectedElement Then
                    ElementsSelectionnes(i).lSameType = True
                End If
            Next
            ' Another apex column exists only when there are at least two. Example: with one apex
            ' column, lElementsExist becomes False.
            lElementsExist = nbPoteauxFaitage > 1
        ElseIf iSelectedElement < 3 * iPoteaux + nbPoteauxFaitage + nbPoutresPlancher + 1 Then
            'Poutres Planchers
            For i = 3 * iPoteaux + nbPoteauxFaitage + 1 To 3 * iPoteaux + nbPoteauxFaitage + nbPoutresPlancher
                If i <> iSelectedElement Then
                    ElementsSelectionnes(i).lSameType = True
                End If
            Next
            ' Same rule for floor beams: a single one leaves no other element of its kind.
            lElementsExist = nbPoutresPlancher > 1
        Else
            'Acroteres
            For i = 3 * iPoteaux + nbPoteauxFaitage + nbPoutresPlancher + 1 To 3 * iPoteaux + nbPoteauxFaitage + nbPoutresPlancher + 2
                ' The last two numbers are the parapets; the one not selected is marked as the
                ' same type.
                If i <> iSelectedElement Then
                    ElementsSelectionnes(i).lSameType = True
                End If
            Next
        End If
    End Sub

#End Region

End Class
