Imports Cticm_Analys2D_PTP.Analys2D
Imports Cticm_Modal2D_NET
Imports Cticm_LTBN_PTP

Imports Cticm_Modal2D_NET.ClasseModal2D

Partial Public Class Cls_Batiment
    Private Enum enu_Building
        FE
        Results
        Parameters
        PortalFrame
    End Enum
    ''' <summary>
    ''' structure décrivant les caractéristiques d'un panneau:
    ''' - yPanG et yPanD: (m) ordonnées des bords gauche et droit du panneau dans le plan du bâtiment
    ''' - zPanG et zPanD: (m) hauteurs des bords gauche et droit du panneau dans le plan du bâtiment
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure struc_Panneau
        Dim yPanG As Double
        Dim yPanD As Double
        Dim zPanG As Double
        Dim zPanD As Double
    End Structure

#Region "Methodes"
#Region "Vent"
    ''' <summary>
    ''' Angle du vent (degrés) associé à une orientation du vent
    ''' </summary>
    ''' <param name="OrientationVent">Orientation du vent</param>
    ''' <returns>Angle du vent (degrés)</returns>
    ''' <remarks></remarks>
    Private Function AngleVent(ByVal OrientationVent As Enu_OrientationVent) As Integer
        ' Any value other than PignonA, PignonX and Longpan1 maps to 90°, including values that
        ' are not named in the enum.
        Select Case OrientationVent
            Case Enu_OrientationVent.PignonA
                Return 0
            Case Enu_OrientationVent.PignonX
                Return 180
            Case Enu_OrientationVent.Longpan1
                Return 270
            Case Else
                Return 90
        End Select
    End Function

    ''' <summary>
    ''' Initialisation des cas de charges vent d'un portique
    ''' </summary>
    ''' <param name="IndPortique">Indice du portique</param>
    ''' <remarks>Comprend le calcul des charges de vent dans chaque cas de charges vent</remarks>
    Public Sub Initialise_CasChargesVent(ByVal IndPortique As Integer)
        Dim PortiqueLocal As Cls_Portique  'Objet portique local
        Dim DimPara As Double  'Dimension sur vent (parallèle) du bâtiment calculée
        Dim DimPerp As Double  'Dimension perpendiculaire
        Dim bDimPerpAuVent As Boolean  'Drapeau indiquant si la dimension perpendiculaire a été calculée pour ce vent
        Dim ListeCOMPLong As List(Of Cls_ChargesReparties)()
        Dim ListeCOMPCrois As List(Of Cls_ChargesReparties)()
        Dim ListeCOMP As List(Of Cls_ChargesReparties)()
        Dim hbat As Double  'Hauteur maximale du bâtiment
        Dim b As Double  'Largeur du bâtiment (m)  (perpendiculaire à la façade sous le vent), dépend de la direction du vent
        Dim InitListeCOMP As Boolean
        Dim slLongNombreConfigLocale As Integer
        Dim slCroisNombreConfigLocale As Integer
        Dim cpe As String
        Dim PanneauxToiture As List(Of struc_ZoneToitureVent)
        Dim CoefPressionInterieure As List(Of Double)
        Dim NouvelleCombinaison As Boolean
        Dim Combinaison As String
        Dim NumeroCombinaison As Integer
        Dim OrientationVent As Enu_OrientationVent
        Dim s As Integer, iCas As Integer
        Dim slLong As Integer, slCrois As Integer
        Dim bPortiquePignon As Boolean

        'Récupération de l'instance du portique
        PortiqueLocal = Portiques.Item(IndPortique)
        'Liste des panneaux en toiture, au vent et sous le vent
        PanneauxToiture = New List(Of struc_ZoneToitureVent)
        'Calcul de la hauteur de référence du bâtiment
        hbat = Mod_CalculVent.VentHauteurMax(Me)
        'Initialisation du tableau des coefficients de pression intérieure
        CoefPressionInterieure = New List(Of Double)
        'Mémorisation du nombre de cas de charges avant calcul vent
        NumeroCombinaison = PortiqueLocal.CasCharges.Count()
        'Initialisation des listes des composantes de charges de vent
        ListeCOMPLong = Nothing
        ListeCOMPCrois = Nothing
        ListeCOMP = Nothing
        'Initialisation des cas de charges vent
        bPortiquePignon = Me.Parameters.Standard = enu_Reglements.EurocodeANFrance
        ' OrientationVent is stepped as an integer from PignonA until it exceeds 3, so each enum
        ' value up to 3 gets its own set of cases.
        OrientationVent = Enu_OrientationVent.PignonA
        Do
            'Calcul des dimensions sous les différents vents
            DimPara = Mod_CalculVent.DimensionBatParalleleVent(Me, AngleVent(OrientationVent))
            DimPerp = Mod_CalculVent.DimensionBatPerpendiculaireVent(Me, AngleVent(OrientationVent))
            ' b is capped at twice the reference height. With DimPerp = 40 m and hbat = 12 m, b =
            ' 24 m; with DimPerp = 20 m it stays 20 m.
            b = Math.Min(DimPerp, 2 * hbat)
            'Calcul du coefficient de pression intérieure associé
            Mod_CalculVent.CoefficientPressionInterieure(Me, AngleVent(OrientationVent), hbat, DimPara, CoefPressionInterieure)
            'Initialisation des panneaux de toiture
            Mod_CalculVent.InitialiseZonesVentToiture(Me, AngleVent(OrientationVent), b, InitListeCOMP, PanneauxToiture)
            'Calcul du nombre de configurations possibles de Cpe transversalement et longitudinalement
            Mod_CalculVent.NombreConfigurationsCPeToiture(PanneauxToiture, slLongNombreConfigLocale, slCroisNombreConfigLocale)
            'Définition des configurations possibles suivant les valeurs de Cpi
            For s = 0 To CoefPressionInterieure.Count - 1
                ' Joining the enum with & writes its numeric value, not its name, at the start of
                ' the description.
                Combinaison = OrientationVent & ", Cpi=" & GetStringWithUnit(CoefPressionInterieure(s), enu_TypeVariable.SansDimension, False)
                ' The number of longitudinal (FGH) and cross (IJ) Cpe configurations sets how many
                ' cases are added for each Cpi. 2×2 gives four cases, 2×1 or 1×2 give two, and 1×1
                ' gives one. Any other count adds no case for this Cpi. For example, two Cpi
                ' values with 2×2 configurations give eight wind cases for this direction.
                Select Case slLongNombreConfigLocale
                    Case "2"
                        Select Case slCroisNombreConfigLocale
                            ' The case is added before CalculVentPortique runs because the
                            ' calculation receives Count - 1, the index of the case just added;
                            ' swapping the two steps would write the loads into the previous case.
                            ' Count + 1 - NumeroCombinaison numbers wind cases from W1 whatever
                            ' was already in the list. With 5 existing cases the first wind case
                            ' is W1 (5 + 1 - 5) and the next is W2. Of the two configuration
                            ' arguments, the first goes with the FGH sign in the description and
                            ' the second with the IJ sign.
                            Case "2"
                                'Cpe FGH<=0, Cpe IJ<=0
                                PortiqueLocal.CasCharges.Add( _
                                    New Cls_CasDeCharges(Enu_TypeCasCharges.Vent, _
                                                         "W" & CStr(PortiqueLocal.CasCharges.Count() + 1 - NumeroCombinaison), _
                                                         Combinaison & ", Cpe(FGH)<=0, Cpe(IJ)<=0", _
                                                         Parameters.WindPsi0, _
                                                         Parameters.WindPsi1, _
                                                         Parameters.WindPsi2, _
                                                         Parameters.Windphi))
                                'Calcul des charges de vent
                                Mod_CalculVent.CalculVentPortique(Me, _
                                    IndPortique, _
                                    AngleVent(OrientationVent), _
                                    VentN, _
                                    bPortiquePignon, _
                                    CoefPressionInterieure(s), _
                                    Enu_ConfigurationCPe.Mini, _
                                    Enu_ConfigurationCPe.Mini, _
                                    PortiqueLocal.CasCharges.Count() - 1)
                                'Cpe FGH<=0, Cpe IJ>=0
                                PortiqueLocal.CasCharges.Add( _
                                    New Cls_CasDeCharges(Enu_TypeCasCharges.Vent, _
                                                         "W" & CStr(PortiqueLocal.CasCharges.Count() + 1 - NumeroCombinaison), _
                                                         Combinaison & ", Cpe(FGH)<=0, Cpe(IJ)>=0", _
                                                         Parameters.WindPsi0, _
                                                         Parameters.WindPsi1, _
                                                         Parameters.WindPsi2, _
                                                         Parameters.Windphi))
                                'Calcul des charges de vent
                                Mod_CalculVent.CalculVentPortique(Me, _
                                    IndPortique, _
                                    AngleVent(OrientationVent), _
                                    VentN, _
                                    bPortiquePignon, _
                                    CoefPressionInterieure(s), _
                                    Enu_ConfigurationCPe.Mini, _
                                    Enu_ConfigurationCPe.Maxi, _
                                    PortiqueLocal.CasCharges.Count() - 1)
                                'Cpe FGH>=0, Cpe IJ<=0
                                PortiqueLocal.CasCharges.Add( _
                                   New Cls_CasDeCharges(Enu_TypeCasCharges.Vent, _
                                                        "W" & CStr(PortiqueLocal.CasCharges.Count() + 1 - NumeroCombinaison), _
                                                        Combinaison & ", Cpe(FGH)>=0, Cpe(IJ)<=0", _
                                                        Parameters.WindPsi0, _
                                                        Parameters.WindPsi1, _
                                                        Parameters.WindPsi2, _
                                                        Parameters.Windphi))
                                'Calcul des charges de vent
                                Mod_CalculVent.CalculVentPortique(Me, _
                                    IndPortique, _
                                    AngleVent(OrientationVent), _
                                    VentN, _
                                    bPortiquePignon, _
                                    CoefPressionInterieure(s), _
                                    Enu_ConfigurationCPe.Maxi, _
                                    Enu_ConfigurationCPe.Mini, _
                                    PortiqueLocal.CasCharges.Count() - 1)
                                'Cpe FGH>=0, Cpe IJ>=0
                                PortiqueLocal.CasCharges.Add( _
                                    New Cls_CasDeCharges(Enu_TypeCasCharges.Vent, _
                                                         "W" & CStr(PortiqueLocal.CasCharges.Count() + 1 - NumeroCombinaison), _
                                                         Combinaison & ", Cpe(FGH)>=0, Cpe(IJ)>=0", _
                                                         Parameters.WindPsi0, _
                                                         Parameters.WindPsi1, _
                                                         Parameters.WindPsi2, _
                                                         Parameters.Windphi))
                                'Calcul des charges de vent
                                Mod_CalculVent.CalculVentPortique(Me, _
                                    IndPortique, _
                                    AngleVent(OrientationVent), _
                                    VentN, _
                                    bPortiquePignon, _
                                    CoefPressionInterieure(s), _
                                    Enu_ConfigurationCPe.Maxi, _
                                    Enu_ConfigurationCPe.Maxi, _
                                    PortiqueLocal.CasCharges.Count() - 1)
                            ' There is a single cross (IJ) configuration, so the IJ argument stays
                            ' Mini and only the FGH sign varies.
                            Case "1"
                                'Cpe FGH<=0, Cpe IJ
                                PortiqueLocal.CasCharges.Add( _
                                    New Cls_CasDeCharges(Enu_TypeCasCharges.Vent, _
                                                         "W" & CStr(PortiqueLocal.CasCharges.Count() + 1 - NumeroCombinaison), _
                                                         Combinaison & ", Cpe(FGH)<=0, Cpe(IJ)", _
                                                         Parameters.WindPsi0, _
                                                         Parameters.WindPsi1, _
                                                         Parameters.WindPsi2, _
                                                         Parameters.Windphi))
                                'Calcul des charges de vent
                                Mod_CalculVent.CalculVentPortique(Me, _
                                    IndPortique, _
                                    AngleVent(OrientationVent), _
                                    VentN, _
                                    bPortiquePignon, _
                                    CoefPressionInterieure(s), _
                                    Enu_ConfigurationCPe.Mini, _
                                    Enu_ConfigurationCPe.Mini, _
                                    PortiqueLocal.CasCharges.Count() - 1)
                                'Cpe FGH>=0, Cpe IJ
                                PortiqueLocal.CasCharges.Add( _
                                    New Cls_CasDeCharges(Enu_TypeCasCharges.Vent, _
                                                         "W" & CStr(PortiqueLocal.CasCharges.Count() + 1 - NumeroCombinaison), _
                                                         Combinaison & ", Cpe(FGH)>=0, Cpe(IJ)", _
                                                         Parameters.WindPsi0, _
                                                         Parameters.WindPsi1, _
                                                         Parameters.WindPsi2, _
                                                         Parameters.Windphi))
                                'Calcul des charges de vent
                                Mod_CalculVent.CalculVentPortique(Me, _
                                    IndPortique, _
                                    AngleVent(OrientationVent), _
                                    VentN, _
                                    bPortiquePignon, _
                                    CoefPressionInterieure(s), _
                                    Enu_ConfigurationCPe.Maxi, _
                                    Enu_ConfigurationCPe.Mini, _
                                    PortiqueLocal.CasCharges.Count() - 1)
                        End Select
                    ' There is a single longitudinal (FGH) configuration, so the FGH argument
                    ' stays Mini and only the IJ sign varies.
                    Case "1"
                        Select Case slCroisNombreConfigLocale
                            Case "2"
                                'Cpe FGH, Cpe IJ<=0
                                PortiqueLocal.CasCharges.Add( _
                                    New Cls_CasDeCharges(Enu_TypeCasCharges.Vent, _
                                                         "W" & CStr(PortiqueLocal.CasCharges.Count() + 1 - NumeroCombinaison), _
                                                         Combinaison & ", Cpe(FGH), Cpe(IJ)<=0", _
                                                         Parameters.WindPsi0, _
                                                         Parameters.WindPsi1, _
                                                         Parameters.WindPsi2, _
                                                         Parameters.Windphi))
                                'Calcul des charges de vent
                                Mod_CalculVent.CalculVentPortique(Me, _
                                    IndPortique, _
                                    AngleVent(OrientationVent), _
                                    VentN, _
                                    bPortiquePignon, _
                                    CoefPressionInterieure(s), _
                                    Enu_ConfigurationCPe.Mini, _
                                    Enu_ConfigurationCPe.Mini, _
                                    PortiqueLocal.CasCharges.Count() - 1)
                                'Cpe FGH, Cpe IJ>=0
                                PortiqueLocal.CasCharges.Add( _
                                    New Cls_CasDeCharges(Enu_TypeCasCharges.Vent, _
                                                        "W" & CStr(PortiqueLocal.CasCharges.Count() + 1 - NumeroCombinaison), _
                                                        Combinaison & ", Cpe(FGH), Cpe(IJ)>=0", _
                                                        Parameters.WindPsi0, _
                                                        Parameters.WindPsi1, _
                                                        Parameters.WindPsi2, _
                                                        Parameters.Windphi))
                                'Calcul des charges de vent
                                Mod_CalculVent.CalculVentPortique(Me, _
                                    IndPortique, _
                                    AngleVent(OrientationVent), _
                                    VentN, _
                                    bPortiquePignon, _
                                    CoefPressionInterieure(s), _
                                    Enu_ConfigurationCPe.Mini, _
                                    Enu_ConfigurationCPe.Maxi, _
                                    PortiqueLocal.CasCharges.Count() - 1)
                            ' There is a single configuration in both directions: one case per
                            ' Cpi, with Mini for both zones.
                            Case "1"
                                'Cpe FGH, Cpe IJ
                                PortiqueLocal.CasCharges.Add( _
                                    New Cls_CasDeCharges(Enu_TypeCasCharges.Vent, _
                                                         "W" & CStr(PortiqueLocal.CasCharges.Count() + 1 - NumeroCombinaison), _
                                                         Combinaison & ", Cpe(FGH), Cpe(IJ)", _
                                                         Parameters.WindPsi0, _
                                                         Parameters.WindPsi1, _
                                                         Parameters.WindPsi2, _
                                                         Parameters.Windphi))
                                'Calcul des charges de vent
                                Mod_CalculVent.CalculVentPortique(Me, _
                                    IndPortique, _
                                    AngleVent(OrientationVent), _
                                    VentN, _
                                    bPortiquePignon, _
                                    CoefPressionInterieure(s), _
                                    Enu_ConfigurationCPe.Mini, _
                                    Enu_ConfigurationCPe.Mini, _
                                    PortiqueLocal.CasCharges.Count() - 1)
                        End Select
                End Select
            Next
            'Direction suivante
            OrientationVent += 1
        Loop While OrientationVent <= 3
        'Définition des cas incompatibles dans le cas du vent
        For s = 0 To PortiqueLocal.CasCharges.Count() - 1
            If PortiqueLocal.CasCharges(s).Type <> Enu_TypeCasCharges.Vent Then
                For slCrois = 0 To PortiqueLocal.CasCharges.Count() - 1
                    If PortiqueLocal.CasCharges(slCrois).Type = Enu_TypeCasCharges.Vent Then
                        'le cas de charges "s" est compatible avec tous les cas de type "vent"
                        PortiqueLocal.CasCharges(s).CompatibleCases.Add(True)
                    End If
                Next
            Else
                For slCrois = 0 To PortiqueLocal.CasCharges.Count() - 1
                    PortiqueLocal.CasCharges(s).CompatibleCases.Add(CBool(If(((PortiqueLocal.CasCharges(slCrois).Type = Enu_TypeCasCharges.Vent) AndAlso (s <> slCrois)), 0, 1)))
                Next
            End If
        Next

        'Libération de la mémoire vive
        PortiqueLocal = Nothing
    End Sub
#End Region
#Region "Neige"
    Public Function CoefSnowPsi0() As Double
        'Coeff Psi0
        If Neige.Altitude <= 1000 Then
        Else
        End If
    End Function
    ''' <summary>
    ''' Initialisation des cas de charges neige normale d'un portique
    ''' </summary>
    ''' <param name="iPortique">Indice du portique</param>
    ''' <remarks>Comprend le calcul des charges de neige normale dans chaque cas de charges neige</remarks>
    Public Sub Initialise_CasChargesNeige(ByVal iPortique As Integer)

        Dim i As Integer, j As Integer

        'Pour chaque cas d'altitude, on ajoute un cas de charges par coefficient de forme Mi
        For i = 0 To NombreCasNeigeAvecAccumulation(True)
            'Deux conditions: 
            '- inférieur à 1000 m
            '- supérieur à 1000 m
            If Neige.Altitude <= 1000.0 Then
                ' The loop bound is inclusive, so a count of 2 from
                ' NombreCasNeigeAvecAccumulation gives three cases, S1 to S3. An altitude of
                ' exactly 1000 m still uses the _inf1000 coefficients.
                Portiques(iPortique).CasCharges.Add( _
                                    New Cls_CasDeCharges(Enu_TypeCasCharges.Neige, _
                                                         "S" & CStr(i + 1), _
                                                         String.Empty, _
                                                         Parameters.SnowPsi0_inf1000, _
                                                         Parameters.SnowPsi1_inf1000, _
                                                         Parameters.SnowPsi2_inf1000, _
                                                         Parameters.Snowphi_inf1000))

            Else
                ' Above 1000 m the _sup1000 coefficients apply. Notation restarts at S1 on each
                ' call, whatever cases are already in the list.
                Portiques(iPortique).CasCharges.Add( _
                                      New Cls_CasDeCharges(Enu_TypeCasCharges.Neige, _
                                                           "S" & CStr(i + 1), _
                                                           String.Empty, _
                                                           Parameters.SnowPsi0_sup1000, _
                                                           Parameters.SnowPsi1_sup1000, _
                                                           Parameters.SnowPsi2_sup1000, _
                                                           Parameters.Snowphi_sup1000))
            End If

            'Calcul des charges de neige
            Mod_CalculNeige.CalculNeigePortique(Me, _
                                                 iPortique, _
                                                 True, _
                                                 i, _
                                                 Portiques(iPortique).CasCharges.Count() - 1)
        Next
        ' Snow compatibility. A case of another type gets one entry per normal snow case. That
        ' entry is False if the case is itself accidental snow and True otherwise. A normal snow
        ' case gets a full row: False against every other snow or accidental snow case, True
        ' against itself and the other types.
        For i = 0 To Portiques(iPortique).CasCharges.Count() - 1
            If Portiques(iPortique).CasCharges(i).Type <> Enu_TypeCasCharges.Neige Then
                For j = 0 To Portiques(iPortique).CasCharges.Count() - 1
                    If Portiques(iPortique).CasCharges(j).Type = Enu_TypeCasCharges.Neige Then
                        'Le cas de charges est incompatible avec le cas de charges neige 
                        's'il s'agit d'un cas de chargement neige accidentelle
                        Portiques(iPortique).CasCharges(i).CompatibleCases.Add(Not _
                            (Portiques(iPortique).CasCharges(i).Type = Enu_TypeCasCharges.NeigeAccidentelle))
                    End If
                Next
            Else
                For j = 0 To Portiques(iPortique).CasCharges.Count() - 1
                    Portiques(iPortique).CasCharges(i).CompatibleCases.Add(CBool(If((Portiques(iPortique).CasCharges(j).Type = Enu_TypeCasCharges.NeigeAccidentelle _
                                                                                      OrElse Portiques(iPortique).CasCharges(j).Type = Enu_TypeCasCharges.Neige _
                                                                                      ) AndAlso i <> j, 0, 1)))
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Initialisation des cas de charges neige accidentelle d'un portique
    ''' </summary>
    ''' <param name="iPortique">Indice du portique</param>
    ''' <remarks>Comprend le calcul des charges de neige accidentelle dans chaque cas de charges neige</remarks>
    Public Sub Initialise_CasChargesNeigeExceptionnelle(ByVal iPortique As Integer)
        ' Unless the standard is Eurocode, only i = 0 creates a case, giving a single S1(Ad).
        ' Under Eurocode every i from 0 up to the inclusive bound gives a case S(i+1)(Ad).
        ' Accidental cases always take 1.0 for all psi and phi.
        Dim i As Integer, j As Integer

        'Si pas de prise en compte d'accumulation ni de chutte de neige exceptionnelle, on sort
        If Neige.PriseEnCompteChutteExceptionnelle = False AndAlso _
            Neige.PriseEnCompteAccumulationExceptionnelle = False Then
            ' Neither exceptional snowfall nor exceptional drift is considered. No accidental case
            ' is added and no compatibility entries are appended.
            Exit Sub
        End If

        'Pour chaque cas, on ajoute un cas de charges par coefficient de forme Mi
        For i = 0 To NombreCasNeigeAvecAccumulation(False)
            'Cas accidentels de la neige
            'Si 1er cas de neige accidentelle ou si Eurocode
            If i = 0 OrElse Parameters.Standard = enu_Reglements.Eurocode Then
                'Cas d'une éventuelle accumulation de la neige ou d'une chute de neige exceptionnelle
                Portiques(iPortique).CasCharges.Add( _
                                New Cls_CasDeCharges(Enu_TypeCasCharges.NeigeAccidentelle, _
                                                     "S" & CStr(i + 1) & "(Ad)", _
                                                     String.Empty, _
                                                     1.0, _
                                                     1.0, _
                                                     1.0, _
                                                     1.0))
                'Calcul des charges de neige
                Mod_CalculNeige.CalculNeigePortique(Me, _
                                        iPortique, _
                                        False, _
                                        i, _
                                        Portiques(iPortique).CasCharges.Count() - 1)
            End If
        Next
        ' Accidental snow compatibility. Any other case gets one entry per accidental case: False
        ' for normal snow, True for everything else. An accidental case gets a full row: False
        ' against every other snow or accidental snow case, True against itself and the other
        ' types.
        For i = 0 To Portiques(iPortique).CasCharges.Count() - 1
            If Portiques(iPortique).CasCharges(i).Type <> Enu_TypeCasCharges.NeigeAccidentelle Then
                For j = 0 To Portiques(iPortique).CasCharges.Count() - 1
                    If Portiques(iPortique).CasCharges(j).Type = Enu_TypeCasCharges.NeigeAccidentelle Then
                        'Le cas de charges neige est incompatible avec le cas de charges neige accidentelle
                        Portiques(iPortique).CasCharges(i).CompatibleCases.Add(Not _
                        (Portiques(iPortique).CasCharges(i).Type = Enu_TypeCasCharges.Neige))
                    End If
                Next
            Else
                For j = 0 To Portiques(iPortique).CasCharges.Count() - 1
                    Portiques(iPortique).CasCharges(i).CompatibleCases.Add(CBool(If((Portiques(iPortique).CasCharges(j).Type = Enu_TypeCasCharges.Neige _
                                                                                    OrElse Portiques(iPortique).CasCharges(j).Type = Enu_TypeCasCharges.NeigeAccidentelle _
                                                                                    ) AndAlso i <> j, 0, 1)))
                Next
            End If
        Next
    End Sub
#End Region


    ''' <summary>
    ''' Adds one seismic case named "AEd" followed by nbCasSeisme and "+", with psi and phi of 1.0.
    ''' </summary>
    Public Sub Ajouter_CasChargesSeisme(ByVal iPortique As Integer, ByVal nbCasSeisme As Integer)
        Dim i As Integer, j As Integer, l As Integer

        'Cas accidentels du séisme
        Portiques(iPortique).CasCharges.Add( _
                        New Cls_CasDeCharges(Enu_TypeCasCharges.Seisme, _
                                             "AEd" & nbCasSeisme & "+", _
                                             String.Empty, _
                                             1.0, _
                                             1.0, _
                                             1.0, _
                                             1.0))
        ' Every non-seismic case gets one True per seismic case in the list. Each seismic case
        ' gets a full row that is False against the other seismic cases. The walk covers the whole
        ' list, not only the case just added, so every call appends entries again to every case.
        For i = 0 To Portiques(iPortique).CasCharges.Count() - 1
            If Portiques(iPortique).CasCharges(i).Type <> Enu_TypeCasCharges.Seisme Then
                For j = 0 To Portiques(iPortique).CasCharges.Count() - 1
                    If Portiques(iPortique).CasCharges(j).Type = Enu_TypeCasCharges.Seisme Then
                        'Le cas de charges est compatible avec le cas de charges séisme
                        Portiques(iPortique).CasCharges(i).CompatibleCases.Add(True)
                    End If
                Next
            Else
                For l = 0 To Portiques(iPortique).CasCharges.Count() - 1
                    Portiques(iPortique).CasCharges(i).CompatibleCases.Add(CBool(If((Portiques(iPortique).CasCharges(l).Type = Enu_TypeCasCharges.Seisme) _
                                                                              AndAlso i <> l, 0, 1)))
                Next
            End If
        Next

    End Sub


    ''' <summary>
    ''' Adds the single "AEd" case only when lEarthquakeCalculation is set. Otherwise the case list
    ''' and every compatibility list are left as they are.
    ''' </summary>
    Public Sub Initialise_CasChargesSeisme(ByVal iPortique As Integer)
        Dim i As Integer, j As Integer, l As Integer

        If Seisme.lEarthquakeCalculation = True Then
            'Cas accidentels du séisme
            Portiques(iPortique).CasCharges.Add( _
                            New Cls_CasDeCharges(Enu_TypeCasCharges.Seisme, _
                                                 "AEd", _
                                                 String.Empty, _
                                                 1.0, _
                                                 1.0, _
                                                 1.0, _
                                                 1.0))
            ' Uses the same compatibility rule as Ajouter_CasChargesSeisme: True for non-seismic
            ' cases, False between distinct seismic cases.
            For i = 0 To Portiques(iPortique).CasCharges.Count() - 1
                If Portiques(iPortique).CasCharges(i).Type <> Enu_TypeCasCharges.Seisme Then
                    For j = 0 To Portiques(iPortique).CasCharges.Count() - 1
                        If Portiques(iPortique).CasCharges(j).Type = Enu_TypeCasCharges.Seisme Then
                            'Le cas de charges est compatible avec le cas de charges séisme
                            Portiques(iPortique).CasCharges(i).CompatibleCases.Add(True)
                        End If
                    Next
                Else
                    For l = 0 To Portiques(iPortique).CasCharges.Count() - 1
                        Portiques(iPortique).CasCharges(i).CompatibleCases.Add(CBool(If((Portiques(iPortique).CasCharges(l).Type = Enu_TypeCasCharges.Seisme) _
                                                                                  AndAlso i <> l, 0, 1)))
                    Next
                End If
            Next
        End If
    End Sub


#End Region
End Class
''' <summary>
''' Load case of a frame, holding its type, notation, combination factors and one compatibility flag
''' per entry appended by the Initialise methods of Cls_Batiment.
''' </summary>
Public Class Cls_CasDeCharges
    Public Type As Enu_TypeCasCharges
    Public Notation As String
    Public Description As String
    Public Psi0 As Double = 1.0#  'Coefficient psi0  (ELU, ELS)
    Public Psi1 As Double = 1.0#  'Coefficient psi1  (ELU, ELS)
    Public Psi2 As Double = 1.0#  'Coefficient psi2  (ELU, ELS)
    Public lActive As Boolean
    Public CompatibleCases As New List(Of Boolean)
    Public lDisplayResults As Boolean = True
    Public phi As Double = 1.0#
    ''' <summary>
    ''' Nouveau cas de charges
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        lActive = True
    End Sub

    ''' <summary>
    ''' Nouveau cas de charges
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal MyType As Enu_TypeCasCharges, _
                   ByVal MyNotation As String, _
                   ByVal MyDescription As String, _
                   Optional ByVal MyPsi0 As Double = 1.0#, _
                   Optional ByVal MyPsi1 As Double = 1.0#, _
                   Optional ByVal MyPsi2 As Double = 1.0#, _
                   Optional ByVal Myphi As Double = 1.0#)
        Type = MyType
        Notation = MyNotation
        Description = MyDescription
        ' The psi and phi arguments are only taken for User, snow, accidental snow and wind cases.
        ' Any other type, seismic included, keeps 1.0 whatever is passed.
        Select Case MyType
            Case Enu_TypeCasCharges.User
                'Définition des valeurs des coefficients
                Psi0 = MyPsi0
                Psi1 = MyPsi1
                Psi2 = MyPsi2
                phi = Myphi
            Case Enu_TypeCasCharges.Neige, Enu_TypeCasCharges.NeigeAccidentelle
                'Définition des valeurs des coefficients
                Psi0 = MyPsi0
                Psi1 = MyPsi1
                Psi2 = MyPsi2
                phi = Myphi
            Case Enu_TypeCasCharges.Vent
                'Définition des valeurs des coefficients
                Psi0 = MyPsi0
                Psi1 = MyPsi1
                Psi2 = MyPsi2
                phi = Myphi
        End Select
        lActive = True
        lDisplayResults = True
        ' The list starts empty; the Initialise methods of Cls_Batiment fill it after the case is
        ' added to a frame.
        CompatibleCases.Clear()
    End Sub

    ''' <summary>
    ''' Nouveau cas de charges
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByVal MyCasDeCharges As Cls_CasDeCharges)
        Type = MyCasDeCharges.Type
        Notation = MyCasDeCharges.Notation
        Description = MyCasDeCharges.Description
        Psi0 = MyCasDeCharges.Psi0
        Psi1 = MyCasDeCharges.Psi1
        Psi2 = MyCasDeCharges.Psi2
        lActive = MyCasDeCharges.lActive
        lDisplayResults = MyCasDeCharges.lDisplayResults
        CompatibleCases.Clear()
        ' Copies the flags element by element, so the new case's list is separate from the
        ' source's list.
        For i As Integer = 0 To MyCasDeCharges.CompatibleCases.Count() - 1
            CompatibleCases.Add(MyCasDeCharges.CompatibleCases(i))
        Next
        phi = MyCasDeCharges.phi
    End Sub

    ''' <summary>
    ''' Indique si un cas est accidentel ou non
    ''' </summary>
    ''' <returns>Cas de charges accidentel(True) ou non(False)</returns>
    ''' <remarks></remarks>
    Public Function IsCasAccidentel() As Boolean
        ' Only accidental snow and seismic cases count as accidental.
        If Type <> Enu_TypeCasCharges.NeigeAccidentelle _
            AndAlso Type <> Enu_TypeCasCharges.Seisme Then
            Return False
        Else
            Return True
        End If
    End Function
End Class

Public Class Cls_ChargesConcentrees
    Public x As Double 'Coordonnées de la charge
    Public Fh As Double  'Composante horizontale de la charge (N)
    Public Fv As Double  'Composante verticale de la charge (N)
    Public M As Double  'Moment (N.m)
    Public Fv_loc As Double
    Public PositionVerticale As Enu_PositionsVerticales 'position par défaut sur la toiture
    Public Repere As Enu_Reperes  'Repère associé aux composantes
    Public iCasDeCharges As Integer  'Numéro du cas de charges associé
    Public lActive As Boolean 'Partie active
    ''' <summary>
    ''' The default of 1 also applies when the full constructor is called without MyiCasSismique.
    ''' </summary>
    Public iCasSismique As Integer = 1 'Numéro de cas sismque (=1 si sans condition ni degrés de liberté)

    ''' <summary>
    ''' Définition d'une charge concentrée nulle
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' lActive is not set here, so a load built with this constructor starts with lActive
        ' False, unlike the full constructor. Neither constructor sets Fv_loc, which stays 0
        ' unless copied.
        Fh = 0.0#
        Fv = 0.0#
        M = 0.0#
    End Sub
    ''' <summary>
    ''' Définition d'une charge concentrée
    ''' </summary>
    ''' <param name="Myx">Position sur la barre (m)</param>
    ''' <param name="MyFh">Charge horizontale concentrée (N)</param>
    ''' <param name="MyFv">Charge verticale concentrée (N)</param>
    ''' <param name="MyM">Moment concentré (N.m) </param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Myx As Double, _
                   ByVal MyFh As Double, _
                   ByVal MyFv As Double, _
                   ByVal MyM As Double, _
                   ByVal MyPositionVerticale As Enu_PositionsVerticales, _
                   ByVal MyRepere As Enu_Reperes, _
                   ByVal MyiCasDeCharges As Integer, _
                    Optional ByVal MyiCasSismique As Integer = 1)
        x = Myx
        Fh = MyFh
        Fv = MyFv
        M = MyM
        PositionVerticale = MyPositionVerticale
        Repere = MyRepere
        iCasDeCharges = MyiCasDeCharges
        lActive = True
        iCasSismique = MyiCasSismique
    End Sub
    ''' <summary>
    ''' Définition d'une charge concentrée
    ''' </summary>
    ''' <param name="MyChargesConcentrees">Object contenant la charge concentrée</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal MyChargesConcentrees As Cls_ChargesConcentrees)
        x = MyChargesConcentrees.x
        Fh = MyChargesConcentrees.Fh
        Fv = MyChargesConcentrees.Fv
        M = MyChargesConcentrees.M
        Fv_loc = MyChargesConcentrees.Fv_loc
        PositionVerticale = MyChargesConcentrees.PositionVerticale
        Repere = MyChargesConcentrees.Repere
        iCasDeCharges = MyChargesConcentrees.iCasDeCharges
        lActive = MyChargesConcentrees.lActive
        iCasSismique = MyChargesConcentrees.iCasSismique
    End Sub

    ''' <summary>
    ''' Fonction retournant l'angle de la composante horizontale de cette charge concentrée (repère local)
    ''' </summary>
    ''' <returns>Angle (rad) issu de TorseurNoeud</returns>
    ''' <remarks></remarks>
    Public Function AngleH() As Single
        ' A positive Fh gives 1.5π (270°); a zero or negative Fh gives 0.5π (90°).
        If Fh > 0.0# Then
            Return CSng(1.5 * Math.PI)
        Else
            Return CSng(0.5 * Math.PI)
        End If
    End Function

    ''' <summary>
    ''' Fonction retournant l'angle de la composante verticale de cette charge concentrée (repère local)
    ''' </summary>
    ''' <returns>Angle (rad) issu de TorseurNoeud</returns>
    ''' <remarks></remarks>
    Public Function AngleV() As Single
        ' A positive Fv gives π; a zero or negative Fv gives 0.
        If Fv > 0.0# Then
            Return CSng(Math.PI)
        Else
            Return 0.0F
        End If
    End Function
End Class

''' <summary>
''' Node and bar load arrays of the FE model, indexed by load case first.
''' </summary>
Public Class Cls_ChargesEF
    Public CH_NOEUDS As DllNET_Analys2D.Analys2D.CHRG_NOEUDS
    Public CH_BARRES As DllNET_Analys2D.Analys2D.CHRG_BARRES
    Public Sub New()
    End Sub
    Public Sub New(ByVal MyModeleEF As Cls_ChargesEF)
        ' Each array is cloned only when present, so an array that is Nothing stays Nothing in the
        ' copy. Clone on these Double and Integer arrays copies the values, so later changes to
        ' one model do not reach the other.
        If MyModeleEF.CH_NOEUDS.FN IsNot Nothing Then
            CH_NOEUDS.FN = DirectCast(MyModeleEF.CH_NOEUDS.FN.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.NCC IsNot Nothing Then
            CH_BARRES.NCC = DirectCast(MyModeleEF.CH_BARRES.NCC.Clone(), Integer(,))
        End If
        If MyModeleEF.CH_BARRES.FCX IsNot Nothing Then
            CH_BARRES.FCX = DirectCast(MyModeleEF.CH_BARRES.FCX.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.FCY IsNot Nothing Then
            CH_BARRES.FCY = DirectCast(MyModeleEF.CH_BARRES.FCY.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.FCZ IsNot Nothing Then
            CH_BARRES.FCZ = DirectCast(MyModeleEF.CH_BARRES.FCZ.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.XFC IsNot Nothing Then
            CH_BARRES.XFC = DirectCast(MyModeleEF.CH_BARRES.XFC.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.NCR IsNot Nothing Then
            CH_BARRES.NCR = DirectCast(MyModeleEF.CH_BARRES.NCR.Clone(), Integer(,))
        End If

        If MyModeleEF.CH_BARRES.FRX1 IsNot Nothing Then
            CH_BARRES.FRX1 = DirectCast(MyModeleEF.CH_BARRES.FRX1.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.FRX2 IsNot Nothing Then
            CH_BARRES.FRX2 = DirectCast(MyModeleEF.CH_BARRES.FRX2.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.FRY1 IsNot Nothing Then
            CH_BARRES.FRY1 = DirectCast(MyModeleEF.CH_BARRES.FRY1.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.FRY2 IsNot Nothing Then
            CH_BARRES.FRY2 = DirectCast(MyModeleEF.CH_BARRES.FRY2.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.XFR1 IsNot Nothing Then
            CH_BARRES.XFR1 = DirectCast(MyModeleEF.CH_BARRES.XFR1.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.XFR2 IsNot Nothing Then
            CH_BARRES.XFR2 = DirectCast(MyModeleEF.CH_BARRES.XFR2.Clone(), Double(,,))
        End If
        If MyModeleEF.CH_BARRES.NBTR IsNot Nothing Then
            CH_BARRES.NBTR = DirectCast(MyModeleEF.CH_BARRES.NBTR.Clone(), Integer(,))
        End If
        If MyModeleEF.CH_BARRES.TEMPB IsNot Nothing Then
            CH_BARRES.TEMPB = DirectCast(MyModeleEF.CH_BARRES.TEMPB.Clone(), Double(,))
        End If
    End Sub

    ''' <summary>
    ''' Application de charges concentrées à un noeud du modèle EF pour un cas de charges donnée
    ''' </summary>
    ''' <param name="iCas">Numéro du cas de charges affecté</param>
    ''' <param name="iNode">Indice du noeud EF</param>
    ''' <param name="MyCharge">Cls_ChargesConcentrees associée</param>
    ''' <remarks></remarks>
    Public Sub AppliquerChargesAuNoeud(ByVal iCas As Integer, _
                                       ByVal iNode As Integer, _
                                       ByVal MyCharge As Cls_ChargesConcentrees)
        ' Components are added, not replaced, so two loads on the same node in the same case sum.
        ' Component index 1 is the horizontal force, 2 the vertical force and 3 the moment. FN
        ' must already be dimensioned for iCas and iNode.
        CH_NOEUDS.FN(iCas, 1, iNode) += MyCharge.Fh
        CH_NOEUDS.FN(iCas, 2, iNode) += MyCharge.Fv
        CH_NOEUDS.FN(iCas, 3, iNode) += MyCharge.M
    End Sub

    ''' <summary>
    ''' Application de charges concentrées générales à une barre du modèle EF pour un cas de charges donnée
    ''' </summary>
    ''' <param name="iCas">Numéro du cas de charges affecté</param>
    ''' <param name="iElement">Indice de la barre EF</param>
    ''' <param name="MyCharge">Charge concentrée</param>
    ''' <remarks></remarks>
    Public Sub AppliquerChargesConcentreesSurBarre(ByVal iCas As Integer, _
                                  ByVal iElement As Integer, _
                                  ByVal MyCharge As Cls_ChargesConcentrees)
        ' The count is incremented before storing, so loads occupy slots 1 to NCC and slot 0 is
        ' never written. For example, two loads on bar 3 in case 0 leave NCC(0, 3) = 2, with the
        ' data in slots 1 and 2. A load past the second dimension of XFC, FCX, FCY or FCZ throws
        ' IndexOutOfRangeException.
        CH_BARRES.NCC(iCas, iElement) += 1
        CH_BARRES.XFC(iCas, CH_BARRES.NCC(iCas, iElement), iElement) = MyCharge.x
        CH_BARRES.FCX(iCas, CH_BARRES.NCC(iCas, iElement), iElement) = MyCharge.Fh
        CH_BARRES.FCY(iCas, CH_BARRES.NCC(iCas, iElement), iElement) = MyCharge.Fv
        CH_BARRES.FCZ(iCas, CH_BARRES.NCC(iCas, iElement), iElement) = MyCharge.M
    End Sub

    ''' <summary>
    ''' Application de charges réparties générales à une barre du modèle EF pour un cas de charges donnée
    ''' </summary>
    ''' <param name="iCas">Numéro du cas de charges affecté</param>
    ''' <param name="iElement">Indice de la barre EF</param>
    ''' <param name="MyCharge">Charge répartie</param>
    ''' <remarks></remarks>
    Public Sub AppliquerChargesRepartiesSurBarre(ByVal iCas As Integer, _
                                  ByVal iElement As Integer, _
                                  ByVal MyCharge As Cls_ChargesReparties)
        ' The slot rule is the same as for concentrated loads, using NCR. The ...1 arrays hold the
        ' start of the load (x1, qh1, qv1) and the ...2 arrays its end (x2, qh2, qv2). A
        ' distributed load carries no moment.
        CH_BARRES.NCR(iCas, iElement) += 1
        CH_BARRES.XFR1(iCas, CH_BARRES.NCR(iCas, iElement), iElement) = MyCharge.x1
        CH_BARRES.FRX1(iCas, CH_BARRES.NCR(iCas, iElement), iElement) = MyCharge.qh1
        CH_BARRES.FRY1(iCas, CH_BARRES.NCR(iCas, iElement), iElement) = MyCharge.qv1
        CH_BARRES.XFR2(iCas, CH_BARRES.NCR(iCas, iElement), iElement) = MyCharge.x2
        CH_BARRES.FRX2(iCas, CH_BARRES.NCR(iCas, iElement), iElement) = MyCharge.qh2
        CH_BARRES.FRY2(iCas, CH_BARRES.NCR(iCas, iElement), iElement) = MyCharge.qv2
    End Sub


End Class
