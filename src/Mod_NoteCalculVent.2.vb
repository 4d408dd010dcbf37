' Writes the wind-action part of the calculation note for one wind direction, as formatted lines
' and tables appended to the shared MyNote for the building held in MyBatiment.
' NDCVENT_UneDIRECTION is the entry point. It starts a new page, titles the direction, then prints
' the mean-wind, peak-pressure and structural-factor sections, followed by internal pressure and
' the roof, gable, long-side and optional portal results. Each section helper derives the windward
' face index from the angle with GetIndiceFaceAuVent. The helpers that tabulate bands refill their
' own reference-height list through InitialiseVentProfilH, so their rows stay aligned band by
' band. The internal-pressure step fills the Tabpf list, which every later face step receives, so
' it must run before them.
Option Strict Off
Option Explicit On

Imports Cticm_Analys2D_PTP
Imports Cticm_Modal2D_NET
Imports Cticm_LTBN_PTP

Partial Module Mod_NoteCalculVent

    ''' <summary>
    ''' Row height of ordinary table rows, in note lines.
    ''' </summary>
    ''' <summary>
    ''' Row height used for table headers. It is also counted in the roof page-break test.
    ''' </summary>
    'Bloc en lecture seule sur les tabulations
    Private Const TABW2 As String = "\TW2"
    ''' <summary>
    ''' TABW2 starts most labelled lines; TAB2 is the tab stop at 60, where values are aligned with
    ''' the "\T60" used inside the formula strings.
    ''' </summary>
    Private Const TAB2 As String = "\T60"

#Region "Redaction fichier Text"

#Region "Sous Procedure"

#Region "Avec titre sur le calcul"


    ''' <summary>
    ''' Explains how the height profile of the building face is split into bands and lists the
    ''' reference height of each band. lPignon picks the face: True gives incidence 0 and the gable
    ''' title, False gives 90 and the long-side title.
    ''' </summary>
    Private Sub EditeProfilsVitesse(ByVal lPignon As Boolean)
        Dim VitALaPression As List(Of Double)
        Dim ZeMax As Double, DimAuVent As Double, Incidence As Double
        Dim i As Integer

        VitALaPression = New List(Of Double)

        If lPignon = True Then
            AddTitreNdC(2, Bloc("WINDONGABLE"))
            Incidence = 0
        Else
            AddTitreNdC(2, Bloc("WINDONLONGSIDE"))
            Incidence = 90
        End If

        ' h is the highest point of the building, and b is its dimension across the wind for the
        ' chosen incidence.
        ZeMax = VentHauteurMax(MyBatiment)
        DimAuVent = DimensionBatPerpendiculaireVent(MyBatiment, Incidence)
        'Récupération des valeurs de la hauteur ZeMax
        InitialiseVentProfilH(MyBatiment, Incidence, VitALaPression)

        ' On these lines the symbol, the equals sign and the value sit at tab stops 50, 57 and 60,
        ' the same layout used by every parameter line in this module.
        AddLigneNDC(TABW2 & Bloc("MAXHEIGHT") & "\T50h\T57=\T60" & GetStringInUnit(ZeMax, enu_TypeVariable.Longueur, 3, 2, True))
        AddLigneNDC(TABW2 & Bloc("DIMENSIONB"))
        AddLigneNDC("\T50b\T57=\T60" & GetStringInUnit(DimAuVent, enu_TypeVariable.Longueur, 3, 2, True))
        SauteLigneNdC()

        ' The bands are chosen by comparing h with b. For example, h = 12 and b = 8 give 8 < 12 <=
        ' 16, which selects the two-band text. h = 20 with the same b falls into the multi-band
        ' case, where the band count taken from the filled list is substituted into the text.
        If ZeMax <= DimAuVent Then
            AddLigneNDC(TABW2 & "h <= b")
            SauteLigneNdC()
            AddLigneNDC(TABW2 & Bloc("PROFILUNIFORME"))
        ElseIf ZeMax <= 2 * DimAuVent Then
            AddLigneNDC(TABW2 & "b < h <= 2 b")
            SauteLigneNdC()
            AddLigneNDC(TABW2 & Bloc("PROFIL2BANDES"))
        Else
            AddLigneNDC(TABW2 & "2 b < h")
            SauteLigneNdC()
            AddLigneNDC(TABW2 & RemplaceDollar(Bloc("PROFILMULTIBAND"), VitALaPression.Count))
        End If

        AddLigneNDC(TABW2 & Bloc("TABLEHREF"))
        AddLigneNDC(TABW2 & "\I" & Bloc("NOTEZZERO") & "\i")
        SauteLigneNdC()
        'Définition des largeurs de colonnes
        Dim Larg() As Single = {10, 10, 10}
        Dim hLigne As Single = 30
        Dim i_Band As String
        'debut du tableau
        MyNote.AddLigneInRapport("\TABLEAU 20")

        ' The header row uses the header height HLIGNEENTETETABLE, while body rows use
        ' HLIGNETABLE. The three columns are band number, symbol z_e,i and height.
        InitLigneTableauNdC(3, HLIGNEENTETETABLE, hLigne, True, True, True)
        AddCellTableauNdC(Larg(0), 5, PositionTexteInCell.Gauche, Bloc("INDICE"))
        AddCellTableauNdC(Larg(1), 4, PositionTexteInCell.Centre, Bloc("SYMBOL"))
        AddCellTableauNdC(Larg(2), 4, PositionTexteInCell.Centre, Bloc("ALTITUDE") & " (m)")

        ' There is one row per entry that InitialiseVentProfilH put in the list, numbered from 1.
        ' An empty list leaves only the header row.
        For i = 0 To VitALaPression.Count - 1
            InitLigneTableauNdC(3, HLIGNETABLE, hLigne, False, False, True)
            i_Band = CStr(i + 1)
            AddCellTableauNdC(Larg(0), 5, PositionTexteInCell.Gauche, i_Band)
            AddCellTableauNdC(Larg(1), 4, PositionTexteInCell.Centre, "z\-e," & i_Band & "\=")
            AddCellTableauNdC(Larg(2), 4, PositionTexteInCell.Centre, GetStringInUnit(VitALaPression(i), enu_TypeVariable.SansDimension, 3, 2, False))
        Next
        'fin du tableau
        MyNote.AddLigneInRapport("\ETA")

    End Sub

    ''' <summary>
    ''' Prints the basic wind parameters for the windward face, then a table of the roughness factor
    ''' cr and the mean wind speed vm at each band reference height.
    ''' </summary>
    Private Sub EditeVentMoyen(ByVal Angle As Double, ByVal MyVent As Cls_Vent, ByVal lFrenchNA As Boolean)
        Dim i As Integer, iFace As Integer
        Dim CoefRugositeCr As Double, Rugosite_z0 As Double, Rugosite_zMin As Double, RugositeKr As Double
        Dim ZeMax As Double, VitRef As Double, Vz As Double
        Dim VitALaPression As List(Of Double)

        VitALaPression = New List(Of Double)

        'Recuperation de l'indice de la face au vent
        iFace = GetIndiceFaceAuVent(Angle)

        VitRef = MyVent.VitesseReference(iFace)

        'Récupération des valeurs de la hauteur ZeMax
        InitialiseVentProfilH(MyBatiment, Angle, VitALaPression)

        'Calcul des parametres de base
        Rugosite_z0 = GetRugositeZ0(MyVent.CategorieTerrain(iFace), lFrenchNA)
        Rugosite_zMin = GetRugositeZMin(MyVent.CategorieTerrain(iFace), lFrenchNA)
        RugositeKr = GetRugositeKR(MyVent.CategorieTerrain(iFace), lFrenchNA)

        AddTitreNdC(2, Bloc("MEANWIND"))

        'Affichage carateristiques du vent
        AddLigneNDC(TABW2 & Bloc("BASICVELOCITY") & "\T50v\-b\=\T57=\T60" & GetStringInUnit(VitRef, enu_TypeVariable.SansDimension, 3, 2, False) & " m/s")
        AddLigneNDC(TABW2 & Bloc("OROGRAPHYF") & "\T50c\-0\=\T57=\T60" & GetStringInUnit(MyVent.C0_Orography(iFace), enu_TypeVariable.SansDimension, 3, 2, False))

        AddLigneNDC(TABW2 & Bloc("TERRAINCAT") & TAB2 & GetSymbCategorieTerrain(MyVent.CategorieTerrain(iFace), lFrenchNA))
        AddLigneNDC(TABW2 & Bloc("ROUGHNESSLENGHT") & "\T50z\-0\=\T57=\T60" & GetStringInUnit(Rugosite_z0, enu_TypeVariable.SansDimension, 4, 3, False) & " m")
        AddLigneNDC(TABW2 & Bloc("MINHEIGHT") & "\T50z\-min\=\T57=\T60" & GetStringInUnit(Rugosite_zMin, enu_TypeVariable.SansDimension, 3, 2, False) & " m")
        AddLigneNDC(TABW2 & Bloc("TERRAINFACTOR") & "\T50k\-r\=\T57=\T60" & GetStringInUnit(RugositeKr, enu_TypeVariable.SansDimension, 4, 3, False))

        'Définition des largeurs de colonnes
        Dim Larg() As Single = {10, 10, 10, 10}
        Dim hLigne As Single = 40

        SauteLigneNdC()

        'debut du tableau
        MyNote.AddLigneInRapport("\TABLEAU 20")
        ' The table has two header rows: the symbols first, then the units.
        InitLigneTableauNdC(4, HLIGNETABLE, hLigne, True, True, False)
        AddCellTableauNdC(Larg(0), 5, PositionTexteInCell.Gauche, Bloc("INDICE"))
        AddCellTableauNdC(Larg(1), 4, PositionTexteInCell.Centre, "z\-e,i\=")
        AddCellTableauNdC(Larg(2), 4, PositionTexteInCell.Centre, "c\-r\=(z\-e,i\=)")
        AddCellTableauNdC(Larg(3), 4, PositionTexteInCell.Centre, "v\-m\=(z\-e,i\=)")

        InitLigneTableauNdC(4, HLIGNETABLE, hLigne, True, False, True)
        AddCellTableauNdC(Larg(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(Larg(1), 4, PositionTexteInCell.Centre, "(m)")
        AddCellTableauNdC(Larg(2), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(Larg(3), 4, PositionTexteInCell.Centre, "(m/s)")


        ' For each band, cr comes from the band height and the three roughness constants, and vm =
        ' cr x c0 x vb. For example, cr = 0.9, c0 = 1.0 and vb = 24 m/s give vm = 21.6 m/s.
        For i = 0 To VitALaPression.Count - 1
            CoefRugositeCr = GetRugositeCr(VitALaPression(i), Rugosite_z0, Rugosite_zMin, RugositeKr)
            Vz = CoefRugositeCr * MyVent.C0_Orography(iFace) * VitRef


            InitLigneTableauNdC(4, HLIGNETABLE, hLigne, False, False, True)
            AddCellTableauNdC(Larg(0), 5, PositionTexteInCell.Gauche, CStr(i + 1))
            AddCellTableauNdC(Larg(1), 4, PositionTexteInCell.Centre, GetStringInUnit(VitALaPression(i), enu_TypeVariable.SansDimension, 4, 3, False))
            AddCellTableauNdC(Larg(2), 4, PositionTexteInCell.Centre, GetStringInUnit(CoefRugositeCr, enu_TypeVariable.SansDimension, 4, 3, False))
            AddCellTableauNdC(Larg(3), 4, PositionTexteInCell.Centre, GetStringInUnit(Vz, enu_TypeVariable.SansDimension, 4, 3, False))
        Next

        'fin du tableau
        FinTableauNdC()


    End Sub


    ''' <summary>
    ''' Tabulates, for each band height, the turbulence intensity Iv, the mean speed vm and the peak
    ''' velocity pressure qp of the windward face.
    ''' </summary>
    Private Sub EditePressionDynamiquePointe(ByVal Angle As Double, ByVal MyVent As Cls_Vent, ByVal lFrenchNA As Boolean)
        Dim i As Integer, iFace As Integer
        Dim Kl As Double, Iv As Double, Vz As Double, qq As Double, Cr_Z As Double, CoefMulti As Double
        Dim ZeMax As Double, Vit0 As Double, Rugosite_z0 As Double, Rugosite_zMin As Double
        Dim VitALaPression As List(Of Double)

        VitALaPression = New List(Of Double)

        'Recuperation de l'indice de la face au vent
        iFace = GetIndiceFaceAuVent(Angle)

        'Récupération des valeurs de la hauteur ZeMax
        InitialiseVentProfilH(MyBatiment, Angle, VitALaPression)


        AddTitreNdC(2, Bloc("PEAKVELOPRESS"))

        ' The default indexed member of MyVent at the face index is printed as the turbulence
        ' factor kl. It is read again below as Kl.
        AddLigneNDC(TABW2 & Bloc("TURBULENCEF") & "\T50k\-l\=\T57=\T60" & GetStringInUnit(MyVent(iFace), enu_TypeVariable.SansDimension, 3, 2, False))
        ' These two lines print only a label and a symbol; the values for each band appear in the
        ' table that follows.
        AddLigneNDC(TABW2 & Bloc("TURBINTENSITY") & "\T50I\-v\=")
        AddLigneNDC(TABW2 & Bloc("PEAKVELOPRESS") & "\T50q\-p\=")
        SauteLigneNdC()

        Dim Larg() As Single = {10, 10, 10, 10, 10}
        Dim hLigne As Single = 50
        Dim i_Band As String

        SauteLigneNdC()

        'debut du tableau
        MyNote.AddLigneInRapport("\TABLEAU 20")
        InitLigneTableauNdC(5, HLIGNETABLE, hLigne, True, True, False)
        AddCellTableauNdC(Larg(0), 5, PositionTexteInCell.Gauche, Bloc("INDICE"))
        AddCellTableauNdC(Larg(1), 4, PositionTexteInCell.Centre, "z\-e,i\=")
        AddCellTableauNdC(Larg(2), 4, PositionTexteInCell.Centre, "I\-v\=(z\-e,i\=)")
        AddCellTableauNdC(Larg(3), 4, PositionTexteInCell.Centre, "v\-m\=(z\-e,i\=)")
        AddCellTableauNdC(Larg(3), 4, PositionTexteInCell.Centre, "q\-p\=(z\-e,i\=)")

        InitLigneTableauNdC(5, HLIGNETABLE, hLigne, True, False, True)
        AddCellTableauNdC(Larg(0), 5, PositionTexteInCell.Gauche, "")
        AddCellTableauNdC(Larg(1), 4, PositionTexteInCell.Centre, "(m)")
        AddCellTableauNdC(Larg(2), 4, PositionTexteInCell.Centre, "")
        AddCellTableauNdC(Larg(3), 4, PositionTexteInCell.Centre, "(m/s)")
        AddCellTableauNdC(Larg(4), 4, PositionTexteInCell.Centre, "(Pa)")

        'Valeur constante par angle de vent
        CoefMulti = MyVent.C0_Orography(iFace)
        Kl = MyVent(iFace)
        Rugosite_z0 = GetRugositeZ0(MyVent.CategorieTerrain(iFace), lFrenchNA)
        Rugosite_zMin = GetRugositeZMin(MyVent.CategorieTerrain(iFace), lFrenchNA)

        ' For each band, vm comes from VitesseMoyenne at that height. Iv comes from the height,
        ' kl, z0, zmin and c0. qp combines Iv, vm and the air density from MyVent, so each row
        ' depends on the band height and on constants of this face.
        For i = 0 To VitALaPression.Count - 1
            'Vitesse moyenne en fonction de z et CR
            Cr_Z = GetRugositeCr(VitALaPression(i), Rugosite_z0, Rugosite_zMin, GetRugositeKR(MyVent.CategorieTerrain(iFace), lFrenchNA))
            'Vitesse moyenne
            Vz = VitesseMoyenne(Angle, MyVent, lFrenchNA, VitALaPression(i))

            'Intensite de turbulence en fonction de z
            Iv = IntensiteTurbulence(VitALaPression(i), Kl, Rugosite_z0, Rugosite_zMin, CoefMulti)
            'Pression dynamique de pointe
            qq = PressionDynamiquePointe(Iv, Vz, MyVent.RauAir)


            InitLigneTableauNdC(5, HLIGNETABLE, hLigne, False, False, True)
            i_Band = CStr(i + 1)
            AddCellTableauNdC(Larg(0), 5, PositionTexteInCell.Gauche, i_Band)
            AddCellTableauNdC(Larg(1), 4, PositionTexteInCell.Centre, GetStringInUnit(VitALaPression(i), enu_TypeVariable.SansDimension, 4, 3, False))
            AddCellTableauNdC(Larg(2), 4, PositionTexteInCell.Centre, GetStringInUnit(Iv, enu_TypeVariable.SansDimension, 4, 3, False))
            AddCellTableauNdC(Larg(3), 4, PositionTexteInCell.Centre, GetStringInUnit(Vz, enu_TypeVariable.SansDimension, 4, 3, False))
            AddCellTableauNdC(Larg(4), 4, PositionTexteInCell.Centre, GetStringInUnit(qq, enu_TypeVariable.SansDimension, 4, 3, False))
        Next
        'fin du tableau
        MyNote.AddLigneInRapport("\ETA")
    End Sub

    ''' <summary>
    ''' Computes and prints the intermediate terms of the structural factor cs·cd for this
    ''' direction, in the order each term needs the ones before it.
    ''' </summary>
    Private Sub EditeCoefficientStructural(ByVal Angle As Double, ByVal MyVent As Cls_Vent, ByVal lFrenchNA As Boolean)
        Dim iFace As Integer
        Dim Cdyn As Double, Cs As Double, We As Double, B2 As Double, Kp As Double, Lh As Double
        Dim c_f As Double, DR As Double, Re_h As Double, Re_b As Double, Sf As Double, R2 As Double
        Dim ZsMax As Double, VitB As Double, VitR As Double, Rugosite_z0 As Double, Rugosite_zMin As Double
        Dim DimSousVent As Double, DimAuVent As Double, NoirR As Double

        'Recuperation de l'indice de la face au vent
        iFace = GetIndiceFaceAuVent(Angle)

        AddTitreNdC(2, Bloc("STRUCTURALFACT"))

        ' h is the building height, the first dimension is across the wind and the second lies
        ' along the wind.
        ZsMax = VentHauteurMax(MyBatiment)
        DimAuVent = DimensionBatPerpendiculaireVent(MyBatiment, Angle)
        DimSousVent = DimensionBatParalleleVent(MyBatiment, Angle)

        'Intensité de la turbulence
        Rugosite_z0 = GetRugositeZ0(MyVent.CategorieTerrain(iFace), lFrenchNA)
        Rugosite_zMin = GetRugositeZMin(MyVent.CategorieTerrain(iFace), lFrenchNA)
        ' The reference height zs is 0.6 h, but never less than zmin. For example, h = 10 m and
        ' zmin = 2 m give zs = 6 m, while h = 3 m gives 1.8 m, which is raised to 2 m. The
        ' variable named VitR holds this height, not a speed.
        VitR = Math.Max(0.6 * ZsMax, Rugosite_zMin)

        Dim Iv As Double = IntensiteTurbulence(VitR, MyVent, lFrenchNA, iFace)

        'Echelle de la turbulence
        NoirR = EchelleTurbulence(VitR, Rugosite_z0, Rugosite_zMin)

        'coef de reduction B
        B2 = CoefficientQuasiStatique(DimAuVent, ZsMax, NoirR)

        'Frequence propre de vibration
        We = FrequencePropre(MyBatiment, MyVent, Angle, True)

        'Réduction adimensionelle
        VitB = VitesseMoyenne(Angle, MyVent, lFrenchNA, VitR)
        ' The dimensionless frequency is fL = n1 x L / vm(zs). For example, n1 = 2 Hz, L = 60 m
        ' and vm = 25 m/s give 4.8.
        Lh = We * NoirR / VitB


        'Admitance aérodynamique
        Re_h = AdmittanceR(ZsMax, We, VitB, VitR, NoirR)
        Re_b = AdmittanceR(DimAuVent, We, VitB, VitR, NoirR)

        'Espectre de turbulence
        Sf = DensiteSpectrale(We, NoirR, VitB)

        'Effet d'amortissement Sd
        Dim Poids As Double = MyBatiment.MasseStructure
        Dim PhiY As Double = EndEffectFactor(ZsMax, DimAuVent)
        'Coeff de force cf
        c_f = CoefficientForce(ZsMax, DimAuVent, DimSousVent)
        'Décrément logarythmique
        DR = DecrementLogAmortissement(We, c_f, DimAuVent, ZsMax, VitB, Poids)

        'Facteur reponse resonante
        R2 = CoefficientReponseResonnante(DR, Sf, Re_h, Re_b)
        'Facteur de pointe
        Kp = FacteurPointeKp(We, B2, R2)

        'Coefficient dynamique Cd et cs
        Cdyn = CoefficientStructural(Kp, Iv, B2, R2)

        'Affichage des parametres
        AddLigneNDC(TABW2 & Bloc("BUILDINGHEIGHT") & "\T50h\T57=\T60" & GetStringInUnit(ZsMax, enu_TypeVariable.Longueur, 3, 2, True))
        AddLigneNDC(TABW2 & Bloc("ZSHEIGHT") & "\T50z\-S\=\T57=\T60" & GetStringInUnit(VitR, enu_TypeVariable.Longueur, 3, 2, True))
        AddLigneNDC(TABW2 & Bloc("TURBINTENSITY") & "\T50I\-v\=(z\-S\=)\T57=\T60" & GetStringInUnit(Iv, enu_TypeVariable.SansDimension, 3, 2, False))
        SauteLigneNdC()

        ' lFrequenceUser only changes the label, which flags the frequency as user-given; the
        ' printed value is always the one computed above.
        If MyVent.lFrequenceUser = True Then
            AddLigneNDC(TABW2 & Bloc("NATURALFREQ") & " (" & Bloc("USERFREQUENCY") & ")\T50n\-1,x\=\T57=\T60" & GetStringInUnit(We, enu_TypeVariable.SansDimension, 3, 2, False) & " Hz")
        Else
            AddLigneNDC(TABW2 & Bloc("NATURALFREQ") & "\T50n\-1,x\=\T57=\T60" & GetStringInUnit(We, enu_TypeVariable.SansDimension, 3, 2, False) & " Hz")
        End If
        SauteLigneNdC()
        AddLigneNDC(TABW2 & Bloc("TURBULENCESCALE") & "\T50L(z\-s\=)\T57=\T60" & GetStringInUnit(NoirR, enu_TypeVariable.Longueur, 3, 2, True))
        AddLigneNDC(TABW2 & Bloc("BACKGROUNDFACT") & "\T50B\+2\=\T57=\T60" & GetStringInUnit(B2, enu_TypeVariable.SansDimension, 3, 2, False))
        SauteLigneNdC()

        AddLigneNDC(TABW2 & Bloc("ADIMFREQ") & "\T50f\-L\=(z\-S\=,n\-1,x\=)\T57=\T60" & GetStringInUnit(Lh, enu_TypeVariable.SansDimension, 3, 2, False))
        AddLigneNDC(TABW2 & Bloc("AEROADMITTANCE") & "\T50R\-h\=\T57=\T60" & GetStringInUnit(Re_h, enu_TypeVariable.SansDimension, 5, 4, False))
        AddLigneNDC("\T50R\-b\=\T57=\T60" & GetStringInUnit(Re_b, enu_TypeVariable.SansDimension, 5, 4, False))
        AddLigneNDC(TABW2 & Bloc("SPECTRALDENSITY") & "\T50S\-L\=(z\-S\=,n\-1,x\=)\T57=\T60" & GetStringInUnit(Sf, enu_TypeVariable.SansDimension, 4, 3, False))
        AddLigneNDC(TABW2 & Bloc("MASSEB") & "\T50m\-B\=\T57=\T60" & GetStringInUnit(Poids, enu_TypeVariable.SansDimension, 3, 2, False) & " kg")
        ' The equivalent mass per metre is printed as the structure mass divided by h.
        AddLigneNDC(TABW2 & Bloc("MASSEEQ") & "\T50m\-e\=\T57=\T60" & GetStringInUnit(Poids / ZsMax, enu_TypeVariable.SansDimension, 3, 2, False) & " kg/m")
        AddLigneNDC(TABW2 & Bloc("ENDEFFECTF") & "\T50\Sy\-l\=\s\T57=\T60" & GetStringInUnit(PhiY, enu_TypeVariable.SansDimension, 3, 2, False))
        AddLigneNDC(TABW2 & Bloc("FORCECOEF") & "\T50c\-f\=\T57=\T60" & GetStringInUnit(c_f, enu_TypeVariable.SansDimension, 3, 2, False))
        AddLigneNDC(TABW2 & Bloc("DELTALOG") & "\T50\Sd\s\T57=\T60" & GetStringInUnit(DR, enu_TypeVariable.SansDimension, 4, 3, False))
        AddLigneNDC(TABW2 & Bloc("RESONANCEFACT") & "\T50R\+2\=\T57=\T60" & GetStringInUnit(R2, enu_TypeVariable.SansDimension, 4, 3, False))
        AddLigneNDC(TABW2 & Bloc("PEAKFACTOR") & "\T50k\-p\=\T57=\T60" & GetStringInUnit(Kp, enu_TypeVariable.SansDimension, 4, 3, False))
        SauteLigneNdC()


        AddLigneNDC(TABW2 & Bloc("CSCD") & "\T50c\-s\=c\-d\=\T57=\T60" & GetStringInUnit(Cdyn, enu_TypeVariable.SansDimension, 4, 3, False))

    End Sub

#End Region

#End Region
    ''' <summary>
    ''' Writes the complete wind section for one direction, starting on a new page. Angle is
    ''' expected to be one of 0, 90, 180 or 270. lActionPortals adds a portal summary page, and
    ''' lDrawFiguresCpe is handed to the roof and face steps.
    ''' </summary>
    Public Sub NDCVENT_UneDIRECTION(ByVal Angle As Double, ByVal MyVent As Cls_Vent, ByVal lFrenchNA As Boolean, ByVal lActionPortals As Boolean, ByVal lDrawFiguresCpe As Boolean)
        'Note de vent suivant une direction
        Dim fich As String
        Dim Tabpf As List(Of Double), Ze As Double, Orientation As Double, Cpe As Double
        Dim DimAuVent As Double, HauteurMax As Double
        Dim NoCpeI As Integer, NoCpeJ As Integer
        Tabpf = New List(Of Double)
        SautePageNdC()

        'Dans un premier temps on recupere les valeurs propres a la direction du vent
        '* La dimension perpendiculaire au vent et la hauteur maximum du batiment
        Select Case Angle
            Case 0, 180
                DimAuVent = MyBatiment.Longueur
            Case 90, 270
                DimAuVent = MyBatiment.Largeur
        End Select
        HauteurMax = VentHauteurMax(MyBatiment)

        fich = RepereFacade(GetIndiceFaceAuVent(Angle))
        AddTitreNdC(1, RemplaceDollar(Bloc("WINDACTION"), Angle & "°(" & fich & ")"))

        If lFrenchNA Then
            ' This line runs only under the French national annex. It prints the wind's absolute
            ' orientation, wrapped to 0-359 degrees. For example, a building orientation of 300
            ' with Angle 90 gives 390 Mod 360 = 30°.
            Orientation = (MyVent.OrientationBatiment + Angle) Mod 360
            AddLigneNDC("\TW1" & Bloc("WINDORIENTG") & TAB2 & Orientation & "°")
        End If

        AddImageNdC("PLANTOITV", 20, 60, 40, True, CStr(Angle))

        'Calcul du vent moyen
        EditeVentMoyen(Angle, MyVent, lFrenchNA)
        EditePressionDynamiquePointe(Angle, MyVent, lFrenchNA)
        EditeCoefficientStructural(Angle, MyVent, lFrenchNA)

        'Interieur
        EditeCoefPressionInterieure(Angle, MyVent, lFrenchNA, HauteurMax, DimAuVent, Tabpf)


        'Action sur la toiture
        If MyNote.nbLignes + 3 + HLIGNEENTETETABLE + 5.6! > 56 Then
            SautePageNdC()
        End If

        AddTitreNdC(2, RemplaceDollar(Bloc("WINDACTIONROOF"), Angle & "°"))
        ' The same NoCpeI and NoCpeJ variables are passed to the roof step here and later to the
        ' portal summary.
        EditeActionVentToiture(Angle, MyVent, lFrenchNA, Tabpf, NoCpeI, NoCpeJ, lActionPortals, lDrawFiguresCpe)

        'Action sur le long pan
        If MyNote.nbLignes + 9 > 56 Then
            SautePageNdC()
        End If
        ' The title text goes through RemplaceDollar twice, first with the angle and then with the
        ' face label: "A" for the first gable and the last gable index from MyBatiment for the
        ' other.
        AddTitreNdC(2, RemplaceDollar((RemplaceDollar(Bloc("WINDACTIONGABLE"), Angle & "°")), "A"))
        EditeActionVentPignon(Angle, True, MyVent, lFrenchNA, Tabpf, lDrawFiguresCpe)

        If MyNote.nbLignes + 9 > 56 Then
            SautePageNdC()
        End If
        AddTitreNdC(2, RemplaceDollar((RemplaceDollar(Bloc("WINDACTIONGABLE"), Angle & "°")), MyBatiment.IndiceDernierPignon))
        EditeActionVentPignon(Angle, False, MyVent, lFrenchNA, Tabpf, lDrawFiguresCpe)

        If MyNote.nbLignes + 9 > 56 Then
            SautePageNdC()
        End If
        ' The long sides are labelled "1" and the last long-side index from MyBatiment. The
        ' Boolean passed to EditeActionVentLongPan selects the first (True) or the last (False)
        ' long side, as it does for the gables.
        AddTitreNdC(2, RemplaceDollar((RemplaceDollar(Bloc("WINDACTIONLSIDE"), Angle & "°")), "1"))
        EditeActionVentLongPan(Angle, True, MyVent, lFrenchNA, Tabpf, lDrawFiguresCpe)

        If MyNote.nbLignes + 9 > 56 Then
            SautePageNdC()
        End If
        AddTitreNdC(2, RemplaceDollar((RemplaceDollar(Bloc("WINDACTIONLSIDE"), Angle & "°")), MyBatiment.IndiceDernierLongPan))
        EditeActionVentLongPan(Angle, False, MyVent, lFrenchNA, Tabpf, lDrawFiguresCpe)

        'Récaptitulatif des efforts dans les traverses
        If lActionPortals Then
            SautePageNdC()
            AddTitreNdC(2, Bloc("WINDACTIONPORT"))
            EditeBilanActionVentPortiques(Angle, MyVent, lFrenchNA, Tabpf, NoCpeI, NoCpeJ)
        End If

    End Sub

#End Region

End Module
