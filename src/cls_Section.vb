Option Strict Off
Option Explicit On 

Imports System.Math

Public Class cls_Section

  ''' <summary>
  ''' Déclaration des caractéristique géométrique d'un profil d'utilisateur
  ''' </summary>
  ''' <remarks>
  ''' Tous les calculs relatif à un profil se font par rapport aux caractéristiques
  ''' géométriques du profil (IPE200,....).
  ''' Ces caractéristiques géométriques sont lues soit directement dans la base de 
  ''' données des profils soit calculées à l'aide de cette classe lorsqu'il s'agit
  ''' d'un profil personnalisé.
  ''' </remarks>
  ''' 
  Public Gamme As String
  Public Etiquette As String
  Public Nuance As String
  Public H As Double
  Public Bf As Double
  Public Tf As Double
  Public Tw As Double
  Public Rc As Double
  Public TypeOfProfile As enu_TypeOfProfile
  Private Torsion As enu_Torsion = enu_Torsion.Darwish
  Public lSoftCompatible As Boolean = True

  ' Aciers disponibles dans le paragraphe 2006
  Public AcierNew As New Cls_SteelNew

  '• IDelivery: repère onglet Livraisons géré par la base bdd
  Public IDelivery() As Short
  '• IStandard: repère onglet Profils standards géré par la base bdd
  Public IStandard() As Short

  ' Déclaration de plusieurs constructeurs pour la classe Section

  Public Sub New()

    ' Constructeur par défault

  End Sub

  ''' <summary>
  ''' TypeOfProfile is always Welded_Dimensions here, so Ac, Ic and zGc are 0 for sections built
  ''' this way.
  ''' </summary>
  Public Sub New(ByVal Gamme As String, ByVal Etiquette As String, ByVal H As Double, _
   ByVal Bf As Double, ByVal Tf As Double, ByVal Tw As Double, ByVal Rc As Double)


    Me.Gamme = Gamme
    Me.Etiquette = Etiquette
    Me.H = H
    Me.Bf = Bf
    Me.Tf = Tf
    Me.Tw = Tw
    Me.Rc = Rc
    Me.TypeOfProfile = enu_TypeOfProfile.Welded_Dimensions

  End Sub

  ''' <summary>
  ''' Copies dimensions, type and steel. AcierNew is built as a new Cls_SteelNew from the source,
  ''' and both index arrays are cloned, so editing them on the copy leaves the source unchanged.
  ''' Nuance is not copied here.
  ''' </summary>
  Public Sub New(ByVal MySection As cls_Section)

    ' Constructeur par copie

    Me.Bf = MySection.Bf
    Me.Tf = MySection.Tf
    Me.H = MySection.H
    Me.Tw = MySection.Tw
    Me.Rc = MySection.Rc
    Me.Etiquette = MySection.Etiquette
    Me.Gamme = MySection.Gamme
    Me.TypeOfProfile = MySection.TypeOfProfile
    Me.lSoftCompatible = MySection.lSoftCompatible
    Me.AcierNew = New Cls_SteelNew(MySection.AcierNew)


    ' An array of Short clones element by element into an independent array. A Nothing source
    ' array leaves this one Nothing.
    If Not MySection.IDelivery Is Nothing Then
      ReDim IDelivery(MySection.IDelivery.GetUpperBound(0))
      IDelivery = CType(MySection.IDelivery.Clone(), Short())
    End If

    If MySection.IStandard IsNot Nothing Then
      ReDim IStandard(MySection.IStandard.GetUpperBound(0))
      IStandard = CType(MySection.IStandard.Clone, Short())
    End If
  End Sub


  ''' <summary>
  ''' Two sections match when their steels are both user-defined with equal FyImpose, or both
  ''' catalogue steels with equal Nuance, Qualite and Reduction, and all five dimensions differ by
  ''' less than Constants.ZERO. Gamme, Etiquette and TypeOfProfile are not compared.
  ''' </summary>
  Public Function IsTheSameSection(ByVal MySection As cls_Section) As Boolean

    If Me.AcierNew.lUser = MySection.AcierNew.lUser Then
      If Me.AcierNew.lUser Then

        If Me.AcierNew.lUser = MySection.AcierNew.lUser _
         AndAlso IsEqual(Me.AcierNew.FyImpose, MySection.AcierNew.FyImpose) _
         AndAlso Abs(Me.Bf - MySection.Bf) < Constants.ZERO _
         AndAlso Abs(Me.Tf - MySection.Tf) < Constants.ZERO _
         AndAlso Abs(Me.H - MySection.H) < Constants.ZERO _
         AndAlso Abs(Me.Tw - MySection.Tw) < Constants.ZERO _
         AndAlso Abs(Me.Rc - MySection.Rc) < Constants.ZERO _
         Then
        Else
          Return False
        End If

        Return True
      Else
        If Me.AcierNew.Nuance = MySection.AcierNew.Nuance _
        AndAlso Me.AcierNew.Qualite = MySection.AcierNew.Qualite _
        AndAlso Me.AcierNew.Reduction = MySection.AcierNew.Reduction _
        AndAlso Abs(Me.Bf - MySection.Bf) < Constants.ZERO _
        AndAlso Abs(Me.Tf - MySection.Tf) < Constants.ZERO _
        AndAlso Abs(Me.H - MySection.H) < Constants.ZERO _
        AndAlso Abs(Me.Tw - MySection.Tw) < Constants.ZERO _
        AndAlso Abs(Me.Rc - MySection.Rc) < Constants.ZERO _
        Then
        Else
          Return False
        End If

        Return True
      End If
    Else
      Return False
    End If


  End Function


  ''' <summary>
  ''' Compares dimensions only; the steel is ignored, unlike IsTheSameSection.
  ''' </summary>
  Public Function IsTheSameSectionGeometry(ByVal MySection As cls_Section) As Boolean

    If Abs(Me.Bf - MySection.Bf) < Constants.ZERO _
        AndAlso Abs(Me.Tf - MySection.Tf) < Constants.ZERO _
        AndAlso Abs(Me.H - MySection.H) < Constants.ZERO _
        AndAlso Abs(Me.Tw - MySection.Tw) < Constants.ZERO _
        AndAlso Abs(Me.Rc - MySection.Rc) < Constants.ZERO _
        Then
    Else
      Return False
    End If

    Return True


  End Function

  ''' <summary>
  ''' Loads rolled dimensions from FilePORTAL.SectionsNew for Gamme and Etiquette. Fields change
  ''' only when lOK is True after the lookup.
  ''' </summary>
  Public Sub TransfertFromNewBase(ByRef lOK As Boolean)

    Dim MyHaut As Double
    Dim MyLarg As Double
    Dim MyTw As Double
    Dim MyTf As Double
    Dim MyRc As Double
    Dim MyList() As Integer

    RecupereProfileNewBase(FilePORTAL.SectionsNew, Me.Gamme, Me.Etiquette, lOK, MyHaut, MyLarg, MyTf, MyTw, MyRc, MyList)

    If lOK Then
      Me.H = MyHaut
      Me.Bf = MyLarg
      Me.Tf = MyTf
      Me.Tw = MyTw
      Me.Rc = MyRc
      ' An empty list, upper bound -1, leaves IStandard as it was. CShort throws OverflowException
      ' for a value outside the Short range.
      Dim GetUpperBound As Integer = MyList.GetUpperBound(0)
      If GetUpperBound >= 0 Then
        ReDim IStandard(GetUpperBound)
        For MyCpt As Integer = 0 To GetUpperBound
          IStandard(MyCpt) = CShort(MyList(MyCpt))
        Next
      End If
      Me.TypeOfProfile = enu_TypeOfProfile.Rolled
    End If

  End Sub

  ''' <summary>
  ''' Reads the PRS catalogue by Gamme and Etiquette and marks the section as Welded_Catalogue, so
  ''' fillet terms are 0.
  ''' </summary>
  Public Sub TransfertFromCataloguePRS()

    Me.H = CataloguePRS(Me.Gamme).PRS(Me.Etiquette).H
    Me.Bf = CataloguePRS(Me.Gamme).PRS(Me.Etiquette).Bf
    Me.Tf = CataloguePRS(Me.Gamme).PRS(Me.Etiquette).Tf
    Me.Tw = CataloguePRS(Me.Gamme).PRS(Me.Etiquette).Tw
    Me.Rc = CataloguePRS(Me.Gamme).PRS(Me.Etiquette).Rc
    Me.TypeOfProfile = enu_TypeOfProfile.Welded_Catalogue

  End Sub
  ''' <summary>
  ''' Gamme becomes "PRS". Etiquette must be a key of the dictionary, or the lookup throws
  ''' KeyNotFoundException.
  ''' </summary>
  Public Sub TransfertFromCataloguePRSDimensions(ByVal CataloguePRSDimensions As Dictionary(Of String, cls_Section))

    Me.Gamme = "PRS"
    Me.H = CataloguePRSDimensions(Me.Etiquette).H
    Me.Bf = CataloguePRSDimensions(Me.Etiquette).Bf
    Me.Tf = CataloguePRSDimensions(Me.Etiquette).Tf
    Me.Tw = CataloguePRSDimensions(Me.Etiquette).Tw
    Me.Rc = CataloguePRSDimensions(Me.Etiquette).Rc
    Me.TypeOfProfile = enu_TypeOfProfile.Welded_Dimensions

  End Sub

  Public Function zG() As Double
    ' Position du centre de gravité par rapport à la fibre extérieure
    ' de la semelle inférieure (sans renforcement)

    zG = Me.H / 2
  End Function

  Public Function Hw() As Double
    ' Hauteur de l'âme (sans renforcement)

    Hw = Me.H - 2 * Me.Tf
  End Function

  ''' <summary>
  ''' Four fillets are included; Ac is 0 for welded profiles.
  ''' </summary>
  Public Function A() As Double
    ' Aire du profil sans renforcement

    A = 2 * Me.Af + 4 * Me.Ac + Me.Aw

  End Function

  Public Function Avy() As Double
    ' Surface de cisaillement de l'âme par rapport à l'axe
    ' y.y du profil (sans prendre en compte renforcement)

    Avy = 2 * Me.Af

  End Function

  ''' <summary>
  ''' Shear area for loads along z. The first term is the rolled shear area including fillets, with
  ''' RCtemp = 0 for welded profiles; the second is eta*Hw*Tw, and the larger one is returned.
  ''' Example: Hw = 0.28, Tw = 0.01 and eta = 1.2 give 0.00336 for the second term.
  ''' </summary>
  Public Function Avz(ByVal eta As Double) As Double
    ' Surface de cisaillement de l'âme par rapport à l'axe
    ' y.y du profil (sans prendre en compte renforcement)


    ' Dans le cas général on considère que Av = max (Avz dans PRS, âme dans PRS)
    ' Dans l'EC3-92 on a plutôt Av = 1.04 * Aw

    Dim RCtemp As Double = 0
    If Me.TypeOfProfile = enu_TypeOfProfile.Rolled Then
      RCtemp = Rc
    End If

    Avz = Math.Max(4 * Me.Ac + Me.Aw + Me.Tf * (Me.Tw + 2 * RCtemp), eta * Me.Hw * Me.Tw)


  End Function


  ''' <summary>
  ''' Steiner terms about mid height: flanges at H/2 - Tf/2, fillets at H/2 - Tf - zGc.
  ''' </summary>
  Public Function Iyy() As Double
    ' Moment quadratique batonnet du profil par rapport à l'axe yy
    ' sans renforcement


    Iyy = 2 * (Me.Iyf + Me.Af * ((Me.H / 2 - Me.Tf / 2) ^ 2)) _
                    + Me.Iyw + 4 * (Me.Ic + Me.Ac * (Me.H / 2 - Me.Tf - Me.zGc) ^ 2)


  End Function

  Public Function Izz() As Double
    ' Moment quadratique batonnet du profil par rapport à l'axe zz
    ' sans renforcement


    Izz = 2 * Me.Izf + Me.Izw + 4 * (Me.Ic + Me.Ac * (Me.Tw / 2 + Me.zGc) ^ 2)

  End Function

  ''' <summary>
  ''' The extreme fibre is at H/2 because zG is H/2.
  ''' </summary>
  Public Function Wely() As Double
    ' Module de flexion élastique sans renforcement
    ' par rapport à yy

    Wely = 2 * Iyy() / Me.H
  End Function

  Public Function Welz() As Double
    ' Module de flexion élastique sans renforcement
    ' par rapport à zz

    Welz = 2 * Izz() / Me.Bf

  End Function


  ''' <summary>
  ''' First moments of the half section about mid height, doubled.
  ''' </summary>
  Public Function Wply() As Double
    ' Module de flexion plastique sans renforcement
    ' par rapport à yy

    Wply = 2 * (Me.Aw / 2 * Me.Hw / 4 + Me.Af * (Me.H / 2 - Me.Tf / 2) _
              + 2 * Me.Ac * (Me.H / 2 - Me.Tf - Me.zGc))


  End Function


  Public Function Wplz() As Double
    ' Module de flexion plastique sans renforcement
    ' par rapport à zz

    Wplz = 2 * (2 * Me.Af / 2 * Me.Bf / 4 + Me.Aw / 2 * Me.Tw / 4 _
                     + 2 * Me.Ac * (Me.Tw / 2 + Me.zGc))

  End Function


  ''' <summary>
  ''' Torsion starts at Darwish, so the plate and fillet sum of the Else branch applies unless it is
  ''' changed. The PriroNor branch adds Eta only for rolled profiles.
  ''' </summary>
  Public Function It() As Double
    ' Moment de torsion pure du profil (sans renforcement)
    ' CODEC Eurocode 3-92 et Valeurs Selon Label Portal V8.2

    ' Torsion = enu_Torsion.PriroNor ou Torsion = enu_Torsion.Darwish

    ' Remarque:
    ' La prise en compte du terme:
    ' ETA = TW/Tf * (0.1 * RC / TF + 0.15) * (((TF + RC) ^ 2 + TW * (RC + TW / 4)) / (2 * RC + TF)) ^ 4
    ' est optionnelle (par note de calcul, valeur 94.44 = 0.4927eE+5 pour un IPE220)
    ' Cette valeur de ETA est nulle dans le cas des tôles soudées.


    Dim Eta As Double

    If Me.Torsion = enu_Torsion.PriroNor Then
      Eta = 0
      If Me.TypeOfProfile = enu_TypeOfProfile.Rolled Then
        Eta = 2 * Me.Tw / Me.Tf * (0.1 * Me.Rc / Me.Tf + 0.15) * _
          (((Me.Tf + Me.Rc) ^ 2 + Me.Tw * (Me.Rc + Me.Tw / 4)) / (2 * Me.Rc + Me.Tf)) ^ 4
      End If

      It = 2 / 3 * Me.Bf * (Me.Tf ^ 3) * (1 - 0.63 * Me.Tf / Me.Bf * _
        (1 - (Me.Tf ^ 4) / 12 / (Me.Bf ^ 4))) _
         + 1 / 3 * (Me.Tw ^ 3) * (Me.H - 2 * Me.Tf) + Eta
    Else
      It = 2 * Me.Itf + 2 * Me.Itc(Me.Tf) + Me.Itw
    End If

  End Function


  ''' <summary>
  ''' The flange centroids are H - Tf apart.
  ''' </summary>
  Public Function Iw() As Double
    ' Moment d'inertie de gauchissement du profil

    Iw = 1 / 4 * Me.Izz() * (Me.H - Me.Tf) ^ 2

  End Function

  ''' <summary>
  ''' R is Rc for rolled profiles and Rc*Sqrt(2) for welded ones, so welded flanges lose a root
  ''' width even though Ac is 0.
  ''' </summary>
  Public Function Cf() As Double
    ' Largeur de la semelle comprimée sans les renforcement


    Cf = Me.Bf / 2 - Me.Tw / 2 - Me.R

  End Function


  Public Function Cw() As Double
    ' Hauteur de l'âme comprimée sans les renforcement

    Cw = Me.H - 2 * Me.Tf - 2 * Me.R
  End Function

  Public Function iy() As Double
    ' Rayon de giration par rapport à y-y sans renforcement

    iy = Math.Sqrt(Me.Iyy / Me.A)

  End Function

  Public Function iz() As Double
    ' Rayon de giration par rapport à z-z sans renforcement

    iz = Math.Sqrt(Me.Izz / Me.A)

  End Function

  ''' <summary>
  ''' The shear centre is taken at the centroid here, so no offset is added, unlike Hi0.
  ''' </summary>
  Public Function i0() As Double
    ' Rayon de giration par rapport au centre de torsion sans renforcement

    i0 = Math.Sqrt((Me.Iyy + Me.Izz) / Me.A)

  End Function


  ''' <summary>
  ''' Example: Rc = 0.005 gives R = 0.005 when rolled and about 0.00707 when welded.
  ''' </summary>
  Public Function R() As Double
    ' Congé d'extrémité sans renforcement
    ' Tôles PRS: rc = Deltar
    ' Tôles Ipe: R = Sqrt(2)*rc

    If Me.TypeOfProfile = enu_TypeOfProfile.Rolled Then
      ' Cas des profile laminés (euronorm, ipe, ...)
      R = Me.Rc
    Else
      ' Cas des tôles paramètriques soudées (Base PRS)
      R = Me.Rc * Math.Sqrt(2)
    End If

  End Function


  Public Function betaz() As Double
    ' Angle de dévirivage de l'âme en cas de poutre non symétrique par 
    ' rapport à l'axe z-z. Ce qui n'est pa le cas normalement puisque on dispose 
    ' d'une symétrie selon y-y

    betaz = 0
  End Function

  Public Function zS() As Double
    ' Position du centre de torsion par rapport à la 
    ' fibre supérieure du tronçon ( ici on a une symétrie par rapport à l'axe y-y)

    zS = 0

  End Function


  ''' <summary>
  ''' Flange class from the outstand ratio c_tf. Example with fy = 2.35E+8: c_tf = 9.5 gives class
  ''' 2, and c_tf = 15 gives class 4.
  ''' </summary>
  Public Function ClasseSemelle(ByVal fy As Double) As Short

    ' Calcul de la classe de la semelle d'un profil par rapport à une limite
    ' élastique fy (fournie en argument de cette fonction)

    Dim ek As Double

    ek = Sqrt(2.35E+8 / fy)


    Dim Temp As Double
    Temp = Me.c_tf

    If Temp <= 9 * ek Then
      ClasseSemelle = 1
    ElseIf Temp <= 10 * ek Then
      ClasseSemelle = 2
    ElseIf Temp <= 14 * ek Then
      ClasseSemelle = 3
    Else
      ClasseSemelle = 4
    End If

  End Function
  ''' <summary>
  ''' Returns the web and flange classes of the plain section for the yield fy under NEd,
  ''' compression positive, and MEd. Both ByRef outputs are always set.
  ''' </summary>
  Public Sub ClasseSection(ByVal fy As Double, _
    ByVal NEd As Double, _
    ByVal MEd As Double, _
    ByRef ClassWeb As Short, _
    ByRef ClassFlange As Short)
    
    ' Calcul de la classe de la section par rapport à une limite
    ' élastique fy (fournie en argument de cette fonction)
    ' ce calcul se fait en considérant l'interaction (NEd, MEd) actuelle
    ' sur le profil

    'NEd: effort normal de compression> 0 sinon de traction < 0
    'MEd: moment de flexion autour de l'axe Y-Y

    Dim ek As Double

    ' fy must be in the same units as 2.35E+8. fy = 2.35E+8 gives ek = 1, and fy = 3.55E+8 gives
    ' ek of about 0.81.
    ek = Sqrt(2.35E+8 / fy)


    ' Calcul du taux de compression fonction de (NEd,MEd)
    Dim alpha As Double = 2 * NEd / (Me.A * fy) - 1

    ' alpha runs from -1 at NEd = 0 to 1 at NEd = A*fy. These branches force it to 1 for an axial
    ' force alone or beyond the plastic force. Tension without moment keeps the formula value.
    If (Math.Abs(MEd) <= Constants.ZERO) AndAlso (NEd > Constants.ZERO) Then
      ' Cas de l'effort normal seul
      alpha = 1
    ElseIf NEd > Me.A * fy Then
      ' L'effort normal est supérieur à NPL
      alpha = 1
    End If

    ' Partie 1-1 Calcul de Psi
    Dim psi As Double
    ' psi is the compressed share of the web under plastic stresses, 0.5 in pure bending. It is
    ' only used while |NEd| stays below the web force over the straight part, Tw*(H - 2*Tf - 2*Rc)
    ' for rolled profiles. Beyond that the web is taken as fully compressed (1) or not compressed
    ' (0).
    If (Math.Abs(MEd) > Constants.ZERO) AndAlso (Math.Abs(NEd) < (Me.A - 2 * Me.Bf * Me.Tf - 0.8584073464102069 * (Me.Rc ^ 2) - 2 * Me.Rc * Me.Tw) * fy) Then
      ' Example: NEd = 0.2*Hw*Tw*fy gives psi = (1 + 0.2)/2 = 0.6.
      psi = (1 + NEd / (Me.Hw * Me.Tw * fy)) / 2
    Else
      If NEd > 0 Then
        psi = 1
      Else
        psi = 0
      End If
    End If

    ' Partie 1-2 Calcul des classes de la section

    ' Première partie: Cas d'un effort normal de compression positif et l'axe
    ' Neutre passe par l'âme


    If psi > 0 Then

      ' The flange class depends on fy only; NEd and MEd decide only whether this branch is taken.
      ClassFlange = Me.ClasseSemelle(fy)
      ' La semelle comprimee ne peut pas avoir une classe superieure
      ' à la classe
      ' Semelle repr(c'est le plus defavorable).

      If psi > 0.5 AndAlso Me.c_tw <= 396 * ek / (13 * psi - 1) Then
        ' The limits meet at psi = 0.5. 396*ek/(13*0.5 - 1) and 36*ek/0.5 both give 72*ek, and the
        ' class 2 pair 456 and 41.5 both give about 83*ek.
        ClassWeb = 1
      ElseIf psi <= 0.5 AndAlso Me.c_tw <= 36 * ek / psi Then
        ClassWeb = 1
      ElseIf psi > 0.5 AndAlso Me.c_tw <= 456 * ek / (13 * psi - 1) Then
        ClassWeb = 2
      ElseIf psi <= 0.5 AndAlso Me.c_tw <= 41.5 * ek / psi Then
        ClassWeb = 2
      ElseIf (alpha > -1 AndAlso Me.c_tw <= 42 * ek / (0.67 + 0.33 * alpha)) _
      OrElse ((alpha <= -1) AndAlso Me.c_tw <= 62 * ek * (1 - alpha) * Sqrt(-alpha)) Then
        ' Class 3 uses alpha, not psi. 42*ek/(0.67 + 0.33*alpha) is 42*ek in uniform compression
        ' and about 124*ek at alpha = -1, where 62*ek*(1 - alpha)*Sqrt(-alpha) also gives 124*ek.
        ClassWeb = 3
      Else
        ClassWeb = 4
      End If

    Else

      ' Deuxieme partie: Cas des efforts normaux " alpha < 0 ", l'axe neutre est
      ' situé en de de l'âme

      ClassWeb = 1
      ' Tension without moment leaves the flange fully in tension, so class 1 is returned without
      ' reading c_tf.
      If Math.Abs(MEd) <= Constants.ZERO AndAlso NEd < -Constants.ZERO Then
        ' Cas de l'effort normal de traction
        ClassFlange = 1
        Return
      ElseIf NEd < -(Me.A - 2 * Me.Bf * Me.Tf) * fy Then
        ' Domaine des tractions pures pour une déformation uniforme
        ClassFlange = 1
        ' Tension beyond the force of everything except the two flanges also keeps both flanges in
        ' tension, so class 1 again.
        Return
      End If

      Dim Temp As Double
      Temp = Me.c_tf

      ' These are the thresholds of ClasseSemelle: class 1 up to 9*ek, class 2 up to 10*ek, class
      ' 3 up to 14*ek.
      If Temp <= 9 * ek Then
        ClassFlange = 1
      ElseIf Temp <= 10 * ek Then
        ClassFlange = 2
      ElseIf Temp <= 14 * ek Then
        ClassFlange = 3
      Else
        ClassFlange = 4
      End If

    End If

  End Sub


  ''' <summary>
  ''' Classes of the flange and of the upper and lower web panels of a haunched section. NEd and MEd
  ''' arrive as Single. All three outputs start at 1 and only rise.
  ''' </summary>
  Public Sub ClasseJarret(ByVal fyf As Double, ByVal fyw As Double, _
    ByVal NEd As Single, ByVal MEd As Single, ByVal MyJarret As Struc_Jarret, _
    ByRef ClassFlange As Short, ByRef ClassWebSup As Short, ByRef ClassWebInf As Short)


    ' Calcul de la classe profil d'un profil jarreter par rapport à une limite
    ' élastique fyf, fyw (fournie en argument de cette fonction)

    ' Algo:

    ' /!\ Environ 3x plus vite que ANP + CalculClasseSection + Effective(x3)
    ' et plus précis! (lecture directe de ANP sur des tables de courbures et pas
    ' besoin de réitérer le calcule: on dessine la courbe une seule fois!)

    ' 1- on obtient ANP
    ' 2- on détermine par rapport à ANP la classe de l'âme et de la semelle


    ' Attention:
    ' ----------
    ' Ici pas de correction par rapport à Tw saillant et Tw non saillant
    ' car si jarretage il y a, seul le cas Tw non saillant est possible

    ' Attention:
    ' ----------
    ' Cette fonction est faite pour étudier le poteau enligne
    ' de la partie basse du jarret, en cas de Dh=Hs il faudra lancer deux 
    ' étude:   un étude des parties saillantes
    '          un étude des parties non saillantes



    Dim ek As Double
    Dim Temp0 As Short
    Dim Psi As Double
    Dim DeltaZ2 As Double
    Dim DeltaZ3 As Double

    ek = Sqrt(2.35E+8 / fyw)

    ' Situer le niveau du centre de gravité A par rapport à ANP

    Dim MyANP As Double = HCalculzANP(fyf, fyw, NEd, MEd, MyJarret)


    ' Temp0 = 1 only for rolled profiles. It switches the fillet height Rc in or out of every
    ' level compared below.
    Temp0 = 1
    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Temp0 = 0

    ClassFlange = 1
    ClassWebSup = 1
    ClassWebInf = 1

    ' MEd > 0 uses the layout drawn below, with the top compressed. MEd = 0 or less uses the
    ' flipped layout of the tension branch.
    If MEd > 0 Then
      ' Cas projet
      '  ______________________ Y/Dh
      ' |         |            |
      ' |   1     |     3      |
      ' |________ | __Hs______ |
      ' |         | /\         |
      ' |    2    | ||         |
      ' |         | Hwr        |
      ' |_________| \/_________| ANP


      If MyANP < MyJarret.Dh - Me.Tf Then
        ' The flange is classed only when the axis lies below its inner face; otherwise it stays
        ' at class 1.
        ClassFlange = Me.ClasseSemelle(fyf)
        ' La semelle comprimee ne peut pas avoir une classe supérieur
        ' à la classe semelle representative (c'est le plus défavorable).
      End If

      ' Partie Web Sup

      If MyANP < Me.Hr(MyJarret) + Me.Tf + Me.Rc * Temp0 Then
        ' 2    => Section pleinement courbe

        psi = 1

      ElseIf MyANP < MyJarret.Dh - Me.Tf - Me.Rc * Temp0 Then
        ' 3    => Section partiellement courbe

        psi = (MyJarret.Dh - Me.Tf - Me.Rc * Temp0 - MyANP) / _
              (Me.H - 2 * Me.Tf - 2 * Me.Rc * Temp0)

        ' psi is clamped to 0..1 so the limits below keep their range.
        If psi > 1 Then psi = 1
        If psi < 0 Then psi = 0

      Else
        ' 1      => Section plastique
        psi = 0

      End If

      ' psi at or below 0.01 keeps class 1. 36*ek/0.01 is already 3600*ek, and psi = 0 would
      ' divide by zero.
      If psi > 0.01 Then

        If psi >= 0.5 Then
          If Me.c_tw > 396 * ek / (13 * psi - 1) Then
            ClassWebSup = 2
            If Me.c_tw > 456 * ek / (13 * psi - 1) Then ClassWebSup = 3
          End If
        Else
          If Me.c_tw > 36 * ek / psi Then
            ClassWebSup = 2
            If Me.c_tw > 41.5 * ek / psi Then ClassWebSup = 3
          End If
        End If

      End If


      ' 3 Classe web 4
      If ClassWebSup = 3 Then


        ' These are the heights of the two ends of the upper web panel above the haunched centroid
        ' HzG.
        DeltaZ3 = MyJarret.Dh - Me.Tf - Me.Rc * Temp0 - Me.HzG(MyJarret)
        DeltaZ2 = Me.Hr(MyJarret) + Me.Tf + Me.Rc * Temp0 - Me.HzG(MyJarret)

        ' Psi and psi are one variable, because Visual Basic names ignore case. This line replaces
        ' the plastic ratio found above with an elastic stress ratio built from the centroid HzG
        ' and the area HA. DeltaZ2 and DeltaZ3 are the heights of the panel ends above that
        ' centroid.
        Psi = NEd / (Me.HA(MyJarret) * fyf) + (1 - NEd / (Me.HA(MyJarret) * fyf)) * DeltaZ2 / DeltaZ3
        ' The value -1 chooses between the two class 4 limits, as in ClasseSection.
        If Psi > -1 Then
          If Me.c_tw > 42 * ek / (0.67 + 0.33 * Psi) Then
            ClassWebSup = 4
          End If
        Else
          If Me.c_tw > 62 * ek * (1 - Psi) * Sqrt(-Psi) Then
            ClassWebSup = 4
          End If
        End If

      End If

      ' Partie Web Inf

      If MyANP < Me.Hr(MyJarret) Then
        'A  => Section pleinement courbe

        If MyANP < Me.Tf + Me.Rc * Temp0 Then
          ' A0
          psi = 1
        Else
          ' A1
          psi = (Hr(MyJarret) - MyANP) / (Me.Hr(MyJarret) - Me.Tf - Me.Rc * Temp0)
          If psi > 1 Then psi = 1
          If psi < 0 Then psi = 0
        End If

        ' The lower panel is checked with c_twr, the web between the middle and bottom flanges. It
        ' is reached only when the axis lies below Hr; otherwise the lower panel keeps class 1.
        If psi >= 0.5 Then
          If Me.c_twr(MyJarret) > 396 * ek / (13 * psi - 1) Then
            ClassWebInf = 2
            If Me.c_twr(MyJarret) > 456 * ek / (13 * psi - 1) Then ClassWebInf = 3
          End If
        Else
          If Me.c_twr(MyJarret) > 36 * ek / psi Then
            ClassWebInf = 2
            If Me.c_twr(MyJarret) > 41.5 * ek / psi Then ClassWebInf = 3
          End If
        End If

      End If

      ' 3 Classe web 4
      If ClassWebInf = 3 Then


        DeltaZ3 = Me.Hr(MyJarret) - Me.HzG(MyJarret)
        DeltaZ2 = Me.Tf + Me.Rc * Temp0 - Me.HzG(MyJarret)

        Psi = NEd / (Me.HA(MyJarret) * fyf) + (1 - NEd / (Me.HA(MyJarret) * fyf)) * DeltaZ2 / DeltaZ3
        If Psi > -1 Then
          If Me.c_twr(MyJarret) > 42 * ek / (0.67 + 0.33 * Psi) Then
            ClassWebInf = 4
          End If
        Else
          If Me.c_twr(MyJarret) > 62 * ek * (1 - Psi) * Sqrt(-Psi) Then
            ClassWebInf = 4
          End If
        End If

      End If

    Else
      ' Cas Traction
      ' ------------
      ' Attention Profile orienté de manière opposé au cas projet

      '    ANP (Traction)        |
      '  ___________ Dh          |
      ' |        |___________   |
      ' |   3    | /\        |   |
      ' |________| ||        | Hs|____________________ y/Dp
      ' |        | Hwr       |   |
      ' |   2    | \/    1   |   |
      ' |________|___________|___|

      ' Partie Semelle
      If MyANP > Me.Tf Then
        ' In this layout the compressed flange is at the bottom, so it is classed once the axis is
        ' above Tf.
        ClassFlange = Me.ClasseSemelle(fyf)
        ' La semelle comprimee ne peut pas avoir une classe supérieur
        ' à la classe semelle representative (c'est le plus défavorable).
      End If

      ' Partie Web Infe

      If MyANP > Me.Hr(MyJarret) + Me.Tf + Me.Rc * Temp0 Then
        'A  => Section pleinement courbe
        psi = 1
      ElseIf MyANP > Me.Tf + Me.Rc * Temp0 Then
        ' Partiellement courbe
        psi = (MyANP - Me.Tf - Me.Rc * Temp0) / (Me.Hr(MyJarret) - Me.Tf - Me.Rc * Temp0)
        If psi > 1 Then psi = 1
        If psi < 0 Then psi = 0
      Else
        ' Partiellement courbe
        psi = 0
      End If

      If psi > 0.01 Then
        ' Presence partie courbe et droite !
        ' en theorie si forte presence de courbe => extrapoler
        ' le calcul en utilisant le psi (calcul plus précis!)
        ' --------------------------------------------------

        ClassWebInf = 1

        If psi >= 0.5 Then
          If Me.c_twr(MyJarret) > 396 * ek / (13 * psi - 1) Then
            ClassWebInf = 2
            If Me.c_twr(MyJarret) > 456 * ek / (13 * psi - 1) Then ClassWebInf = 3
          End If
        Else
          If Me.c_twr(MyJarret) > 36 * ek / psi Then
            ClassWebInf = 2
            If Me.c_twr(MyJarret) > 41.5 * ek / psi Then ClassWebInf = 3
          End If
        End If

      End If

      If ClassWebInf = 3 Then

        ' The panel ends swap compared with the MEd > 0 branch because the compressed side is now
        ' the bottom.
        DeltaZ3 = Me.Tf + Me.Rc * Temp0 - Me.HzG(MyJarret)
        DeltaZ2 = Me.Hr(MyJarret) - Me.HzG(MyJarret)

        Psi = NEd / (Me.HA(MyJarret) * fyf) + (1 - NEd / (Me.HA(MyJarret) * fyf)) * DeltaZ2 / DeltaZ3
        If Psi > -1 Then
          If Me.c_twr(MyJarret) > 42 * ek / (0.67 + 0.33 * Psi) Then
            ClassWebInf = 4
          End If
        Else
          If Me.c_twr(MyJarret) > 62 * ek * (1 - Psi) * Sqrt(-Psi) Then
            ClassWebInf = 4
          End If
        End If

      End If

      ' Partie Web Sup

      If MyANP > Me.Hr(MyJarret) + Me.Tf + Me.Rc * Temp0 Then
        'A  => Section pleinement courbe

        If MyANP > MyJarret.Dh - Me.Tf - Me.Rc * Temp0 Then
          ' A0
          psi = 1
        Else
          ' A1
          psi = (MyANP - Me.Hr(MyJarret) - Me.Tf - Me.Rc * Temp0) / _
                 (Me.H - 2 * Me.Tf - 2 * Me.Rc * Temp0)
          If psi > 1 Then psi = 1
          If psi < 0 Then psi = 0
        End If

        If psi >= 0.5 Then
          If Me.c_tw > 396 * ek / (13 * psi - 1) Then
            ClassWebSup = 2
            If Me.c_tw > 456 * ek / (13 * psi - 1) Then ClassWebSup = 3
          End If
        Else
          If Me.c_tw > 36 * ek / psi Then
            ClassWebSup = 2
            If Me.c_tw > 41.5 * ek / psi Then ClassWebSup = 3
          End If
        End If

      End If

      ' 3 Classe web 4
      If ClassWebSup = 3 Then

        DeltaZ3 = Me.Hr(MyJarret) + Me.Tf + Me.Rc * Temp0 - Me.HzG(MyJarret)
        DeltaZ2 = MyJarret.Dh - Me.Tf - Me.Rc * Temp0 - Me.HzG(MyJarret)

        Psi = NEd / (Me.HA(MyJarret) * fyf) + (1 - NEd / (Me.HA(MyJarret) * fyf)) * DeltaZ2 / DeltaZ3

        If Psi > -1 Then
          If Me.c_tw > 42 * ek / (0.67 + 0.33 * Psi) Then
            ClassWebSup = 4
          End If
        Else
          If Me.c_tw > 62 * ek * (1 - Psi) * Sqrt(-Psi) Then
            ClassWebSup = 4
          End If
        End If

      End If

    End If

  End Sub


  ''' <summary>
  ''' Effective widths of a web panel of height Mycw. For class 3 or less each output is half of
  ''' Mycw, so callers that remove Mycw - (be1 + be2) remove nothing.
  ''' </summary>
  Public Sub EffectiveWeb(ByVal ClassWeb As Short, ByVal fy As Double, _
    ByVal Psi As Double, ByVal Mycw As Double, _
    ByRef be1 As Double, ByRef be2 As Double)
    ' Calcul des largeurs efficaces d'une âme pour un élément fléchi composé 

    ' be1 est attribué à la partie comprimée si Psi > 0
    ' be2 est attribué à la partie tendue si Psi > 0

    ' be1 est attribué à la partie comprimée si Psi < 0
    ' be2 est attribué à la partie tendue si Psi < 0


    Dim Aire As Double
    Dim ekweb As Double
    Dim MyK As Double
    Dim Landa_P As Double
    Dim Ro As Double

    If ClassWeb <= 3 Then
      ' L'âme n'est pas critique au cloquage local
      ' ------------------------------------------

      be1 = Mycw * 1 / 2
      be2 = Mycw * 1 / 2

    Else
      ' Web cls4 traitée à 3 parties par méthode analytique
      ' ----------------------------------------------------

      Psi = Math.Max(-3, Psi)


      ' Psi is clamped at -3 above. It is ByVal, so the caller keeps its own value.
      ekweb = Sqrt(2.35E+8 / fy)

      ' Claquage du au à la compression (Web)

      If Psi >= 0 Then
        ' Buckling factor: Psi = 1 gives 8.2/2.05 = 4.0, Psi = 0 gives 7.81, Psi = -1 gives 23.88
        ' and Psi = -3 gives 95.68.
        MyK = 8.2 / (1.05 + Psi)
      ElseIf Psi >= -1 Then
        MyK = 7.81 - 6.29 * Psi + 9.78 * (Psi ^ 2)
      Else
        MyK = 5.98 * (1 - Psi) ^ 2
      End If

      ' Plate slenderness. Example: Mycw/Tw = 60, ek = 1 and MyK = 4 give 60/(28.4*2), about 1.06.
      Landa_P = Mycw / Me.Tw / (28.4 * ekweb * Sqrt(MyK))

      If Landa_P <= 0.673 Then
        Ro = 1
      Else
        ' Continuing the example with Psi = 1: Ro = (1.06 - 0.22)/1.12, about 0.75. Ro is never
        ' above 1.
        Ro = Min((Landa_P - 0.055 * (3 + Psi)) / Landa_P ^ 2, 1)
      End If

      ' Calcul des largeurs efficaces de l'âme
      ' --------------------------------------

      If Psi >= 0 Then

        Aire = Ro * Mycw

        ' For Psi = 1 be1 takes 2/4 of the effective width; for Psi = 0 it takes 0.4.
        be1 = 2 / (5 - Psi) * Aire
        be2 = Aire - be1

      Else

        ' Only the compressed length Mycw/(1 - Psi) is reduced. be2 also carries the whole tension
        ' length Mycw*|Psi|/(1 + |Psi|), so with Ro = 1 be1 + be2 equals Mycw.
        Aire = Ro * Mycw / (1 - Psi)

        be1 = Aire * 0.4
        be2 = Aire * 0.6 + Mycw * Abs(Psi) / (1 + Abs(Psi))

      End If


    End If

  End Sub


  ''' <summary>
  ''' Effective width of a whole flange. It returns Bf unchanged for class 3 or less.
  ''' </summary>
  Public Function EffectiveFlange(ByVal ClassFlange As Short, _
    ByVal fy As Double, ByVal Psi As Double) As Double


    ' Calcul de la largeur efficace d'une semelle pour un élément fléchi composé 

    Dim Aire As Double
    Dim ekf As Double
    Dim MyK As Double
    Dim Landa_P As Double
    Dim Ro As Double

    If ClassFlange <= 3 Then
      ' La semelle comprimée n'est pas critique au cloquage local
      ' --------------------------------------------------------
      Return Me.Bf

    Else
      ' Semelle cls4 traitée à 3 parties par méthode analytique
      ' --------------------------------------------------------

      Psi = Math.Max(-3, Psi)
      ' Psi is kept within -3..1; both changes stay inside this call.
      Psi = Math.Min(1, Psi)

      ekf = Sqrt(2.35E+8 / fy)
      ' Outstand buckling factor: 0.43 at Psi = 1 and 0.57 at Psi = 0.
      MyK = 0.57 - 0.21 * Psi + 0.07 * Psi ^ 2

      Landa_P = Me.c_tf / (28.4 * ekf * Sqrt(MyK))

      ' Outstands with a slenderness up to 0.748 stay fully effective.
      If Landa_P <= 0.748 Then
        Ro = 1
      Else
        Ro = (Landa_P - 0.188) / Landa_P ^ 2
        Ro = Min(Ro, 1)
      End If

      ' Calcul des largeurs efficaces de la semelle
      ' -------------------------------------------

      If Psi >= 0 Then

        Aire = Ro * Me.Cf

      Else

        Aire = Ro * Me.Cf / (1 - Psi)
        Aire = Aire + Me.Cf * Abs(Psi) / (1 + Abs(Psi))

      End If


      ' The result is two effective outstands plus the web and both root widths. Example with Ro =
      ' 1 and Psi >= 0: Bf = 0.2, Tw = 0.01 and R = 0.02 give Cf = 0.075 and 0.15 + 0.01 + 0.04 =
      ' 0.2, the full Bf.
      Return 2 * Aire + Me.Tw + 2 * Me.R

    End If

  End Function

  ''' <summary>
  ''' Effective area, centroid shift eN and section moduli of a haunched class 4 section. The first
  ''' pass uses uniform compression for the area and the shift; the second uses bending for the
  ''' moduli.
  ''' </summary>
  Public Sub JarretEfficace(ByVal ClassWebSup As Short, ByVal ClassWebInf As Short, _
    ByVal ClassFlange As Short, ByVal fyf As Double, ByVal fyw As Double, _
    ByVal MEd As Double, ByVal MyJarret As Struc_Jarret, ByRef AireEff As Double, _
    ByRef eN As Double, ByRef WEffSup As Double, ByRef WEffInf As Double)
    ' Jarret cls 4 traité à 3 parties par méthode analytique

    ' Calcul des caractéristiques efficaces d'un section partiellement jarreté

    ' WEffSup est attribué à la partie supérieure
    ' WEffInf est attribué à la partie inférieure

    Dim beta As Double
    Dim b1 As Double
    Dim b2 As Double
    Dim Temp0 As Short
    Dim Aire As Double
    Dim Flexion As Double


    Temp0 = 1
    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Temp0 = 0


    ' Initialiser l'aire et l'inertie avec la section courante non réduite
    ' --------------------------------------------------------------------

    Dim A As Double = Me.HA(MyJarret)
    Dim myFlexion As Double = Me.HzG(MyJarret) * Me.HA(MyJarret)

    ' La semelle
    beta = 1
    ' Aire holds an effective flange width here, not an area. It is computed once with beta = 1
    ' and reused in the bending passes.
    Aire = Me.EffectiveFlange(ClassFlange, fyf, beta)

    ' All three flanges lose (Bf - Aire)*Tf in the compression pass.
    A = A - 3 * (Me.Bf - Aire) * Me.Tf
    myFlexion = myFlexion - (Me.Bf - Aire) * Me.Tf * (MyJarret.Dh - Me.Tf / 2)
    myFlexion = myFlexion - (Me.Bf - Aire) * Me.Tf * (Me.Hr(MyJarret) + Me.Tf / 2)
    myFlexion = myFlexion - (Me.Bf - Aire) * Me.Tf * (Me.Tf / 2)


    ' la partie Web sup

    Me.EffectiveWeb(ClassWebSup, fyw, beta, Me.Cw, b1, b2)
    A = A - (Me.Cw - (b1 + b2)) * Me.Tw
    myFlexion = myFlexion - (Me.Cw - (b1 + b2)) * Me.Tw * (Me.Hr(MyJarret) + Me.H / 2)


    ' La partie Web Inf

    Me.EffectiveWeb(ClassWebInf, fyw, beta, Me.Cwr(MyJarret), b1, b2)
    A = A - (Me.Hwr(MyJarret) - (b1 + b2)) * Me.Tw
    myFlexion = myFlexion - (Me.Hwr(MyJarret) - (b1 + b2)) * Me.Tw * (Me.Hr(MyJarret) - Me.Hwr(MyJarret) / 2)


    ' Le centre de gravité courant
    Dim MyZG As Double = myFlexion / A


    ' Calcul des caractéristiques efficaces
    ' -------------------------------------

    ' Calcul de la section nette
    AireEff = A
    ' Calcul du bras de levier
    eN = MyZG - Me.HzG(MyJarret)


    ' For MEd > 0 only the top flange is reduced. beta becomes the stress ratio at the ends of the
    ' upper web panel, measured from the reduced centroid.
    If MEd > 0 Then


      ' Initialiser l'aire et l'inertie avec la section courante non réduite
      ' --------------------------------------------------------------------

      A = Me.HA(MyJarret)
      myFlexion = Me.HzG(MyJarret) * Me.HA(MyJarret)

      ' La semelle
      A = A - (Me.Bf - Aire) * Me.Tf
      myFlexion = myFlexion - (Me.Bf - Aire) * Me.Tf * (MyJarret.Dh - Me.Tf / 2)

      ' la partie Web sup
      ' -----------------
      ' Le centre de gravité courant
      Dim MyZGP As Double = myFlexion / A

      ' Schéma de calcule
      '  ______________________ Y/Dh
      ' | Be     |    be+R    |
      ' |    1   |     3      |
      ' |        |            |
      ' |__Tf____|___________ |
      ' |           /\       |
      ' |    2      ||       |
      ' |           Hwr      |  R
      ' |___________\/_Tw____|++++++ ANP (autour de YG)

      ' Positionne par rapport à l'axe neutre 
      beta = (Me.Hr(MyJarret) + Me.Tf + Me.R - MyZGP) / (MyJarret.Dh - Me.Tf - Me.R - MyZGP)

      ' Parttie 1
      Me.EffectiveWeb(ClassWebSup, fyw, beta, Me.Cw, b1, b2)
      Dim DeltaH1 As Double = Me.Cw - b1 - b2
      A = A - DeltaH1 * Me.Tw
      myFlexion = myFlexion - DeltaH1 * Me.Tw * (Me.Hr(MyJarret) + Me.Tf + Me.R + b2 + DeltaH1 / 2)

      ' Le centre de gravité efficace
      MyZGP = myFlexion / A


      ' Calcul de la flexion
      ' Cadre droit au dessus de l'axe  neutre

      ' Partie Jarret
      Flexion = Aire * Me.Tf ^ 3 / 12                  ' La semelle
      Flexion = Flexion + Aire * Me.Tf * (MyJarret.Dh - Me.Tf / 2 - MyZGP) ^ 2
      ' Temp0 = 0 removes fillet inertia for welded profiles, where Ic and Ac are 0 anyway.
      Flexion = Flexion + 2 * Me.Ic * Temp0
      Flexion = Flexion + 2 * Me.Ac * (MyJarret.Dh - Me.Tf - Me.zGc - MyZGP) ^ 2 * Temp0

      ' Flexion de la partie effective de l'âme sur le raccord
      Flexion = Flexion + Me.Tw * (b1 + Me.R) ^ 3 / 12
      Flexion = Flexion + Me.Tw * (b1 + Me.R) * (MyJarret.Dh - Me.Tf - (b1 + Me.R) / 2 - MyZGP) ^ 2

      ' Flexion de la partie effective de l'âme raccord
      Flexion = Flexion + Me.Tw * (b2 + Me.R) ^ 3 / 12
      Flexion = Flexion + Me.Tw * (b2 + Me.R) * (Me.Hr(MyJarret) + Me.Tf + (b2 + Me.R) / 2 - MyZGP) ^ 2

      ' Flexion sur le raccord
      Flexion = Flexion + 2 * Me.Ic * Temp0
      Flexion = Flexion + 2 * Me.Ac * (Me.Hr(MyJarret) + Me.Tf + Me.zGc - MyZGP) ^ 2 * Temp0 'Temp0 define if section is rolled

      ' Flexion du cadre droit
      Flexion = Flexion + Me.Bf * Me.Tf ^ 3 / 12
      Flexion = Flexion + Me.Bf * Me.Tf * (Me.Hr(MyJarret) + Me.Tf / 2 - MyZGP) ^ 2

      Flexion = Flexion + Me.Tw * (Me.Hr(MyJarret) - Me.Tf) ^ 3 / 12
      Flexion = Flexion + Me.Tw * (Me.Hr(MyJarret) - Me.Tf) * (Me.Tf + (Me.Hr(MyJarret) - Me.Tf) / 2 - MyZGP) ^ 2

      ' Partie Poteau
      Flexion = Flexion + 2 * Me.Ic * Temp0
      Flexion = Flexion + 2 * Me.Ac * (Me.Tf + Me.zGc - MyZGP) ^ 2 * Temp0 'Temp0 define if section is rolled


      Flexion = Flexion + Me.Bf * Me.Tf ^ 3 / 12
      Flexion = Flexion + Me.Bf * Me.Tf * (Me.Tf / 2 - MyZGP) ^ 2

      ' Les modules de flexions

      WEffSup = Flexion / (MyJarret.Dh - MyZGP)
      ' The moduli use the distance from the effective centroid to the top at Dh and to the base
      ' at 0.
      WEffInf = Flexion / MyZGP


    Else

      ' Cas de la traction

      ' Initialiser l'aire et l'inertie avec la section courante non réduite
      ' --------------------------------------------------------------------

      A = Me.HA(MyJarret)
      myFlexion = Me.HzG(MyJarret) * Me.HA(MyJarret)

      ' Correction aire (la semelle)
      A = A - (Me.Bf - Aire) * Me.Tf
      ' In the tension case the reduced flange is the bottom one, at mid height Tf/2.
      myFlexion = myFlexion - (Me.Bf - Aire) * Me.Tf * (Me.Tf / 2)

      ' la partie Web Inf
      ' -----------------

      ' Le centre de gravité courant
      Dim MyZGM As Double = myFlexion / A

      ' Schéma de calcule
      ' _______________ Y/Dh
      ' Cadre inf projet
      '  ______________
      ' | Be  Tf       |
      ' |    1  Tf     |   R
      ' |      \/ Tw   |++____ ANP (autour de YG)
      ' |_____________|
      ' |      /\     | R
      ' |     2||     |++++_
      ' |      Hwr    |
      ' |      \/     |
      ' |_____________|
      ' | Be     3    | Tf
      ' |_____________|

      ' Positionne par rapport à l'axe neutre 
      beta = (Me.Hr(MyJarret) - MyZGM) / (Me.Tf + Me.R - MyZGM)

      ' Parttie 1
      Me.EffectiveWeb(ClassWebInf, fyw, beta, Me.Cwr(MyJarret), b1, b2)
      Dim DeltaH1 As Double = Me.Hwr(MyJarret) - b1 - b2
      A = A - DeltaH1 * Me.Tw
      myFlexion = myFlexion - DeltaH1 * Me.Tw * (Me.Tf + Me.R + b1 + DeltaH1 / 2)

      ' Le centre de gravité efficace
      MyZGM = myFlexion / A


      ' Calcul de la flexion

      ' Flexion de la semelle 
      Flexion = Me.Bf * Me.Tf ^ 3 / 12                  ' La semelle
      Flexion = Flexion + Me.Bf * Me.Tf * (MyJarret.Dh - Me.Tf / 2 - MyZGM) ^ 2
      Flexion = Flexion + 2 * Me.Ic * Temp0
      Flexion = Flexion + 2 * Me.Ac * (MyJarret.Dh - Me.Tf - Me.zGc - MyZGM) ^ 2 * Temp0

      ' Flexion de l'ame inf de Travurte
      Flexion = Flexion + Me.Tw * (Me.H - 2 * Me.Tf) ^ 3 / 12
      Flexion = Flexion + Me.Tw * (Me.H - 2 * Me.Tf) * (Me.Hr(MyJarret) + Me.H / 2 - MyZGM) ^ 2


      ' Flexion sur le raccord
      Flexion = Flexion + 2 * Me.Ic * Temp0
      Flexion = Flexion + 2 * Me.Ac * (Me.Hr(MyJarret) + Me.Tf + Me.zGc - MyZGM) ^ 2 * Temp0 'Temp0 define if section is rolled

      ' Flexion du cadre droit
      Flexion = Flexion + Me.Bf * Me.Tf ^ 3 / 12
      Flexion = Flexion + Me.Bf * Me.Tf * (Me.Hr(MyJarret) + Me.Tf / 2 - MyZGM) ^ 2

      Flexion = Flexion + Me.Tw * (b2) ^ 3 / 12
      Flexion = Flexion + Me.Tw * (b2) * (Me.Hr(MyJarret) - b2 / 2 - MyZGM) ^ 2

      Flexion = Flexion + Me.Tw * (Me.R + b1) ^ 3 / 12
      Flexion = Flexion + Me.Tw * (Me.R + b1) * (Me.Tf + (Me.R + b1) / 2 - MyZGM) ^ 2

      ' Partie Poteau
      Flexion = Flexion + 2 * Me.Ic * Temp0
      Flexion = Flexion + 2 * Me.Ac * (Me.Tf + Me.zGc - MyZGM) ^ 2 * Temp0


      Flexion = Flexion + Aire * Me.Tf ^ 3 / 12
      Flexion = Flexion + Aire * Me.Tf * (Me.Tf / 2 - MyZGM) ^ 2

      ' Les modules de flexions

      WEffSup = Flexion / (MyJarret.Dh - MyZGM)
      WEffInf = Flexion / MyZGM

    End If

  End Sub



  ''' <summary>
  ''' Class 4 effective properties of the plain section. AireEff and eN come from uniform
  ''' compression, and WeffySup and WeffyInf from bending with only the top flange reduced.
  ''' </summary>
  Public Sub SectionEfficace(ByVal ClassWeb As Short, ByVal ClassFlange As Short, _
    ByVal fy As Double, ByRef AireEff As Double, ByRef eN As Double, _
    ByRef WeffySup As Double, ByRef WeffyInf As Double)

    ' Classe 4 traitée à 3 parties par méthode analytique
    ' WeffySup est attribué à la partie supérieure
    ' WeffyInf est attribué à la partie inférieure

    Dim beta As Double
    Dim b1 As Double
    Dim b2 As Double
    Dim Temp0 As Short
    Dim Aire As Double
    Dim Flexion As Double


    ' Calcul de la flexion des renffort en cas de profil soudé
    ' --------------------------------------------------------
    Temp0 = 1
    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Temp0 = 0


    ' Intialiser l'aire et l'inertie avec la section courante non réduite
    ' -------------------------------------------------------------------
    Dim A As Double = Me.A
    Dim myflexion As Double = Me.zG * Me.A


    ' La semelle
    beta = 1
    Aire = Me.EffectiveFlange(ClassFlange, fy, beta)

    ' Both flanges are reduced for uniform compression. The web loses Cw - (b1 + b2), which is
    ' zero for class 3 or less.
    A = A - 2 * (Me.Bf - Aire) * Me.Tf
    myflexion = myflexion - (Me.Bf - Aire) * Me.Tf * (Me.H - Me.Tf / 2)
    myflexion = myflexion - (Me.Bf - Aire) * Me.Tf * (Me.Tf / 2)


    ' L'âme

    Me.EffectiveWeb(ClassWeb, fy, beta, Me.Cw, b1, b2)
    Dim DeltaH1 As Double = Me.Cw - (b1 + b2)
    A = A - DeltaH1 * Me.Tw
    ' The removed web strip is placed at H/2, the middle of the web.
    myflexion = myflexion - DeltaH1 * Me.Tw * (Me.H / 2)


    ' Le centre de gravité courant
    Dim myZG As Double = myflexion / A


    ' Calcul des caractéristiques efficaces
    ' --------------------------------------

    ' Aire nette

    AireEff = A

    ' Calcul du bras de levier
    eN = myZG - Me.zG


    ' Initialiser l'aire et l'inertie avec la section courante non réduite
    ' --------------------------------------------------------------------
    A = Me.A
    myflexion = Me.zG * Me.A

    ' Bending pass: only the top flange is reduced, and the centroid moves down.
    A = A - (Me.Bf - Aire) * Me.Tf
    myflexion = myflexion - (Me.Bf - Aire) * Me.Tf * (Me.H - Me.Tf / 2)

    ' La partie Web sup
    ' -----------------
    ' Le centre de gravité courant
    Dim myZGP As Double = myflexion / A


    ' Schéma de calcule
    '  ______________________ Y/Dh
    ' | Be     |    be+R    |
    ' |    1   |     3      |
    ' |        |            |
    ' |__Tf____|___________ |
    ' |           /\       |
    ' |    2      ||       |
    ' |           Hwr      |  R
    ' |___________\/_Tw____|++++++ ANP (autour de YG)

    ' Positionne par rapport à l'axe neutre 
    beta = (Me.Tf + Me.R - myZGP) / (Me.H - Me.Tf - Me.R - myZGP)


    ' Parttie 1
    Me.EffectiveWeb(ClassWeb, fy, beta, Me.Cw, b1, b2)
    DeltaH1 = Me.Cw - b1 - b2
    A = A - DeltaH1 * Me.Tw
    ' The removed strip starts Tf + R + b2 above the base, the gap between the two effective parts
    ' be2 and be1.
    myflexion = myflexion - DeltaH1 * Me.Tw * (Me.Tf + Me.R + b2 + DeltaH1 / 2)

    ' Le centre de gravité efficace
    myZGP = myflexion / A


    ' Calcul de la flexion
    ' Cadre droit au dessus de l'axe  neutre

    ' La semelle
    Flexion = Aire * Me.Tf ^ 3 / 12                  ' La semelle
    Flexion = Flexion + Aire * Me.Tf * (Me.H - Me.Tf / 2 - myZGP) ^ 2
    Flexion = Flexion + 2 * Me.Ic * Temp0
    Flexion = Flexion + 2 * Me.Ac * (Me.H - Me.Tf - Me.zGc - myZGP) ^ 2 * Temp0

    ' Flexion de la partie effective de l'âme sur le raccord
    Flexion = Flexion + Me.Tw * (b1 + Me.R) ^ 3 / 12
    Flexion = Flexion + Me.Tw * (b1 + Me.R) * (Me.H - Me.Tf - (b1 + Me.R) / 2 - myZGP) ^ 2

    ' Flexion de la partie effective de l'âme raccord
    Flexion = Flexion + Me.Tw * (b2 + Me.R) ^ 3 / 12
    Flexion = Flexion + Me.Tw * (b2 + Me.R) * (Me.Tf + (b2 + Me.R) / 2 - myZGP) ^ 2

    ' Flexion sur le raccord
    Flexion = Flexion + 2 * Me.Ic * Temp0
    Flexion = Flexion + 2 * Me.Ac * (Me.Tf + Me.zGc - myZGP) ^ 2 * Temp0 'Temp0 define if section is rolled

    ' Flexion du cadre droit
    Flexion = Flexion + Me.Bf * Me.Tf ^ 3 / 12
    Flexion = Flexion + Me.Bf * Me.Tf * (Me.Tf / 2 - myZGP) ^ 2

    ' Les modules de flexions

    WeffySup = Flexion / (Me.H - myZGP)
    WeffyInf = Flexion / myZGP


  End Sub


  ''' <summary>
  ''' Builds a closed outline of 36 points centred on the section's middle and either fills or
  ''' strokes it.
  ''' </summary>
  Public Sub DrawSectionNue(ByRef MyGr As Graphics, ByVal MyBrush As Brush, _
    ByRef ParAff As struc_Affichage, ByVal lRemplissage As Boolean)

    ' Trace le profil suivant sa vraie forme en repere local


    Dim ITab As Integer
    Dim MyXTab() As Single
    Dim MyYTab() As Single


    ReDim MyXTab(-1)
    ReDim MyYTab(-1)
    ReDim MyXTab(35)
    ReDim MyYTab(35)

    MyXTab(0) = Me.Tw / 2
    MyYTab(0) = 0

    ' Six points on the fillet arc at angles from PI down to PI/2 in steps of PI/10. x runs from
    ' Tw/2 to Tw/2 + Rc and y rises to the flange underside H/2 - Tf.
    For ITab = 1 To 6
      ' Arc de cercle de l'âme avec congé
      MyXTab(ITab) = Me.Tw / 2 + Me.Rc * (1 + CSng(Math.Cos(PI - (ITab - 1) * PI / 10)))
      MyYTab(ITab) = Me.H / 2 - Me.Tf - Me.Rc + Me.Rc * CSng(Math.Sin(PI - (ITab - 1) * PI / 10))
    Next ITab

    ' Semelle
    MyXTab(7) = Me.Bf / 2
    MyYTab(7) = Me.H / 2 - Me.Tf
    MyXTab(8) = Me.Bf / 2
    MyYTab(8) = Me.H / 2

    ' Points 9 to 17 mirror points 8 to 0 across the z axis in reverse order, so the path goes on
    ' around the flange.
    For ITab = 9 To 17
      MyXTab(ITab) = -MyXTab(17 - ITab)
      MyYTab(ITab) = MyYTab(17 - ITab)
    Next ITab

    ' Points 18 to 35 mirror points 17 to 0 across the y axis, again in reverse, closing the lower
    ' half.
    For ITab = 18 To 35
      MyXTab(ITab) = +MyXTab(35 - ITab)
      MyYTab(ITab) = -MyYTab(35 - ITab)
    Next ITab

    ' Appel du remplissage
    If lRemplissage Then
      ' The point count is 36, taken from the array bound.
      RemplirZone(MyGr, MyBrush, MyXTab, MyYTab, MyXTab.GetUpperBound(0) + 1, ParAff, True)
    Else
      ContourZone(MyGr, Pens.Black, MyXTab, MyYTab, MyXTab.GetUpperBound(0) + 1, ParAff)
    End If

  End Sub


  Public Sub DrawSection(ByRef MyGr As Graphics, ByVal sHI As Single, _
    ByVal sWI As Single, ByRef ParAff As struc_Affichage)
    Dim Texte As String       ' Texte à ajouter à la cotation

    Dim MyCouleur As Drawing.Color     ' Couleur d'objet

    ' Outils de cotation
    Dim myfleche As Pen          ' Pour le flèche
    Dim MyDashPen As Pen         ' Pen pour l'axe
    Dim H1 As Single
    Dim MyHeightFont As Single
    Dim MyOutilFont As SolidBrush
    Dim MyGradient As System.Drawing.Drawing2D.LinearGradientBrush
    Dim p1 As New PointF(0, 0)
    Dim p2 As New PointF(sHI, 0)

    MyGradient = New Drawing2D.LinearGradientBrush(p1, p2, Color.DarkGray, Color.Gray)
    Dim TargetFont As New Drawing.Font("Arial", 8)

    ' Utilisé pour calculer la hauteur de la police de caractère, afin de le retirer lors des cotations
    MyHeightFont = MyGr.MeasureString("A", MyFontCotation).Height / ParAff.CRed


    ' Section
    DrawSectionNue(MyGr, MyGradient, ParAff, True)


    ' Cotations
    MyCouleur = Color.Black

    myfleche = New Pen(MyCouleur)
    MyDashPen = New Pen(MyCouleur)
    MyDashPen.DashStyle = Drawing2D.DashStyle.DashDot
    MyOutilFont = New SolidBrush(MyCouleur)

    ' Position du point de fléche sur le congé
    H1 = 1 - CSng(Math.Sqrt(2)) / 2
    Dim XDepart As Single
    Dim YDepart As Single

    XDepart = -Me.Tw / 2 - Me.Rc - 0.5 * MyHeightFont
    YDepart = Me.H / 2 - Me.Tf - Me.Rc - 0.5 * MyHeightFont

    ' Dimensions are divided by kUnitLongueur(2) before they are shown.
    Texte = GetStringWithUnit(Me.Rc / kUnitLongueur(2), enu_TypeVariable.SansDimension, False)
    If Me.Rc > Constants.ZERO Then
      ' The arrow tip lies Rc*H1 in from the fillet corner, with H1 = 1 - Sqrt(2)/2, which lands
      ' on the arc at 45 degrees. The label is drawn only when Rc is above Constants.ZERO.
      AddFleche(MyGr, myfleche, -Me.Tw / 2 - Me.Rc * H1, Me.H / 2 - Me.Tf - Me.Rc * H1, _
                XDepart, YDepart, ParAff, True, False)
      AddTexte(MyGr, MyOutilFont, Texte, TargetFont, XDepart - 0.2 * MyHeightFont, _
        YDepart - 0.2 * MyHeightFont, 0, ParAff, HorizontalAlignment.Right, VerticalAlignement.Middle)
    End If

    XDepart = Me.Tw / 2
    YDepart = MyHeightFont

    Texte = GetStringWithUnit(Me.Tw / kUnitLongueur(2), enu_TypeVariable.SansDimension, False)

    ' Cotation  Tw
    AddFleche(MyGr, myfleche, -XDepart, YDepart, -XDepart - MyHeightFont, _
     YDepart, ParAff, True, False)
    AddFleche(MyGr, myfleche, XDepart, YDepart, XDepart + MyHeightFont, _
      YDepart, ParAff, True, False)
    AddTexte(MyGr, MyOutilFont, Texte, TargetFont, XDepart + 1.2 * MyHeightFont, _
      YDepart, 0, ParAff, HorizontalAlignment.Left, VerticalAlignement.Middle)


    ' Cotation generale
    ' -----------------

    ' Haut
    Texte = GetStringWithUnit(Me.H / kUnitLongueur(2), enu_TypeVariable.SansDimension, False)
    AddCotation(Texte, MyGr, ParAff, myfleche, MyOutilFont, _
      -Me.Bf / 2 - 0.5 * MyHeightFont, -Me.Bf / 2 - 0.5 * MyHeightFont, _
      -Me.H / 2, Me.H / 2, _
      MyHeightFont, False, enu_DirectionCotation.Vertical, True)

    ' Largeur
    Texte = GetStringWithUnit(Me.Bf / kUnitLongueur(2), enu_TypeVariable.SansDimension, False)
    AddCotation(Texte, MyGr, ParAff, myfleche, MyOutilFont, _
      -Me.Bf / 2, Me.Bf / 2, _
      Me.H / 2 + 0.5 * MyHeightFont, _
      Me.H / 2 + 0.5 * MyHeightFont, _
      MyHeightFont, False, enu_DirectionCotation.Horizontal, True)


    ' Epaisseur des semelles
    Texte = GetStringWithUnit(Me.Tf / kUnitLongueur(2), enu_TypeVariable.SansDimension, False)
    AddCotation(Texte, MyGr, ParAff, myfleche, MyOutilFont, _
      Me.Bf / 2 + 0.5 * MyHeightFont, Me.Bf / 2 + 0.5 * MyHeightFont, _
      -Me.H / 2, -Me.H / 2 + Me.Tf, _
      -1.2 * MyHeightFont, False, enu_DirectionCotation.Vertical, True)


    ' Axe Z
    AddLigne(MyGr, MyDashPen, 0, -Me.H / 2 - MyHeightFont, 0, Me.H / 2 + MyHeightFont, ParAff)
    AddTexte(MyGr, MyOutilFont, " z", MyFontCotation, 0, -Me.H / 2 - MyHeightFont, 0, ParAff, HorizontalAlignment.Left, VerticalAlignement.Bottom)
    AddTexte(MyGr, MyOutilFont, " z", MyFontCotation, 0, Me.H / 2 + MyHeightFont, 0, ParAff, HorizontalAlignment.Left, VerticalAlignement.Top)

    ' Axe Y
    AddLigne(MyGr, MyDashPen, -Me.Bf / 2 - MyHeightFont, 0, Me.Bf / 2 + MyHeightFont, 0, ParAff)

    AddTexte(MyGr, MyOutilFont, "y", MyFontCotation, -Me.Bf / 2 - MyHeightFont, _
      0, 0, ParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
    AddTexte(MyGr, MyOutilFont, "y", MyFontCotation, Me.Bf / 2 + MyHeightFont, _
      0, 0, ParAff, HorizontalAlignment.Right, VerticalAlignement.Top)

    ' Disposes only what this method created; MyFontCotation comes from outside and is left alone.
    MyDashPen.Dispose()
    myfleche.Dispose()
    MyGradient.Dispose()
    TargetFont.Dispose()
    MyOutilFont.Dispose()

  End Sub


  ''' <summary>
  ''' Example: H = 0.3, Tf = 0.01 and Rc = 0.015 need H &gt; 0.05; Bf = 0.15 and Tw = 0.007 need Bf
  ''' &gt; 0.037.
  ''' </summary>
  Public Function SectionIsOK() As Boolean
    If (Me.H <= 2 * (Me.Tf + Me.Rc)) OrElse (Me.Bf <= Me.Tw + 2 * Me.Rc) Then
      Return False
    End If
    Return True
  End Function


  Public Function c_tf() As Double
    ' Largeur de la semelle comprimée par rapport au paramètre 
    ' c / tf (CODEC EC/92 Partie 1.- Cle_Profils en acier)
    Return Me.Cf / Me.Tf
  End Function

  Private Function Af() As Double
    ' Aire de la semelle sans renforcement

    Return Me.Bf * Me.Tf

  End Function

  Private Function HAf(ByVal MyJarret As Struc_Jarret) As Double
    ' Aire de la semelle renforcée

    Return Me.Bf * Me.HTf(MyJarret)

  End Function

  Private Function Iyf() As Double
    ' Moment d'inerie de la semelle par rapport à l'axe y-y

    Return Me.Bf * Me.Tf ^ 3 / 12

  End Function

  Private Function HIyf(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment d'inerie de la semelle par rapport à l'axe y-y
    ' avec renforcement

    Return Me.Bf * Me.HTf(MyJarret) ^ 3 / 12
  End Function


  Private Function Izf() As Double
    ' Moment d'inerie de la semelle par rapport à l'axe z-z

    Return Me.Tf * Me.Bf ^ 3 / 12
  End Function


  Private Function HIzf(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment d'inerie de la semelle par rapport à l'axe z-z
    ' avec renforcement

    Return Me.HTf(MyJarret) * Me.Bf ^ 3 / 12
  End Function

  Private Function Itf() As Double
    ' Moment de torsion de la semelle
    Return Me.Bf * Me.Tf ^ 3 / 3
  End Function
  Private Function HItf(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment de torsion de la semelle
    Return Me.Bf * Me.HTf(MyJarret) ^ 3 / 3
  End Function

  ''' <summary>
  ''' Area of one fillet. Ic and zGc follow the same rolled-only rule, so all fillet terms vanish
  ''' for welded profiles.
  ''' </summary>
  Private Function Ac() As Double
    ' Aire d'un congé

    If Me.TypeOfProfile = enu_TypeOfProfile.Rolled Then
      ' Cas des profile laminés (euronorm, ipe, ...)
      Return 0.8584073464102069 * Me.Rc ^ 2 / 4
    Else
      ' Cas des tôles paramètriques soudées (Base PRS)
      Return 0
    End If

  End Function

  Private Function Ic() As Double
    ' Moment d'inertie du congé par rapport à son center de gravité

    If Me.TypeOfProfile = enu_TypeOfProfile.Rolled Then
      ' Cas des profiles laminés (euronorm, Ipe, ...)
      Return 0.0075451156415966 * Me.Rc ^ 4
    Else
      ' Cas des tôles paramètriques soudées (Base PRS)
      Return 0
    End If

  End Function

  ''' <summary>
  ''' For welded profiles MyRc = 0 and only the Tw/MyTf terms remain.
  ''' </summary>
  Private Function Itc(ByVal MyTf As Double) As Double
    ' Moment de torsion d'un congé

    Dim MyRc As Double
    If Me.TypeOfProfile = enu_TypeOfProfile.Rolled Then
      MyRc = Me.Rc
    Else
      MyRc = 0
    End If

    Return (-0.042 + 0.2204 * Me.Tw / MyTf + 0.1355 * MyRc / MyTf _
                      - 0.0865 * Me.Tw * MyRc / MyTf ^ 2 _
                        - 0.0725 * (Me.Tw / MyTf) ^ 2) _
                          * (((MyTf + MyRc) ^ 2 + Me.Tw * (MyRc + Me.Tw / 4)) _
                           / (2 * MyRc + MyTf)) ^ 4 - 0.21 * MyTf ^ 4

  End Function

  Private Function zGc() As Double
    ' Position du centre de gravité d'un congé par rapport à la 
    ' fibre extérieure d'une semelle

    If TypeOfProfile = enu_TypeOfProfile.Rolled Then
      ' Cas des profiles laminés (euronorme, Ipe, ...)
      Return 0.22336793894575224 * Me.Rc
    Else
      ' Cas des tôles paramètrique soudées (Base PRS)
      Return 0
    End If

  End Function

  Public Function c_tw() As Double
    ' Hauteur de l'âme comprimée par rapport au paramètre 
    ' c / tw (CODEC EC/92 Partie 1.- Cle_Profils en acier)
    Return Me.Cw / Me.Tw
  End Function

  Private Function Aw() As Double
    'Aire de l'âme sans renforcement

    Return Me.Tw * Me.Hw

  End Function

  Private Function Iyw() As Double
    ' Moment d'inerie de l'âm par rapport à l'axe yy sans 
    ' renforcement

    Return Me.Tw * Me.Hw ^ 3 / 12

  End Function

  Private Function Izw() As Double
    ' Moment d'inerie de l'âme par rapport au plan moyen de l'âme
    ' sans renforcement

    Return Me.Hw * Me.Tw ^ 3 / 12

  End Function

  Private Function Itw() As Double
    ' Moment de torsion de l'âme

    Return Me.Hw * Me.Tw ^ 3 / 3

  End Function


  Public Function c_twr(ByVal MyJarret As Struc_Jarret) As Double
    ' Hauteur de l'âme comprimée par rapport au paramètre 
    ' c / tw (CODEC EC/92 Partie 1.- Cle_Profils en acier)
    Return Me.Cwr(MyJarret) / Me.Tw
  End Function

  Private Function Cwr(ByVal MyJarret As Struc_Jarret) As Double
    ' Hauteur de l'âme comprimée renforcée
    Return Hr(MyJarret) - Me.Tf - Me.R
  End Function


  ''' <summary>
  ''' Height added by the haunch below the original profile; Dh is the total depth.
  ''' </summary>
  Private Function Hr(ByVal MyJarret As Struc_Jarret) As Double
    ' Hauteur renforcée
    Hr = MyJarret.Dh - Me.H
  End Function

  Private Function Hwr(ByVal MyJarret As Struc_Jarret) As Double
    ' Hauteur de l'âme renforcée (hors R)

    Hwr = Hr(MyJarret) - Me.Tf - Me.R

  End Function

  Private Function Hw0r(ByVal MyJarret As Struc_Jarret) As Double
    ' Hauteur de l'âme renforcée (y compris R)

    Hw0r = Hr(MyJarret) - Me.Tf

  End Function

  Private Function Awr(ByVal MyJarret As Struc_Jarret) As Double
    ' Aire de l'âme renforcée (y compris R)
    Awr = Hw0r(MyJarret) * Me.Tw
  End Function

  Private Function Iywr(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment d'inerie de l'âme par rapport à l'axe yy 
    ' avec racordement

    Iywr = Me.Tw * Hw0r(MyJarret) ^ 3 / 12

  End Function

  Private Function Izwr(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment d'inerie de l'âme par rapport à l'axe zz
    ' avec renforcement 

    Izwr = Hw0r(MyJarret) * Me.Tw ^ 3 / 12

  End Function

  Private Function Itwr(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment de torsion de l'âme
    Itwr = Hw0r(MyJarret) * Me.Tw ^ 3 / 3
  End Function

  ''' <summary>
  ''' Centroid of A2 measured from the base.
  ''' </summary>
  Private Function zG2(ByVal MyJarret As Struc_Jarret) As Double
    ' Position du centre de gravité de la partie 2 diminuée par rapport à y-y


    zG2 = (Me.Af * Me.Tf / 2 + Me.Awr(MyJarret) * (Me.Hw0r(MyJarret) / 2 + Me.Tf) _
           + 2 * Me.Ac * (Me.zGc + Me.Tf)) / Me.A2(MyJarret)

  End Function


  ''' <summary>
  ''' The part below the original profile: one flange, the web of height Hw0r and two fillets.
  ''' </summary>
  Private Function A2(ByVal MyJarret As Struc_Jarret) As Double
    ' Aire de la partie de profil hors renforcement
    A2 = Me.Af + Me.Awr(MyJarret) + 2 * Me.Ac
  End Function

  Private Function Iyy2(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment quadratique batonnet du profil par rapport à l'axe yy
    ' 2 eme partie du profile diminué
    Iyy2 = Me.Iyf + Me.Af * (Me.Tf / 2 - Me.zG2(MyJarret)) ^ 2 _
           + Me.Iywr(MyJarret) + Me.Awr(MyJarret) * (Me.Tf + Me.Hw0r(MyJarret) / 2 - Me.zG2(MyJarret)) ^ 2 _
           + 2 * (Me.Ic + Me.Ac * (Me.Tf + Me.zGc - Me.zG2(MyJarret)) ^ 2)
  End Function


  Private Function Izz2(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment quadratique batonnet du profil par rapport à l'axe zz
    ' 2 eme partie du profile diminué
    Izz2 = Me.Izf + 2 * (Me.Ic + Me.Ac * (Me.Tw / 2 + Me.zGc) ^ 2) + Izwr(MyJarret)
  End Function

  Private Function It2(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment de torsion de la partie 2 diminué

    It2 = Me.Itwr(MyJarret) + Me.Itf + Me.Itc(Me.Tf)

  End Function

  Public Function Hiy(ByVal MyJarret As Struc_Jarret) As Double
    ' Rayon de giration de la section diminuée par rapport à y-y

    Hiy = Math.Sqrt(Me.HIyy(MyJarret) / Me.HA(MyJarret))
  End Function


  ''' <summary>
  ''' In the first case the result is Dh - H + Tf. Example: H = 0.3, Tf = 0.01 and Dh = 0.305 give
  ''' 0.015.
  ''' </summary>
  Public Function HTf(ByVal MyJarret As Struc_Jarret) As Double
    'Epaisseur de la semelle renforcée par rapport à la géometrie PRS

    If MyJarret.lJarret AndAlso _
      MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante AndAlso _
       MyJarret.Dh <= Me.H + Me.Tf _
       Then
      ' La semelle est restreinte par rapport à la géométrie PRS de base
      HTf = MyJarret.Dh - Me.Tf - Me.Hw
    Else
      ' La semelle n'est pas impactée par rapport à la géométrie PRS de base
      HTf = Me.Tf
    End If

  End Function


  Public Function HA(ByVal MyJarret As Struc_Jarret) As Double
    ' Aire de la section renforcée

    If MyJarret.lJarret Then
      If MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
        If MyJarret.Dh <= Me.H + Me.Tf Then
          HA = Me.Af + Me.Aw + Me.HAf(MyJarret) + 4 * Me.Ac
        Else
          HA = Me.A + Me.A2(MyJarret)
        End If
      Else
        HA = 2 * Me.Bf * Me.Tf + (MyJarret.Dh - 2 * Me.Tf) * Me.Tw
      End If
    Else
      HA = Me.A
    End If

  End Function

  Public Function HAvz(ByVal MyJarret As Struc_Jarret, ByVal eta As Double) As Double
    ' Aire de cisaillement de la section renforcée

    Dim MyRc As Double = 0
    If Me.TypeOfProfile = enu_TypeOfProfile.Rolled Then
      MyRc = Me.Rc
    End If

    If MyJarret.lJarret Then
      If MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante _
            AndAlso MyJarret.Dh <= Me.H + Me.Tf Then
        HAvz = Max(4 * Me.Ac + Me.Aw + (Me.Tf / 2 + Me.HTf(MyJarret) / 2) _
                   * (Me.Tw + 2 * MyRc), eta * Me.Hw * Me.Tw)
      Else
        HAvz = Max(4 * Me.Ac + (MyJarret.Dh - 2 * Me.Tf) * Me.Tw _
                          + Me.Tf * (Me.Tw + 2 * MyRc), eta * Me.Hw * Me.Tw)
      End If
    Else
      HAvz = Me.Avz(eta)
    End If

  End Function

  ''' <summary>
  ''' Measured from the base. Without a haunch it is H/2, and a built-up haunch is symmetric at
  ''' Dh/2.
  ''' </summary>
  Public Function HzG(ByVal MyJarret As Struc_Jarret) As Double
    ' Position du centre de gravité de la section renforcée par rapport à la
    ' base de la section Portal


    If MyJarret.lJarret Then
      If MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
        If MyJarret.Dh <= Me.H + Me.Tf Then
          ' Le jarret ne venant pas "entailler" la semelle
          HzG = (Me.Af * (MyJarret.Dh - Me.Tf / 2) _
                         + 2 * Me.Ac * (MyJarret.Dh - Me.Tf - 0.22336793894575224 * Me.R) _
                         + Me.HAf(MyJarret) * (Me.HTf(MyJarret) / 2) _
                         + 2 * Me.Ac * (Me.HTf(MyJarret) + 0.22336793894575224 * Me.R) _
                         + Me.Aw * (MyJarret.Dh - Me.Tf - Me.Hw / 2)) / Me.HA(MyJarret)

        Else
          ' Le jarret traversant la semelle
          HzG = ((Me.zG + Me.Hr(MyJarret)) * Me.A + Me.zG2(MyJarret) * Me.A2(MyJarret)) / Me.HA(MyJarret)
        End If
      Else
        HzG = MyJarret.Dh / 2
      End If
    Else
      HzG = Me.zG
    End If

  End Function

  ''' <summary>
  ''' A weighted average of part heights relative to HzG, with Izz of each part as the weight; it is
  ''' 0 for symmetric cases.
  ''' </summary>
  Public Function HzS(ByVal MyJarret As Struc_Jarret) As Double
    ' Position du centre de torsion de la section renforcée
    ' par rapport à la base de la section Portal

    If MyJarret.lJarret Then
      If MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
        If MyJarret.Dh <= Me.H + Me.Tf Then
          ' Le jarret ne venant pas "entailler" la semelle
          Dim DeltaZ1 As Double = MyJarret.Dh - Me.Tf / 2 - Me.HzG(MyJarret)
          Dim DeltaZ2 As Double = Me.HTf(MyJarret) / 2 - Me.HzG(MyJarret)
          Dim DeltaZ3 As Double = MyJarret.Dh - Me.Tf - Me.Hw / 2 - Me.HzG(MyJarret)
          Dim DeltaZ4 As Double = MyJarret.Dh - Me.Tf - Me.zGc - Me.HzG(MyJarret)
          Dim DeltaZ5 As Double = Me.HTf(MyJarret) + Me.zGc - Me.HzG(MyJarret)

          HzS = (DeltaZ1 * Me.Izf + DeltaZ2 * Me.HIzf(MyJarret) + DeltaZ3 * Me.Izw _
            + 2 * (DeltaZ4 + DeltaZ5) * Me.Ic) / Me.HIzz(MyJarret)

        Else
          ' Le jarret traversant la semelle
          Dim DeltaZ1 As Double = MyJarret.Dh - Me.Tf / 2 - Me.HzG(MyJarret)
          Dim DeltaZ2 As Double = Me.Hr(MyJarret) + Me.Tf / 2 - Me.HzG(MyJarret)
          Dim DeltaZ3 As Double = Me.Tf / 2 - Me.HzG(MyJarret)
          Dim DeltaZ4 As Double
          Dim DeltaZ5 As Double
          Dim DeltaZ6 As Double = Me.H / 2 + Me.Hr(MyJarret) - Me.HzG(MyJarret)
          Dim DeltaZ7 As Double = Me.Hw0r(MyJarret) / 2 + Me.Tf - Me.HzG(MyJarret)
          Dim DeltaZ8 As Double

          DeltaZ4 = MyJarret.Dh - Me.Tf - Me.zGc - Me.HzG(MyJarret)
          DeltaZ5 = Me.Hr(MyJarret) + Me.Tf + Me.zGc - Me.HzG(MyJarret)
          DeltaZ8 = Me.Tf + Me.zGc - Me.HzG(MyJarret)

          HzS = ((DeltaZ1 + DeltaZ2 + DeltaZ3) * Me.Izf + DeltaZ6 * Me.Izw _
            + DeltaZ7 * Me.Izwr(MyJarret) + 2 * (DeltaZ4 + DeltaZ5 + DeltaZ8) * Me.Ic) / Me.HIzz(MyJarret)

        End If
      Else
        HzS = 0
      End If
    Else
      HzS = Me.zS
    End If

  End Function

  ''' <summary>
  ''' Parallel axis terms taken about HzG for each part.
  ''' </summary>
  Public Function HIyy(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment quadratique batonnet du profil par rapport à l'axe yy

    If MyJarret.lJarret Then
      If MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
        If MyJarret.Dh <= Me.H + Me.Tf Then
          HIyy = Me.Iyf + Me.Af * (MyJarret.Dh - Me.HzG(MyJarret) - Me.Tf / 2) ^ 2 _
                 + Me.HIyf(MyJarret) + Me.HAf(MyJarret) * (Me.HzG(MyJarret) - Me.HTf(MyJarret) / 2) ^ 2 _
                 + Me.Iyw + Me.Aw * (MyJarret.Dh - Me.H / 2 - Me.HzG(MyJarret)) ^ 2 _
                 + 2 * (Me.Ic + Me.Ac * (MyJarret.Dh - Me.HzG(MyJarret) - Me.Tf - Me.zGc) ^ 2) _
                 + 2 * (Me.Ic + Me.Ac * (Me.HzG(MyJarret) - (MyJarret.Dh - Me.H + Me.Tf) - Me.zGc) ^ 2)
        Else
          ' Le jarret traversant la semelle
          HIyy = Me.Iyy + Me.A * (Me.zG + Me.Hr(MyJarret) - Me.HzG(MyJarret)) ^ 2 _
                   + Me.Iyy2(MyJarret) + Me.A2(MyJarret) * (Me.zG2(MyJarret) - Me.HzG(MyJarret)) ^ 2
        End If
      Else
        HIyy = 2 * (Me.Iyf + Me.Af * (MyJarret.Dh / 2 - Me.Tf / 2) ^ 2) _
         + Me.Tw * (MyJarret.Dh - 2 * Me.Tf) ^ 3 / 12
      End If
    Else
      HIyy = Me.Iyy
    End If

  End Function

  Public Function HIzz(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment quadratique batonnet du profil par rapport à l'axe zz
    If MyJarret.lJarret Then
      If MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
        If MyJarret.Dh <= Me.H + Me.Tf Then
          ' Le jarret ne venant pas "entailler" la semelle
          HIzz = Me.Izf + Me.HIzf(MyJarret) + Me.Izw + 4 * (Me.Ic + Me.Ac * (Me.Tw / 2 + Me.zGc) ^ 2)
        Else
          ' Le jarret traversant la semelle
          HIzz = Me.Izz + Me.Izz2(MyJarret)
        End If
      Else
        HIzz = 2 * Me.Izf + (MyJarret.Dh - 2 * Me.Tf) * Me.Tw ^ 3 / 12
      End If
    Else
      HIzz = Me.Izz

    End If

  End Function


  Private Function Itr(ByVal Mytf As Double, ByVal Myrc As Double) As Double
    ' Moment de torsion d'un congé
    Itr = (-0.042 + 0.2204 * Me.Tw / Mytf + 0.1355 * Myrc / Mytf _
                 - 0.0865 * Me.Tw * Myrc / Mytf ^ 2 _
                   - 0.0725 * (Me.Tw / Mytf) ^ 2) _
                    * (((Mytf + Myrc) ^ 2 + Me.Tw * (Myrc + Me.Tw / 4)) _
                      / (2 * Myrc + Mytf)) ^ 4 - 0.21 * Mytf ^ 4

  End Function

  ''' <summary>
  ''' The formula follows the Torsion setting and the haunch case. Without a haunch it is It.
  ''' </summary>
  Public Function HIt(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment de torsion de la jarretée

    ' Torsion = enu_Torsion.PriroNor ou torsion = 0 => DARWISH

    ' Attention Particulière
    ' ----------------------
    ' Si jarretage avec impact sur la semelle

    If MyJarret.lJarret Then
      If MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then


        If MyJarret.Dh <= Me.H + Me.Tf Then
          ' Cas jarretage inclus dans semelle originelle
          ' Semelle resserée

          If Me.Torsion = enu_Torsion.PriroNor Then
            Dim EtaS As Double = 0, EtaI As Double = 0

            If Me.TypeOfProfile = enu_TypeOfProfile.Rolled Then
              EtaS = Me.Tw / Me.Tf * (0.1 * Me.Rc / Me.Tf + 0.15) * _
                  (((Me.Tf + Me.Rc) ^ 2 + Me.Tw * (Me.Rc + Me.Tw / 4)) / (2 * Me.Rc + Me.Tf)) ^ 4

              EtaI = Me.Tw / Me.HTf(MyJarret) * (0.1 * Me.Rc / Me.HTf(MyJarret) + 0.15) * _
                  (((Me.HTf(MyJarret) + Me.Rc) ^ 2 + Me.Tw * (Me.Rc + Me.Tw / 4)) _
                  / (2 * Me.Rc + Me.HTf(MyJarret))) ^ 4
            End If

            HIt = 1 / 3 * Me.Bf * (Me.Tf ^ 3) * (1 - 0.63 * Me.Tf / Me.Bf * _
              (1 - (Me.Tf ^ 4) / 12 / (Me.Bf ^ 4))) _
             + 1 / 3 * Me.Bf * (Me.HTf(MyJarret) ^ 3) * (1 - 0.63 * Me.HTf(MyJarret) / Me.Bf * _
             (1 - (Me.HTf(MyJarret) ^ 4) / 12 / (Me.Bf ^ 4))) _
             + 1 / 3 * (Me.Tw ^ 3) * Me.Hw() + EtaS + EtaI
          Else
            Dim itCongeSup As Double
            Dim itCongeInf As Double
            Dim MyNewTf As Double

            itCongeSup = 0
            itCongeInf = 0
            ' MyNewTf equals HTf(MyJarret) in this branch.
            MyNewTf = MyJarret.Dh - Me.H + Me.Tf

            If Me.TypeOfProfile = enu_TypeOfProfile.Rolled Then
              itCongeSup = Me.Itr(Me.Tf, Me.Rc)
              itCongeInf = Me.Itr(MyNewTf, Me.Rc)

              ' Calcul avec semelle non diminué !
              '  ______________________ Y/Dh
              ' |         |            |
              ' |   1     |     3      |
              ' |________ | ___________| Hs / Dh
              ' |         | Hs     Hs  |
              ' |    2    | ||         |
              ' |         | Hwr        |
              ' |_________| \/_________|

            End If

            HIt = 1 / 3 * Me.Bf * (Me.Tf ^ 3) + 1 / 3 * Me.Bf * (MyNewTf ^ 3) _
            + 1 / 3 * (Me.Tw ^ 3) * Me.Hw() + itCongeSup + itCongeInf

          End If

        Else
          ' Le jarret traversant la semelle

          If Me.Torsion = enu_Torsion.PriroNor Then
            Dim EtaS As Double = 0

            If Me.TypeOfProfile = enu_TypeOfProfile.Rolled Then
              EtaS = Me.Tw / Me.Tf * (0.1 * Me.Rc / Me.Tf + 0.15) * _
                  ((Me.Tf + Me.Rc) ^ 2 + Me.Tw * (Me.Rc + Me.Tw / 4) ^ 4) / (2 * Me.Rc + Me.Tf)
            End If

            HIt = Me.It + Me.Bf * (Me.Tf ^ 3) / 3 * (1 - 0.63 * Me.Tf / Me.Bf * _
              (1 - (Me.Tf ^ 4) / 12 / (Me.Bf ^ 4))) + (Me.Tw ^ 3) * (MyJarret.Dh - Me.H - 2 * Me.Tf) / 3 + EtaS
          Else

            HIt = Me.It + Me.It2(MyJarret)
          End If

        End If


      Else
        If Me.Torsion = enu_Torsion.PriroNor Then
          ' OK valable pour les raboutages avec ou sans semelle
          HIt = 2 / 3 * Me.Bf * (Me.Tf ^ 3) * (1 - 0.63 * Me.Tf / Me.Bf * _
          (1 - (Me.Tf ^ 4) / 12 / (Me.Bf ^ 4))) _
          + 1 / 3 * (Me.Tw ^ 3) * (MyJarret.Dh - 2 * Me.Tf)
        Else
          HIt = 2 * Me.Itf + (MyJarret.Dh - 2 * Me.Tf) * Me.Tw ^ 3 / 3 + 2 * Me.Itc(Me.Tf)
        End If

      End If
    Else
      HIt = Me.It
    End If

  End Function

  ''' <summary>
  ''' The first case treats the two flanges as the warping pair, at the distance between their mid
  ''' planes.
  ''' </summary>
  Public Function HIw(ByVal MyJarret As Struc_Jarret) As Double
    ' Moment d'inertie de gauchisement de la section non rétrécie


    Dim Myw As Short

    If MyJarret.lJarret Then
      If MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
        If MyJarret.Dh <= Me.H + Me.Tf Then
          ' Moment inertie de gauchissement quand jarret cadre droit
          HIw = Me.Izf * Me.HIzf(MyJarret) / (Me.Izf + Me.HIzf(MyJarret)) _
           * (MyJarret.Dh - Me.Tf / 2 - Me.HTf(MyJarret) / 2) ^ 2
        Else
          ' Moment inertie de gauchissement quand jarret en courbe
          Myw = 1
          ' Myw = 0 drops the fillet correction for welded profiles.
          If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Myw = 0
          HIw = Me.HIzz(MyJarret) / 18 * (3 * (MyJarret.Dh - Me.Tf) ^ 2 + (Me.H - Me.Hr(MyJarret) + Me.Tf) ^ 2) * _
             (1 - ((Me.Tw * Me.Rc + 2 * Me.Ac) * Myw / Me.Af) ^ 2)

        End If
      Else
        HIw = 1 / 4 * Me.HIzz(MyJarret) * (MyJarret.Dh - Me.Tf) ^ 2
      End If
    Else
      HIw = Me.Iw
    End If

  End Function


  ''' <summary>
  ''' Adds HzS squared because the shear centre is offset from the centroid in a haunched section.
  ''' </summary>
  Public Function Hi0(ByVal MyJarret) As Double
    ' Rayon de giration par rapport au centre de torsion

    Hi0 = Math.Sqrt((Me.HIyy(MyJarret) + Me.HIzz(MyJarret)) / Me.HA(MyJarret) + Me.HzS(MyJarret) ^ 2)
  End Function


  ''' <summary>
  ''' Weighted sum over all plates and fillets relative to HzG, divided by HIyy and less HzS; it is
  ''' 0 for symmetric cases.
  ''' </summary>
  Public Function Hbetaz(ByVal MyJarret As Struc_Jarret) As Double
    ' Angle de dévirivage de l'âme en cas de poutre non symétrique par 
    ' rapport à l'axe z-z


    Dim MyzG As Double
    Dim zj0 As Double
    Dim zjadh As Double
    Dim DeltaZF As Double
    Dim DeltaZF2 As Double
    Dim DeltaZFI As Double
    Dim DeltaZW1 As Double
    Dim DeltaZW2 As Double
    Dim DeltaZF4 As Double
    Dim DeltaZF5 As Double
    Dim DeltaZF6 As Double

    If MyJarret.lJarret Then
      If MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
        If MyJarret.Dh <= Me.H + Me.Tf Then

          MyzG = Me.HzG(MyJarret)

          zj0 = MyJarret.Dh - Me.Tf / 2
          zjadh = MyJarret.Dh - Me.H + Me.Tf

          Hbetaz = ((zj0 - MyzG) * (Me.Izf + Me.Af * (zj0 - MyzG) ^ 2 + 3 * Me.Iyf) _
            + (zjadh / 2 - MyzG) * (Me.HIzf(MyJarret) + Me.HAf(MyJarret) * (zjadh / 2 - MyzG) ^ 2 _
            + 3 * Me.HIyf(MyJarret)) + (MyJarret.Dh - Me.Tf - Me.Hw / 2 - MyzG) _
            * (Me.Izw + Me.Aw * (MyJarret.Dh - Me.Tf - Me.Hw / 2 - MyzG) ^ 2 _
            + 3 * Me.Iyw) + 2 * (MyJarret.Dh - Me.Tf - Me.zGc - MyzG) _
            * (4 * Me.Ic + Me.Ac * (MyJarret.Dh - Me.Tf - Me.zGc - MyzG) ^ 2) _
            + 2 * (zjadh + Me.zGc - MyzG) * (4 * Me.Ic + Me.Ac * (zjadh + Me.zGc - MyzG) ^ 2) _
           ) / 2 / Me.HIyy(MyJarret) - Me.HzS(MyJarret)
        Else
          ' Le jarret traversant la semelle

          MyzG = Me.HzG(MyJarret)

          ' semelle haute + semelle intermédiaire + semelle basse
          DeltaZF = MyJarret.Dh - Me.Tf / 2 - MyzG
          DeltaZF2 = MyJarret.Dh - Me.H + Me.Tf / 2 - MyzG
          DeltaZFI = Me.Tf / 2 - MyzG

          ' les deux âmes
          DeltaZW1 = MyJarret.Dh - Me.H / 2 - MyzG
          DeltaZW2 = (MyJarret.Dh - Me.H - Me.Tf) / 2 + Me.Tf - MyzG

          ' les congés
          DeltaZF4 = MyJarret.Dh - Me.Tf - Me.zGc - MyzG
          DeltaZF5 = MyJarret.Dh - Me.H + Me.Tf + Me.zGc - MyzG
          DeltaZF6 = Me.Tf + Me.zGc - MyzG


          Hbetaz = 0.5 * (DeltaZF * (Me.Izf + Me.Af * (DeltaZF ^ 2) + 3 * Me.Iyf) _
                + DeltaZF2 * (Me.Izf + Me.Af * (DeltaZF2 ^ 2) + 3 * Me.Iyf) _
                + DeltaZFI * (Me.Izf + Me.Af * (DeltaZFI ^ 2) + 3 * Me.Iyf) _
                + DeltaZW1 * (Me.Izw + Me.Aw * (DeltaZW1 ^ 2) + 3 * Me.Iyw) _
                + DeltaZW2 * (Me.Izwr(MyJarret) + Me.Awr(MyJarret) * (DeltaZW2 ^ 2) + 3 * Me.Iywr(MyJarret)) _
                + 2 * DeltaZF4 * (4 * Me.Ic + Me.Ac * (DeltaZF4 ^ 2)) _
                + 2 * DeltaZF5 * (4 * Me.Ic + Me.Ac * (DeltaZF5 ^ 2)) _
                + 2 * DeltaZF6 * (4 * Me.Ic + Me.Ac * (DeltaZF6 ^ 2))) _
                  / Me.HIyy(MyJarret) - Me.HzS(MyJarret)

        End If
      Else
        Hbetaz = 0
      End If
    Else
      Hbetaz = 0
    End If


  End Function

  ''' <summary>
  ''' Uses the larger of the two fibre distances, which gives the smaller modulus.
  ''' </summary>
  Public Function HWely(ByVal MyJarret As Struc_Jarret) As Double
    ' Module de flexion élastique renforcée
    ' par rapport à yy

    HWely = Me.HIyy(MyJarret) / Math.Max(MyJarret.Dh - Me.HzG(MyJarret), Me.HzG(MyJarret))
  End Function


  ''' <summary>
  ''' Plastic modulus from the plastic moment at NEd = 0 divided by fy.
  ''' </summary>
  Public Function HWply(ByVal fy As Double, ByVal MyJarret As Struc_Jarret) As Double
    ' Module de flexion plastique renforcée
    ' par rapport à yy

    Dim MyMplyImo As Double
    Dim MySaveH As Double

    If MyJarret.lJarret Then
      If MyJarret.TypeJarret = enu_TypeJarret.AvecSemelleFilante Then
        If MyJarret.Dh <= Me.H + Me.Tf Then

          ' Jarret monotone avec semelle non impacté
          ' A cette section on applique un calcul d'une section
          ' monosymétrique

          ' Calcul de Mply propre aux IPE
          MySaveH = Me.H
          ' H is overwritten with the haunch depth so that CalculMplyImono works on the full Dh.
          ' It is put back at the line after the call, so nothing may return between these lines.
          Me.H = MyJarret.Dh
          ' The Tf2 passed here is Dh - H + Tf, the same value HTf gives in this branch. Example:
          ' H = 0.3, Tf = 0.01, Dh = 0.305 gives Tf2 = 0.015.
          MyMplyImo = Me.CalculMplyImono(fy, fy, MyJarret.Dh - MySaveH + Me.Tf, 0, 1)
          HWply = MyMplyImo / fy
          Me.H = MySaveH

        Else
          HWply = Me.HCalculMply(fy, fy, 0, 1, MyJarret) / fy
        End If
      Else
        ' Calcul de Mply propre aux IPE
        MySaveH = Me.H
        ' H is again swapped for Dh around the call, so the built-up section is treated as a plain
        ' profile of depth Dh with the same plates.
        Me.H = MyJarret.Dh
        HWply = Me.CalculMply(fy, fy, 0, 1) / fy
        Me.H = MySaveH
      End If
    Else
      HWply = Me.CalculMply(fy, fy, 0, 1) / fy
    End If

  End Function


  ''' <summary>
  ''' Returns the height of the plastic neutral axis above the base of a haunched section made of
  ''' three flanges, two web parts and up to six fillets. The searches run in the order of the zones
  ''' from top to bottom.
  ''' </summary>
  Public Function HCalculzANP(ByVal fyf As Double, ByVal fyw As Double, _
    ByVal NEd As Double, ByVal MEd As Double, ByVal MyJarret As Struc_Jarret) As Double
    ' Retourne l'ordonnée de l'ANP par rapport à la base de la poutre

    Dim eN As Double
    Dim eM As Double
    Dim eS As Double
    Dim Theta1 As Double
    Dim DeltaAire As Double
    Dim Temp0 As Short
    Dim Aire As Double = 0
    Dim T As Double
    Dim Map As Double
    Dim Flexion As Double = 0
    Dim TReste As Double
    Dim Nc As Double


    ' Délimiter le status du profile (laminé ou welded)
    ' -------------------------------------------------

    Temp0 = 1
    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Temp0 = 0


    ' Calcul de l'aire totale en compression
    '  ______ Tf         y        Fibre Compression  _________
    '        |              \     |                  \
    '  ______| Tw            \    |                   \_______
    '        |Tf              \   |                X Aire Nette
    '  ______|________________y__|                   _________
    '                        ANP  |                  /
    '                             |                 /
    '

    ' Calcul de l'aire totale
    Map = 3 * Me.Bf * Me.Tf * fyf
    'Aire du Jarret
    Map = Map + (MyJarret.Dh - 3 * Me.Tf) * Me.Tw * fyw
    ' l'âme poinçonné
    Map = Map + 6 * Me.Ac * fyw * Temp0

    ' Map is the full plastic force of the haunched section. It counts three flanges, the web over
    ' Dh - 3*Tf and six fillets, the fillets only when Temp0 = 1. For NEd strictly between -Map
    ' and Map the axis lies inside the depth.
    If MEd > 0 Then

      ' Le cas évident
      If (NEd <= -Map) Then
        ' NEd at or below -Map puts the whole depth on one side, so the top is returned without a
        ' search. Only the sign of MEd is read, never its size.
        Return MyJarret.Dh
      End If

      If (NEd >= Map) Then
        Return 0
      End If

      ' Calcul des termes de surface élémentaire
      Aire = Me.Bf * Me.Tf * fyf
      ' Aire holds the force from the top down to the current zone and Flexion the force below it.
      ' Each step moves one zone from Flexion to Aire. The axis lies in the first zone where NEd
      ' <= Aire - Flexion, so the zones must stay in top-to-bottom order.
      Flexion = Map - Aire

      ' Main de la semelle (Flux bloqué ou S1)
      If (NEd <= Aire - Flexion) Then
        Return MyJarret.Dh - (Map + NEd) / (2 * Me.Bf * fyf)
      End If

      ' Congé sous la semelle haute
      DeltaAire = (0.8584073464102069 * Me.Rc ^ 2 / 2 + Me.Tw * Me.Rc) * fyw * Temp0

      Aire = Aire + DeltaAire
      Flexion = Flexion - DeltaAire
      If (NEd <= Aire - Flexion) Then

        Dim LimiteTheta1 As Double = 0
        Dim LimiteTheta2 As Double = 0.5 * PI

        ' On résoud la fonction lambda(theta)=NEd par dichotomie
        Do While LimiteTheta2 - LimiteTheta1 > 0.0031415926535897933
          Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

          eN = Me.Rc ^ 2 * (1 - Math.Cos(Theta1)) * (1 - Math.Sin(Theta1))
          eM = Me.Rc ^ 2 * (Math.Cos(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                - 0.25 * (PI - 2 * Theta1))

          T = Me.Bf * Me.Tf * fyf
          T = T + (1 - Math.Sin(Theta1)) * Me.Rc * Me.Tw * fyw
          T = T + 2 * (eN + eM) * fyw

          TReste = Map - T

          ' T is the force above the trial level and TReste the force below. When T - TReste still
          ' exceeds NEd, too much force lies above, so Theta1 must grow and the lower bound moves
          ' up.
          If T - TReste > NEd Then
            LimiteTheta1 = Theta1
          Else
            LimiteTheta2 = Theta1
          End If

        Loop

        ' The result lies in the top fillet band. It is Dh - Tf - Rc at Theta1 = 0 and Dh - Tf at
        ' Theta1 = 0.5*PI.
        Return MyJarret.Dh - Me.Tf - Me.Rc + Me.Rc * Math.Sin(Theta1)

      End If

      ' Le declin de l'ame S3
      DeltaAire = (Me.H - 2 * Me.Tf - 2 * Me.Rc * Temp0) * Me.Tw * fyw

      Aire = Aire + DeltaAire
      Flexion = Flexion - DeltaAire
      If (NEd <= Aire - Flexion) Then
        ' The axis is in the straight upper web. Nc is half of Map + NEd less the top flange and
        ' the top fillet zone. It becomes a depth through Tw*fyw and is then offset by Rc*Temp0 +
        ' Tf below the top.
        Nc = (NEd + Map) / 2 - Me.Bf * Me.Tf * fyf - (0.8584073464102069 * Me.Rc ^ 2 / 2 + Me.Tw * Me.Rc) * fyw * Temp0
        Nc = Nc / (Me.Tw * fyw) + Me.Rc * Temp0 + Me.Tf
        Return MyJarret.Dh - Nc
      End If


      ' Le congé de tete S2
      DeltaAire = (0.8584073464102069 * Me.Rc ^ 2 / 2 + Me.Tw * Me.Rc) * fyw * Temp0

      Aire = Aire + DeltaAire
      Flexion = Flexion - DeltaAire
      If (NEd <= Aire - Flexion) Then

        Dim LimiteTheta1 As Double = 0
        Dim LimiteTheta2 As Double = 0.5 * PI


        ' On résoud la fonction lambda(theta)=NEd par dichotomie
        Do While LimiteTheta2 - LimiteTheta1 > 0.0031415926535897933
          Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

          eS = Me.Rc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                            - 0.5 * Theta1)

          T = Me.Bf * Me.Tf * fyf + 0.8584073464102069 * Me.Rc ^ 2 / 2 * fyw _
            + (Me.H - 2 * Me.Tf - Me.Rc) * Me.Tw * fyw

          T = T + Math.Sin(Theta1) * Me.Rc * Me.Tw * fyw
          T = T + 2 * eS * fyw
          TReste = Map - T

          ' In this zone T grows with Theta1, so the bound updates are the reverse of those in the
          ' top fillet search.
          If T - TReste > NEd Then
            LimiteTheta2 = Theta1
          Else
            LimiteTheta1 = Theta1
          End If

        Loop

        Return MyJarret.Dh - Me.H + Me.Tf + Me.Rc - Me.Rc * Math.Sin(Theta1)

      End If

      ' Semelle intermédiaire
      DeltaAire = Me.Bf * Me.Tf * fyf

      Aire = Aire + DeltaAire
      Flexion = Flexion - DeltaAire
      If (NEd <= Aire - Flexion) Then
        Nc = (Map - NEd) / 2 - Me.Bf * Me.Tf * fyf - 0.8584073464102069 * Me.Rc ^ 2 * fyw / 2 * Temp0 _
             - (Me.Hr(MyJarret) - Me.Tf) * Me.Tw * fyw
        ' The axis is in the middle flange, whose lower face is at Hr. Nc is the force of that
        ' flange lying below the axis.
        Return Me.Hr(MyJarret) + Nc / (Me.Bf * fyf)
      End If


      ' Partie Web Inf
      DeltaAire = (Me.Hr(MyJarret) - Me.Tf - Me.Rc * Temp0) * Me.Tw * fyw
      Aire = Aire + DeltaAire
      Flexion = Flexion - DeltaAire
      If (NEd <= Aire - Flexion) Then
        Nc = (Map - NEd) / 2 - Me.Bf * Me.Tf * fyf - (0.8584073464102069 * Me.Rc ^ 2 / 2 + Me.Rc * Me.Tw) * fyw * Temp0
        ' The axis is in the straight lower web, measured up from the bottom fillet top at Tf +
        ' Rc*Temp0.
        Return Me.Tf + Me.Rc * Temp0 + Nc / (Me.Tw * fyw)
      End If

      ' Partie Web Inf congé bas
      DeltaAire = (0.8584073464102069 * Me.Rc ^ 2 / 2 + Me.Tw * Me.Rc) * fyw * Temp0
      Aire = Aire + DeltaAire
      Flexion = Flexion - DeltaAire
      If (NEd <= Aire - Flexion) Then

        Dim LimiteTheta1 As Double = 0
        Dim LimiteTheta2 As Double = 0.5 * PI
        ' On résoud la fonction lambda(theta)=NEd par dichotomie
        Do While LimiteTheta2 - LimiteTheta1 > 0.0031415926535897933
          Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

          eS = Me.Rc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                            - 0.5 * Theta1)

          T = 2 * Me.Bf * Me.Tf * fyf + 0.8584073464102069 * Me.Rc ^ 2 * fyw + (Me.H - 2 * Me.Tf) * Me.Tw * fyw
          T = T + (Me.Hr(MyJarret) - Me.Tf - Me.Rc) * Me.Tw * fyw
          T = T + Math.Sin(Theta1) * Me.Rc * Me.Tw * fyw
          T = T + 2 * eS * fyw
          TReste = Map - T

          If T - TReste > NEd Then
            LimiteTheta2 = Theta1
          Else
            LimiteTheta1 = Theta1
          End If
        Loop

        ' The result lies in the bottom fillet band, between Tf and Tf + Rc.
        Return Me.Tf + Me.Rc - Me.Rc * Math.Sin(Theta1)

      End If

      ' On poursuit la semelle en compression
      Return (Map - NEd) / 2 / (Me.Bf * fyf)


    Else

      ' /\ traction     n|  /\ traction
      '  ============ <__\_\______________
      '       Rc  /\  |   \\           |   
      '  |       / ||  |  \\           |
      '  |PLACE / _ \  |     \O      |
      '  |    /   P   \ |         \O  |
      '  |   /    C    \|            O\
      '  |  /        \  |            OO
      '  | /          \ |             OO
      '  |/    T      \||             O 
      '  ______________|\_____________O/____ T
      '            |    \\        P /
      '            |     \       E /
      '            |__Rc_\________ /


      ' Le cas évident
      If (NEd <= -Map) Then
        ' With MEd at or below 0 the compressed side is the bottom, so the limits swap: -Map gives
        ' 0 and Map gives Dh. MEd = 0 falls in this branch.
        Return 0
      End If

      If (NEd >= Map) Then
        Return MyJarret.Dh
      End If

      ' Calcul des termes de surface élémentaire
      Flexion = Me.Bf * Me.Tf * fyf
      ' Here Flexion starts with the top flange force and Aire with everything else. Zones move
      ' from Aire to Flexion while walking down, so the tests use >= instead of <=.
      Aire = Map - Flexion

      ' on declenche la surface S1
      If (NEd >= Aire - Flexion) Then
        ' Se situe dans S1
        Return MyJarret.Dh - (Map - NEd) / (2 * Me.Bf * fyf)

      End If


      'le congé de tete S2
      DeltaAire = (0.8584073464102069 * Me.Rc ^ 2 / 2 + Me.Tw * Me.Rc) * fyw * Temp0
      Flexion = Flexion + DeltaAire
      Aire = Aire - DeltaAire
      If (NEd >= Aire - Flexion) Then

        Dim LimiteTheta1 As Double = 0
        Dim LimiteTheta2 As Double = 0.5 * PI
        ' On résoud la fonction lambda(theta)=NEd par dichotomie


        Do While LimiteTheta2 - LimiteTheta1 > 0.0031415926535897933
          Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

          eN = Me.Rc ^ 2 * (1 - Math.Cos(Theta1)) * (1 - Math.Sin(Theta1))
          eM = Me.Rc ^ 2 * (Math.Cos(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                - 0.25 * (PI - 2 * Theta1))

          TReste = Me.Bf * Me.Tf * fyf
          TReste = TReste + (1 - Math.Sin(Theta1)) * Me.Rc * Me.Tw * fyw
          TReste = TReste + 2 * (eN + eM) * fyw

          T = Map - TReste
          ' Here the test uses <, unlike the other bisections in this branch, and the bounds move
          ' in the same direction as the top fillet search of the MEd > 0 branch.
          If T - TReste < NEd Then
            LimiteTheta1 = Theta1
          Else
            LimiteTheta2 = Theta1
          End If

        Loop

        Return MyJarret.Dh - Me.Tf - Me.Rc + Me.Rc * Math.Sin(Theta1)

      End If


      ' Le declin de l'ame S3
      DeltaAire = (Me.H - 2 * Me.Tf - 2 * Me.Rc * Temp0) * Me.Tw * fyw
      Flexion = Flexion + DeltaAire
      Aire = Aire - DeltaAire
      If (NEd >= Aire - Flexion) Then
        Nc = (Map - NEd) / 2 - Me.Bf * Me.Tf * fyf - (0.8584073464102069 * Me.Rc ^ 2 / 2 + Me.Tw * Me.Rc) * fyw * Temp0
        Nc = Nc / (Me.Tw * fyw) + Me.Rc * Temp0 + Me.Tf
        Return MyJarret.Dh - Nc
      End If

      'le congé bas de la poutre
      DeltaAire = (0.8584073464102069 * Me.Rc ^ 2 / 2 + Me.Tw * Me.Rc) * fyw * Temp0
      Flexion = Flexion + DeltaAire
      Aire = Aire - DeltaAire
      If (NEd >= Aire - Flexion) Then


        Dim LimiteTheta1 As Double = 0
        Dim LimiteTheta2 As Double = 0.5 * PI
        ' On résoud la fonction lambda(theta)=NEd par dichotomie
        Do While LimiteTheta2 - LimiteTheta1 > 0.0031415926535897933
          Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

          eS = Me.Rc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) - 0.5 * Theta1)

          TReste = Me.Bf * Me.Tf * fyf + 0.8584073464102069 * Me.Rc ^ 2 / 2 * fyw + (Me.H - 2 * Me.Tf - Me.Rc) * Me.Tw * fyw
          TReste = TReste + Math.Sin(Theta1) * Me.Rc * Me.Tw * fyw
          TReste = TReste + 2 * eS * fyw
          T = Map - TReste

          If T - TReste > NEd Then
            LimiteTheta1 = Theta1
          Else
            LimiteTheta2 = Theta1
          End If
        Loop

        Return Me.Hr(MyJarret) + Me.Tf + Me.Rc - Me.Rc * Math.Sin(Theta1)


      End If

      ' Semelle intermédiaire
      DeltaAire = Me.Bf * Me.Tf * fyf
      Flexion = Flexion + DeltaAire
      Aire = Aire - DeltaAire
      If (NEd >= Aire - Flexion) Then

        Nc = (Map + NEd) / 2 - Me.Bf * Me.Tf * fyf - 0.8584073464102069 * Me.Rc ^ 2 * fyw / 2 * Temp0 _
             - (Me.Hr(MyJarret) - Me.Tf) * Me.Tw * fyw

        Return Me.Hr(MyJarret) + Nc / (Me.Bf * fyf)
      End If

      ' Partie Web Inf
      DeltaAire = (Me.Hr(MyJarret) - Me.Tf - Me.Rc * Temp0) * Me.Tw * fyw
      Flexion = Flexion + DeltaAire
      Aire = Aire - DeltaAire
      If (NEd >= Aire - Flexion) Then
        Nc = (Map + NEd) / 2 - Me.Bf * Me.Tf * fyf - (0.8584073464102069 * Me.Rc ^ 2 / 2 + Me.Rc * Me.Tw) * fyw * Temp0

        Return Me.Tf + Me.Rc * Temp0 + Nc / (Me.Tw * fyw)

      End If


      ' Partie Web Inf congé bas
      DeltaAire = (0.8584073464102069 * Me.Rc ^ 2 / 2 + Me.Tw * Me.Rc) * fyw * Temp0
      Flexion = Flexion + DeltaAire
      Aire = Aire - DeltaAire
      If (NEd >= Aire - Flexion) Then


        Dim LimiteTheta1 As Double = 0
        Dim LimiteTheta2 As Double = 0.5 * PI
        ' On résoud la fonction lambda(theta)=NEd par dichotomie
        Do While LimiteTheta2 - LimiteTheta1 > 0.0031415926535897933
          Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

          eS = Me.Rc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) - 0.5 * Theta1)

          TReste = 2 * Me.Bf * Me.Tf * fyf + 0.8584073464102069 * Me.Rc ^ 2 * fyw + (Me.H - 2 * Me.Tf) * Me.Tw * fyw
          TReste = TReste + (Me.Hr(MyJarret) - Me.Tf - Me.Rc) * Me.Tw * fyw
          TReste = TReste + Math.Sin(Theta1) * Me.Rc * Me.Tw * fyw
          TReste = TReste + 2 * eS * fyw
          T = Map - TReste


          If T - TReste > NEd Then
            LimiteTheta1 = Theta1
          Else
            LimiteTheta2 = Theta1
          End If

        Loop

        Return Me.Tf + Me.Rc - Me.Rc * Math.Sin(Theta1)

      End If

      Return (Map + NEd) / 2 / (Me.Bf * fyf)

    End If

  End Function


  ''' <summary>
  ''' Plastic moment about y of the haunched section under NEd, from the axis found by HCalculzANP.
  ''' It returns 0 when |NEd| exceeds the plastic force T or when the axis is on or outside the
  ''' depth.
  ''' </summary>
  Public Function HCalculMply(ByVal fyf As Double, ByVal fyw As Double, _
    ByVal NEd As Double, ByVal MEd As Double, ByVal MyJarret As Struc_Jarret) As Double
    ' Retourne Mply calculé aux extrémité du profile

    Dim Nu As Double
    Dim eN As Double
    Dim T As Double
    Dim yANP As Double
    Dim Signe As Integer
    Dim Myw As Short


    ' Determinaiton du status du profile et de l'ANP
    ' ----------------------------------------------

    Myw = 1
    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Myw = 0
    yANP = Me.HCalculzANP(fyf, fyw, NEd, MEd, MyJarret)

    '  ------------
    '  |\   y      Rc \ Fibre Zgc
    '  | \     \      \ \
    '  |  \     o X    \ \
    '  |TF | Rc  |        \|
    '  |   \     |          \
    '  |---------|----------|--------- Section Courante et Coupure ANP
    '  |    |    |Tw   TW   |\
    '  |TF / - - - - - - - - \ \ -- V- Poinçonnage
    '  |  /         |          \  \
    '  | /      o X |   y        \ \
    '  |/           |          _  _ \
    '  |            |         |  |  \
    '  ------Tw------- -------Zgc-----

    ' Calcul de la section nette
    ' ===========================

    T = 3 * Me.Af * fyf + 6 * Me.Ac * fyw + (MyJarret.Dh - 3 * Me.Tf) * Me.Tw * fyw

    If Math.Abs(NEd) > T Then
      Return 0
    End If

    If yANP <= 0 OrElse yANP >= MyJarret.Dh Then
      Return 0
    End If


    ' Calcul des flexions de la section neutralisée
    eN = 0

    ' Each branch sums force times height above the base for every part. Parts above the axis take
    ' a plus sign and parts below a minus sign, and the branches differ by the band that holds the
    ' axis.
    If yANP > MyJarret.Dh - Me.Tf Then
      ' ANP en S1
      eN = eN + (MyJarret.Dh - yANP) * Me.Bf * fyf * (MyJarret.Dh + yANP) / 2
      eN = eN - (yANP - Me.Hr(MyJarret) - (Me.H - Me.Tf)) * Me.Bf * fyf * _
           (yANP + Me.Hr(MyJarret) + (Me.H - Me.Tf)) / 2
      eN = eN - Me.Aw * fyw * (Me.Hr(MyJarret) + Me.H / 2)
      eN = eN - 2 * Me.Ac * fyw * (MyJarret.Dh - Me.Tf - Me.zGc) * Myw
      eN = eN - 2 * Me.Ac * fyw * (Me.Hr(MyJarret) + Me.Tf + Me.zGc) * Myw
      eN = eN - Me.Af * fyf * (Me.Hr(MyJarret) + Me.Tf / 2)
      eN = eN - Me.Awr(MyJarret) * fyw * (Me.Tf + Me.Hr(MyJarret)) / 2
      eN = eN - 2 * Me.Ac * fyw * (Me.Tf + Me.zGc) * Myw
      eN = eN - Me.Af * fyf * (Me.Tf / 2)

    ElseIf yANP > MyJarret.Dh - Me.Tf - Me.Rc * Myw Then
      ' ANP en Courbe S1
      eN = eN + (Me.Af * fyf * (MyJarret.Dh - Me.Tf / 2))
      eN = eN + (MyJarret.Dh - Me.Tf - yANP) * Me.Tw * fyw * (MyJarret.Dh - Me.Tf + yANP) / 2
      ' Nu is the angle where the axis cuts the fillet arc. For welded profiles Myw = 0 makes this
      ' band empty, because the branch above already takes every yANP over Dh - Tf, so Asin never
      ' divides by a zero Rc.
      Nu = Math.Asin((yANP - (MyJarret.Dh - Me.Tf - Me.Rc)) / Me.Rc)

      ' myA and Myzz1 describe the part of the fillet cut off by the axis, and MyAc and NeutreT
      ' the rest of it. Their lever arms enter below with opposite signs.
      Dim myA As Double = ((2 - Math.Cos(Nu)) * Math.Sin(Nu) - Nu) * Me.Rc ^ 2 / 2
      Dim Myzz1 As Double = _
          0.3333 * Me.Rc ^ 3 * ((1.5 - Math.Cos(Nu)) * (Math.Sin(Nu)) ^ 2 + Math.Cos(Nu) - 1) / myA
      Dim MyAc As Double = Me.Ac - myA
      Dim NeutreT As Double = _
        (Me.Rc ^ 3 / 6 - myA * Myzz1) / MyAc

      eN = eN + 2 * MyAc * fyw * (MyJarret.Dh - Me.Tf - Me.Rc + NeutreT)
      eN = eN - 2 * myA * fyw * (MyJarret.Dh - Me.Tf - Me.Rc + Myzz1)
      eN = eN - (yANP - Me.Hr(MyJarret) - Me.Tf) * Me.Tw * fyw * (yANP + Me.Hr(MyJarret) + Me.Tf) / 2
      eN = eN - 2 * Me.Ac * fyw * (Me.Hr(MyJarret) + Me.Tf + Me.zGc)
      eN = eN - Me.Af * fyf * (Me.Hr(MyJarret) + Me.Tf / 2)
      eN = eN - Me.Awr(MyJarret) * fyw * (Me.Tf + Me.Hr(MyJarret)) / 2
      eN = eN - 2 * Me.Ac * fyw * (Me.Tf + Me.zGc) * Myw
      eN = eN - Me.Af * fyf * (Me.Tf / 2)

    ElseIf yANP > Me.Hr(MyJarret) + Me.Tf + Me.Rc * Myw Then
      ' ANP S2
      eN = eN + (Me.Af * fyf * (MyJarret.Dh - Me.Tf / 2))
      eN = eN + 2 * Me.Ac * fyw * (MyJarret.Dh - Me.Tf - Me.zGc)
      eN = eN + (MyJarret.Dh - Me.Tf - yANP) * Me.Tw * fyw * (MyJarret.Dh - Me.Tf + yANP) / 2
      eN = eN - (yANP - Me.Hr(MyJarret) - Me.Tf) * Me.Tw * fyw * (yANP + Me.Hr(MyJarret) + Me.Tf) / 2
      eN = eN - 2 * Me.Ac * fyw * (Me.Hr(MyJarret) + Me.Tf + Me.zGc)
      eN = eN - Me.Af * fyf * (Me.Hr(MyJarret) + Me.Tf / 2)
      eN = eN - Me.Awr(MyJarret) * fyw * (Me.Tf + Me.Hr(MyJarret)) / 2
      eN = eN - 2 * Me.Ac * fyw * (Me.Tf + Me.zGc)
      eN = eN - Me.Af * fyf * Me.Tf / 2

    ElseIf yANP > Me.Hr(MyJarret) + Me.Tf Then
      ' ANP en Courbe S2
      eN = eN + (Me.Af * fyf * (MyJarret.Dh - Me.Tf / 2))
      eN = eN + 2 * Me.Ac * fyw * (MyJarret.Dh - Me.Tf - Me.zGc)
      eN = eN + (MyJarret.Dh - Me.Tf - yANP) * Me.Tw * fyw * (MyJarret.Dh - Me.Tf + yANP) / 2
      ' For welded profiles this band is also empty, because the branch above tests Hr + Tf +
      ' Rc*Myw, which is Hr + Tf when Myw = 0.
      Nu = Math.Asin((Me.Hr(MyJarret) + Me.Tf + Me.Rc - yANP) / Me.Rc)
      Dim myA As Double = ((2 - Math.Cos(Nu)) * Math.Sin(Nu) - Nu) * Me.Rc ^ 2 / 2
      Dim Myzz1 As Double = _
          0.3333 * Me.Rc ^ 3 * ((1.5 - Math.Cos(Nu)) * (Math.Sin(Nu) ^ 2) + Math.Cos(Nu) - 1) / myA
      Dim MyAc As Double = Me.Ac - myA
      Dim NeutreT As Double = _
        (Me.Rc ^ 3 / 6 - myA * Myzz1) / MyAc

      eN = eN + 2 * myA * fyw * (Me.Hr(MyJarret) + Me.Tf + Me.Rc - Myzz1)
      eN = eN - 2 * MyAc * fyw * (Me.Hr(MyJarret) + Me.Tf + Me.Rc - NeutreT)

      eN = eN - (yANP - Me.Hr(MyJarret) - Me.Tf) * Me.Tw * fyw * (yANP + Me.Hr(MyJarret) + Me.Tf) / 2
      eN = eN - Me.Af * fyf * (Me.Hr(MyJarret) + Me.Tf / 2)
      eN = eN - Me.Awr(MyJarret) * fyw * (Me.Tf + Me.Hr(MyJarret)) / 2
      eN = eN - 2 * Me.Ac * fyw * (Me.Tf + Me.zGc)
      eN = eN - Me.Af * fyf * Me.Tf / 2

    ElseIf yANP > Me.Hr(MyJarret) Then
      ' ANP S3
      eN = eN + Me.Af * fyf * (MyJarret.Dh - Me.Tf / 2)
      eN = eN + Me.Aw * fyw * (Me.Hr(MyJarret) + Me.H / 2)
      eN = eN + 2 * Me.Ac * fyw * (MyJarret.Dh - Me.Tf - Me.zGc)
      eN = eN + 2 * Me.Ac * fyw * (Me.Hr(MyJarret) + Me.Tf + Me.zGc)
      eN = eN + (Me.Hr(MyJarret) + Me.Tf - yANP) * Me.Bf * fyf * (Me.Hr(MyJarret) + Me.Tf + yANP) / 2
      eN = eN - (yANP - Me.Hr(MyJarret)) * Me.Bf * fyf * (yANP + Me.Hr(MyJarret)) / 2
      eN = eN - Me.Awr(MyJarret) * fyw * (Me.Tf + Me.Hr(MyJarret)) / 2
      eN = eN - 2 * Me.Ac * fyw * (Me.Tf + Me.zGc)
      eN = eN - Me.Af * fyf * Me.Tf / 2

    ElseIf yANP > Me.Tf + Me.Rc * Myw Then
      eN = eN + (Me.Af * fyf * (MyJarret.Dh - Me.Tf / 2))
      eN = eN + (Me.Aw * fyw * (Me.Hr(MyJarret) + Me.H / 2))
      eN = eN + 2 * Me.Ac * fyw * (MyJarret.Dh - Me.Tf - Me.zGc)
      eN = eN + 2 * Me.Ac * fyw * (Me.Hr(MyJarret) + Me.Tf + Me.zGc)
      eN = eN + (Me.Af * fyf * (Me.Hr(MyJarret) + (Me.Tf / 2)))
      eN = eN + (Me.Hr(MyJarret) - yANP) * Me.Tw * fyw * (Me.Hr(MyJarret) + yANP) / 2
      eN = eN - (yANP - Me.Tf) * Me.Tw * fyw * (yANP + Me.Tf) / 2
      eN = eN - 2 * Me.Ac * fyw * (Me.Tf + Me.zGc)
      eN = eN - Me.Af * fyf * Me.Tf / 2

    ElseIf yANP > Me.Tf Then

      eN = eN + (Me.Af * fyf * (MyJarret.Dh - Me.Tf / 2))
      eN = eN + Me.Aw * fyw * (Me.Hr(MyJarret) + Me.H / 2)
      eN = eN + 2 * Me.Ac * fyw * (MyJarret.Dh - Me.Tf - Me.zGc)
      eN = eN + 2 * Me.Ac * fyw * (Me.Hr(MyJarret) + Me.Tf + Me.zGc)
      eN = eN + (Me.Af * fyf * (Me.Hr(MyJarret) + Me.Tf / 2))
      eN = eN + (Me.Hr(MyJarret) - yANP) * Me.Tw * fyw * (Me.Hr(MyJarret) + yANP) / 2
      ' For welded profiles this band is empty for the same reason as the two curved bands above.
      Nu = Math.Asin((Me.Tf + Me.Rc - yANP) / Me.Rc)
      Dim myA As Double = ((2 - Math.Cos(Nu)) * Math.Sin(Nu) - Nu) * Me.Rc ^ 2 / 2
      Dim Myzz1 As Double = _
          0.3333 * Me.Rc ^ 3 * ((1.5 - Math.Cos(Nu)) * (Math.Sin(Nu) ^ 2) + Math.Cos(Nu) - 1) / myA
      Dim MyAc As Double = Me.Ac - myA
      Dim NeutreT As Double = _
          (Me.Rc ^ 3 / 6 - myA * Myzz1) / MyAc


      eN = eN + 2 * myA * fyw * (Me.Tf + Me.Rc - Myzz1)
      eN = eN - 2 * MyAc * fyw * (Me.Tf + Me.Rc - NeutreT)

      eN = eN - (yANP - Me.Tf) * Me.Tw * fyw * (yANP + Me.Tf) / 2
      eN = eN - Me.Af * fyf * Me.Tf / 2

    Else
      ' Section Cls

      eN = eN + Me.Af * fyf * (MyJarret.Dh - Me.Tf / 2)
      eN = eN + Me.Aw * fyw * (Me.Hr(MyJarret) + Me.H / 2)
      eN = eN + 2 * Me.Ac * fyw * (MyJarret.Dh - Me.Tf - Me.zGc)
      eN = eN + 2 * Me.Ac * fyw * (Me.Hr(MyJarret) + Me.Tf + Me.zGc)
      eN = eN + Me.Af * fyf * (Me.Hr(MyJarret) + Me.Tf / 2)
      eN = eN + (Me.Hr(MyJarret) - Me.Tf) * Me.Tw * fyw * (Me.Hr(MyJarret) + Me.Tf) / 2
      eN = eN + 2 * Me.Ac * fyw * (Me.Tf + Me.zGc)
      eN = eN + (Me.Tf - yANP) * Me.Bf * fyf * (Me.Tf + yANP) / 2
      eN = eN - (yANP * Me.Bf * fyf * yANP) / 2

    End If

    ' Ajouter le bras de levier du service
    Signe = -1
    ' MEd = 0 counts as negative here. CalculMply uses Math.Sign instead and drops the axial term
    ' when MEd is 0.
    If MEd > 0 Then Signe = +1
    ' NEd acts at the centroid HzG. Removing NEd*HzG turns the moment about the base into a moment
    ' about the centroid, and the sign follows the compressed side.
    eN = eN - Signe * NEd * Me.HzG(MyJarret)


    Return eN

  End Function


  ''' <summary>
  ''' E is fixed at 210.0E+9 here. Lcr = 0 gives positive infinity, since this is a Double division.
  ''' </summary>
  Public Function NCRY(ByVal Lcr As Double) As Double
    ' Effort normal critique pour le flambement par rapport à y-y
    NCRY = PI ^ 2 * 210.0E+9 * Me.Iyy / Lcr ^ 2
  End Function

  Public Function NCRZ(ByVal Lcr As Double) As Double
    ' Effort normal critique pour le flambement par rapport à z-z

    NCRZ = PI ^ 2 * 210.0E+9 * Me.Izz / Lcr ^ 2

  End Function


  ''' <summary>
  ''' 8.076923076923076E+10 is 210.0E+9/2.6, the G of the comment above.
  ''' </summary>
  Public Function NCRT(ByVal Lcr As Double) As Double
    ' Effort normal critique pour le flambement par torsion
    ' G = E / 2.6
    Return (8.076923076923076E+10 * It() + PI ^ 2 * 210.0E+9 * Iw() / Lcr ^ 2) / i0() ^ 2
  End Function

  Public Function NCRZTMC(ByVal a As Double, ByVal Lcr As Double) As Double
    ' Effort normal critique pour le flambement par torsion

    Return (8.076923076923076E+10 * It() + PI ^ 2 * 210.0E+9 * Iw() / Lcr ^ 2) / i0() ^ 2

  End Function

  Public Function NCRZTM(ByVal Lcr As Double) As Double
    ' Effort normal critique pour le flambement par torsion
    Return (8.076923076923076E+10 * It() + PI ^ 2 * 210.0E+9 * Iw() / Lcr ^ 2) / i0() ^ 2
  End Function


  ''' <summary>
  ''' AcierNew.LimiteFy is asked once with Tf and once with Tw, and the smaller value is returned.
  ''' </summary>
  Public Function LimiteFy() As Double
    ' Limite élastique d'une section en prenant en considération l'épaisseur de 
    ' la semelle et l'âme

    ' Appel de la fonction LimiteFy de l'acier
    Dim fyf As Double
    Dim fyw As Double

    fyf = Me.AcierNew.LimiteFy(Me.Tf)
    fyw = Me.AcierNew.LimiteFy(Me.Tw)

    Return Math.Min(fyf, fyw)
  End Function


  ''' <summary>
  ''' Plastic axis height above the bottom fibre of the plain, doubly symmetric section. It uses the
  ''' same zone walk as HCalculzANP over five zones, with a tighter bisection that takes 13 passes.
  ''' </summary>
  Private Function CalculzANP(ByVal fyf As Double, ByVal fyw As Double, _
         ByVal NEd As Double, ByVal MEd As Double) As Double
    ' Retourne l'ordonnée de l'ANP

    ' Rayon d'arrondi
    Dim Myrc As Double

    Dim Theta1 As Double
    Dim eN As Double
    Dim eM As Double
    Dim eS As Double
    Dim Map As Double
    Dim T As Double
    Dim TReste As Double
    Dim Aire As Double
    Dim Flexion As Double
    Dim Nc As Double

    Dim DeltaFibre As Double



    ' Calcul de l'aire totale en compression
    '  ______ Tf         y        Fibre Compression  _________
    '        |              \     |                  \
    '  ______| Tw            \    |                   \_______
    '        |Tf              \   |                X Aire Nette
    '  ______|________________y__|                   _________
    '                        ANP  |                  /
    '                             |                 /
    '
    ' Calcul de l'aire totale

    Myrc = Me.Rc


    ' Délimiter le status du profile (laminé ou welded)
    ' -------------------------------------------------

    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Myrc = 0

    Map = 2 * Me.Bf * Me.Tf * fyf
    Map = Map + (Me.H - 2 * Me.Tf) * Me.Tw * fyw
    ' Myrc = 0 for welded profiles removes the fillet force from Map and leaves both fillet zones
    ' without force, so their bisections are never reached.
    Map = Map + 0.8584073464102069 * Myrc ^ 2 * fyw

    ' Calcul de la section nette

    If MEd > 0 Then

      ' /\ compression  |
      ' ===============|
      '       |\       |
      '       | \      |
      '       |  \     |
      '       | X \    |
      '       |    ) ==|
      '       |    \   |
      '       |____/___|
      '   \   |   /\   | /
      '   NEd \   ||   / Rc
      '        \  -   /
      '            coe
      '

      ' Le cas évident
      If (NEd <= -Map) Then
        Return Me.H
      End If

      If (NEd >= Map) Then
        Return 0
      End If

      ' Calcul des termes de surface élémentaire
      Aire = Me.Bf * Me.Tf * fyf
      Flexion = Map - Aire

      ' Main de la semelle (Flux bloqué ou S1)
      If (NEd <= Aire - Flexion) Then
        ' The axis is in the top flange. Half of Map + NEd lies below the axis and is spread over
        ' the width Bf.
        Nc = Me.H - (Map + NEd) / (2 * Me.Bf * fyf)
      Else

        ' Partie de poutre S3
        ' Démêlement du problématique congé
        DeltaFibre = (0.8584073464102069 * Myrc ^ 2 / 2 + Me.Tw * Myrc) * fyw

        Aire = Aire + DeltaFibre
        Flexion = Flexion - DeltaFibre
        If (NEd <= Aire - Flexion) Then

          Dim LimiteTheta1 As Double = 0
          Dim LimiteTheta2 As Double = 0.5 * PI

          ' On résoud la fonction lambda(theta)=NEd par dichotomie
          Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
            Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

            eN = Myrc ^ 2 * (1 - Math.Cos(Theta1)) * (1 - Math.Sin(Theta1))
            eM = Myrc ^ 2 * (Math.Cos(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                  - 0.25 * (PI - 2 * Theta1))

            T = Me.Bf * Me.Tf * fyf
            T = T + (1 - Math.Sin(Theta1)) * Myrc * Me.Tw * fyw
            T = T + 2 * (eN + eM) * fyw

            TReste = Map - T

            If T - TReste > NEd Then
              LimiteTheta1 = Theta1
            Else
              LimiteTheta2 = Theta1
            End If

          Loop

          Nc = Me.H - Me.Tf - Myrc + Myrc * Math.Sin(Theta1)

        Else

          ' Le declin de l'âme S3
          DeltaFibre = (Me.H - 2 * Me.Tf - 2 * Myrc) * Me.Tw * fyw

          Aire = Aire + DeltaFibre
          Flexion = Flexion - DeltaFibre
          If (NEd <= Aire - Flexion) Then
            Nc = (NEd + Map) / 2 - Me.Bf * Me.Tf * fyf - 0.8584073464102069 * Myrc ^ 2 * fyw / 2 _
                 - Me.Tw * Myrc * fyw
            ' The axis is in the straight web. The force above it, less the top flange and top
            ' fillet, gives a depth below H - Tf - Myrc.
            Nc = Me.H - (Nc / (Me.Tw * fyw) + Myrc + Me.Tf)

          Else

            ' Le congé de tete S2
            DeltaFibre = (0.8584073464102069 * Myrc ^ 2 / 2 + Me.Tw * Myrc) * fyw

            Aire = Aire + DeltaFibre
            Flexion = Flexion - DeltaFibre
            If (NEd <= Aire - Flexion) Then

              Dim LimiteTheta1 As Double = 0
              Dim LimiteTheta2 As Double = 0.5 * PI

              ' On résoud la fonction lambda(theta)=NEd par dichotomie
              Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
                Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

                eS = Myrc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                              - 0.5 * Theta1)

                T = Me.Bf * Me.Tf * fyf + 0.8584073464102069 * Myrc ^ 2 / 2 * fyw + (Me.H - 2 _
                      * Me.Tf - Myrc) * Me.Tw * fyw
                T = T + Math.Sin(Theta1) * Myrc * Me.Tw * fyw
                T = T + 2 * eS * fyw
                TReste = Map - T

                If T - TReste > NEd Then
                  LimiteTheta2 = Theta1
                Else
                  LimiteTheta1 = Theta1
                End If
              Loop

              Nc = Me.Tf + Myrc - Myrc * Math.Sin(Theta1)

            Else

              ' Traction pure de la semelle

              Nc = (Map - NEd) / 2 / (Me.Bf * fyf)

            End If

          End If

        End If

      End If

    Else

      ' /\ traction     n|  /\ traction
      '  ============ <__\_\______________
      '       Rc  /\  |   \\           | 
      '  |       / ||  |  \\           |
      '  |PLACE / _ \  |     \O      |
      '  |    /   P   \ |         \O  |
      '  |   /    C    \|            O\
      '  |  /        \  |            OO
      '  | /          \ |             OO
      '  |/    T      \||             O 
      '  ______________|\_____________O/____ T
      '            |    \\        P /
      '            |     \       E /
      '            |__Rc_\________ /

      ' Le cas évident
      If (NEd <= -Map) Then
        Return 0
      End If

      If (NEd >= Map) Then
        Return Me.H
      End If

      ' Calcul des termes de surface élémentaire
      Flexion = Me.Bf * Me.Tf * fyf

      ' on declenche la surface S1
      Aire = Map - Flexion

      ' With MEd at or below 0 the compressed side is the bottom, so the walk starts from the
      ' tension side and the tests use >=.
      If (NEd >= Aire - Flexion) Then
        ' Se situe dans S1
        Nc = Me.H - (Map - NEd) / (2 * Me.Bf * fyf)

      Else

        'le congé de tete S2
        DeltaFibre = (0.8584073464102069 * Myrc ^ 2 / 2 + Me.Tw * Myrc) * fyw

        Flexion = Flexion + DeltaFibre
        Aire = Aire - DeltaFibre
        If (NEd >= Aire - Flexion) Then

          Dim LimiteTheta1 As Double = 0
          Dim LimiteTheta2 As Double = 0.5 * PI

          ' On résoud la fonction lambda(theta)=NEd par dichotomie


          Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
            Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

            eN = Myrc ^ 2 * (1 - Math.Cos(Theta1)) * (1 - Math.Sin(Theta1))
            eM = Myrc ^ 2 * (Math.Cos(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                  - 0.25 * (PI - 2 * Theta1))

            TReste = Me.Bf * Me.Tf * fyf
            TReste = TReste + (1 - Math.Sin(Theta1)) * Myrc * Me.Tw * fyw
            TReste = TReste + 2 * (eN + eM) * fyw

            T = Map - TReste
            If T - TReste < NEd Then
              LimiteTheta1 = Theta1
            Else
              LimiteTheta2 = Theta1
            End If

          Loop

          Nc = Me.H - Me.Tf - Myrc + Myrc * Math.Sin(Theta1)

        Else

          'le declin de l'âme S3
          DeltaFibre = (Me.H - 2 * Me.Tf - 2 * Myrc) * Me.Tw * fyw

          Flexion = Flexion + DeltaFibre
          Aire = Aire - DeltaFibre
          If (NEd >= Aire - Flexion) Then

            Nc = (Map - NEd) / 2 - Me.Bf * Me.Tf * fyf - 0.8584073464102069 * Myrc ^ 2 * fyw / 2 _
                 - Me.Tw * Myrc * fyw
            Nc = Me.H - (Nc / (Me.Tw * fyw) + Myrc + Me.Tf)

          Else

            'le congé de pied S2
            DeltaFibre = (0.8584073464102069 * Myrc ^ 2 / 2 + Me.Tw * Myrc) * fyw

            Flexion = Flexion + DeltaFibre
            Aire = Aire - DeltaFibre
            If (NEd >= Aire - Flexion) Then


              Dim LimiteTheta1 As Double = 0
              Dim LimiteTheta2 As Double = 0.5 * PI
              ' On résoud la fonction lambda(theta)=NEd par dichotomie
              Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
                Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

                eS = Myrc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                        - 0.5 * Theta1)
                TReste = Me.Bf * Me.Tf * fyf + 0.8584073464102069 * Myrc ^ 2 / 2 * fyw _
                    + (Me.H - 2 * Me.Tf - Myrc) * Me.Tw * fyw
                TReste = TReste + Math.Sin(Theta1) * Myrc * Me.Tw * fyw
                TReste = TReste + 2 * eS * fyw
                T = Map - TReste

                If T - TReste > NEd Then
                  LimiteTheta1 = Theta1
                Else
                  LimiteTheta2 = Theta1
                End If
              Loop

              Nc = Me.Tf + Myrc - Myrc * Math.Sin(Theta1)

            Else

              'Traction pure de la semelle
              Nc = (Map + NEd) / 2 / (Me.Bf * fyf)

            End If

          End If

        End If

      End If

    End If

    Return Nc

  End Function


  ''' <summary>
  ''' Position of the plastic neutral axis across the width, measured from one flange tip. Both
  ''' flanges are cut at the same width, so a width step moves 2*Tf of flange, and only half of Map
  ''' + NEd lies on one side. That gives the 4*Tf in the flange formulas.
  ''' </summary>
  Private Function CalculyANP(ByVal fyf As Double, ByVal fyw As Double, _
        ByVal NEd As Double, ByVal MEd As Double) As Double

    ' /\ compression  ANP
    ' ===============|
    '       |\       |
    '       | \      |
    '       |  \     |
    '       | X \    |
    '       |    ) ==|
    '       |    \   |
    '       |____/___|
    '   \   |   /\   | /
    '   NEd \   | Rc / Rc
    '        \  -   /
    '            coe
    '


    Dim myrc As Double
    Dim Theta1 As Double
    Dim eN As Double
    Dim Map As Double
    Dim T As Double
    Dim TReste As Double
    Dim Aire As Double
    Dim Flexion As Double
    Dim yANP As Double

    Dim DeltaFibre As Double

    ' Calcul de l'aire totale en compression
    '  ______ Tf         y        Fibre Compression  _________
    '        |              \     |                  \
    '  ______| Tw            \    |                   \_______
    '        |Tf              \   |                X Aire Nette
    '  ______|________________y__|                   _________
    '                        ANP  |                  /
    '                             |                 /
    '
    ' Calcul de l'aire totale

    myrc = Me.Rc

    ' Délimiter le status du profile (laminé ou welded)
    ' -------------------------------------------------

    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then myrc = 0


    Map = 2 * Me.Bf * Me.Tf * fyf
    Map = Map + (Me.H - 2 * Me.Tf) * Me.Tw * fyw
    Map = Map + 0.8584073464102069 * myrc ^ 2 * fyw

    ' Calcul de la section nette

    If MEd > 0 Then

      ' Le cas évident
      If (NEd <= -Map) Then
        ' The width limits replace the depth limits: full tension returns Bf and full compression
        ' returns 0 in this branch.
        Return Me.Bf
      End If

      If (NEd >= Map) Then
        Return 0
      End If

      ' Calcul des termes de surface élémentaire
      Aire = (Me.Bf - Me.Tw - 2 * myrc) * Me.Tf * fyf
      ' The first zone is the flange outstand outside the web and the fillets, width Bf - Tw -
      ' 2*myrc, in both flanges.
      Flexion = Map - Aire

      ' Main de la semelle (Flux bloqué ou S1)
      If (NEd <= Aire - Flexion) Then
        yANP = Me.Bf - (Map + NEd) / (4 * Me.Tf * fyf)

      Else

        ' Partie de poutre , premier congé S2
        DeltaFibre = 0.8584073464102069 * myrc ^ 2 / 2 * fyw + 2 * Me.Tf * myrc * fyf

        Aire = Aire + DeltaFibre
        Flexion = Flexion - DeltaFibre
        If (NEd <= Aire - Flexion) Then

          Dim LimiteTheta1 As Double = 0
          Dim LimiteTheta2 As Double = 0.5 * PI

          ' On résoud la fonction lambda(theta)=NEd par dichotomie
          Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
            Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

            eN = myrc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                  - 0.5 * Theta1)

            T = (Me.Bf - Me.Tw - 2 * myrc) * Me.Tf * fyf
            T = T + 2 * Math.Sin(Theta1) * myrc * Me.Tf * fyf
            T = T + 2 * eN * fyw

            TReste = Map - T
            If T - TReste > NEd Then
              LimiteTheta2 = Theta1
            Else
              LimiteTheta1 = Theta1
            End If

          Loop

          yANP = Me.Bf / 2 + Me.Tw / 2 + myrc - myrc * Math.Sin(Theta1)

        Else

          ' Cas où le 1er congé est entièrement trateversé
          ' ----------------------------------------------

          DeltaFibre = 2 * Me.Tf * Me.Tw * fyf + (Me.H - 2 * Me.Tf) * Me.Tw * fyw

          Aire = Aire + DeltaFibre
          Flexion = Flexion - DeltaFibre
          If (NEd <= Aire - Flexion) Then

            yANP = (NEd + Map) / 2 - (Me.Bf - Me.Tw) * Me.Tf * fyf _
              - 0.8584073464102069 * myrc ^ 2 * fyw / 2
            ' The axis is within the web thickness. The whole web height H - 2*Tf and the two
            ' flange strips of width Tw move with the same width step.
            yANP = Me.Bf / 2 + Me.Tw / 2 - yANP / (2 * Me.Tf * fyf + (Me.H - 2 * Me.Tf) * fyw)

          Else

            ' Le congé de tete S2
            ' ---------------------
            DeltaFibre = 0.8584073464102069 * myrc ^ 2 / 2 * fyw + 2 * Me.Tf * myrc * fyf

            Aire = Aire + DeltaFibre
            Flexion = Flexion - DeltaFibre
            If (NEd <= Aire - Flexion) Then

              Dim LimiteTheta1 As Double = 0
              Dim LimiteTheta2 As Double = 0.5 * PI

              ' On résoud la fonction lambda(theta)=NEd par dichotomie
              Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
                Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

                eN = myrc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                      - 0.5 * Theta1)
                T = (Me.Bf - Me.Tw - 2 * myrc) * Me.Tf * fyf
                T = T + 2 * Math.Sin(Theta1) * myrc * Me.Tf * fyf
                T = T + 2 * eN * fyw

                TReste = Map - T
                If TReste - T > NEd Then
                  LimiteTheta1 = Theta1
                Else
                  LimiteTheta2 = Theta1
                End If

              Loop

              ' The axis is in the second fillet band, mirrored about the web compared with the
              ' first one.
              yANP = Me.Bf / 2 - Me.Tw / 2 - myrc + myrc * Math.Sin(Theta1)

            Else

              ' Traction pure sur Be
              ' --------------------
              yANP = (Map - NEd) / 4 / (Me.Tf * fyf)

            End If

          End If

        End If

      End If


    Else

      ' Cas de la traction
      ' ==================

      ' Le cas évident
      If (NEd <= -Map) Then
        Return 0
      End If

      If (NEd >= Map) Then
        Return Me.Bf
      End If

      ' Calcul des termes de surface élémentaire
      Flexion = (Me.Bf - Me.Tw - 2 * myrc) * Me.Tf * fyf
      Aire = Map - Flexion

      ' Main de la semelle (Flux bloqué ou S1)
      If (NEd >= Aire - Flexion) Then
        yANP = Me.Bf - (Map - NEd) / (4 * Me.Tf * fyf)

      Else

        ' Partie de poutre , premier congé S2
        DeltaFibre = 0.8584073464102069 * myrc ^ 2 / 2 * fyw + 2 * Me.Tf * myrc * fyf

        Flexion = Flexion + DeltaFibre
        Aire = Aire - DeltaFibre
        If (NEd >= Aire - Flexion) Then

          Dim LimiteTheta1 As Double = 0
          Dim LimiteTheta2 As Double = 0.5 * PI

          ' On résoud la fonction lambda(theta)=NEd par dichotomie
          Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
            Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

            eN = myrc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                  - 0.5 * Theta1)

            T = (Me.Bf - Me.Tw - 2 * myrc) * Me.Tf * fyf
            T = T + 2 * Math.Sin(Theta1) * myrc * Me.Tf * fyf
            T = T + 2 * eN * fyw

            TReste = Map - T
            If TReste - T < NEd Then
              LimiteTheta2 = Theta1
            Else
              LimiteTheta1 = Theta1
            End If

          Loop

          yANP = Me.Bf / 2 + Me.Tw / 2 + myrc - myrc * Math.Sin(Theta1)

        Else

          ' Cas où le 1er congé est entièrement trateversé
          ' ----------------------------------------------
          DeltaFibre = 2 * Me.Tf * Me.Tw * fyf + (Me.H - 2 * Me.Tf) * Me.Tw * fyw

          Flexion = Flexion + DeltaFibre
          Aire = Aire - DeltaFibre
          If (NEd >= Aire - Flexion) Then

            yANP = (Map - NEd) / 2 - (Me.Bf - Me.Tw) * Me.Tf * fyf _
              - 0.8584073464102069 * myrc ^ 2 * fyw / 2
            yANP = Me.Bf / 2 + Me.Tw / 2 - yANP / (2 * Me.Tf * fyf + (Me.H - 2 * Me.Tf) * fyw)

          Else

            ' Le congé de tete S2
            ' ---------------------
            DeltaFibre = 0.8584073464102069 * myrc ^ 2 / 2 * fyw + 2 * Me.Tf * myrc * fyf

            Flexion = Flexion + DeltaFibre
            Aire = Aire - DeltaFibre
            If (NEd >= Aire - Flexion) Then

              Dim LimiteTheta1 As Double = 0
              Dim LimiteTheta2 As Double = 0.5 * PI

              ' On résoud la fonction lambda(theta)=NEd par dichotomie
              Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
                Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

                eN = myrc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                        - 0.5 * Theta1)
                TReste = (Me.Bf - Me.Tw - 2 * myrc) * Me.Tf * fyf
                TReste = TReste + 2 * Math.Sin(Theta1) * myrc * Me.Tf * fyf
                TReste = TReste + 2 * eN * fyw

                T = Map - TReste
                If TReste - T < NEd Then
                  LimiteTheta1 = Theta1
                Else
                  LimiteTheta2 = Theta1
                End If

              Loop

              yANP = Me.Bf / 2 - Me.Tw / 2 - myrc + myrc * Math.Sin(Theta1)

            Else

              ' Traction pure sur Be
              ' --------------------
              yANP = (Map + NEd) / 4 / (Me.Tf * fyf)

            End If

          End If

        End If

      End If

    End If

    Return yANP

  End Function

  ''' <summary>
  ''' Same as CalculzANP, but the bottom flange is Tf2 thick while the top flange keeps Tf. HWply
  ''' calls it with H set to the haunch depth.
  ''' </summary>
  Private Function CalculzANPImono(ByVal fyf As Double, ByVal fyw As Double, _
      ByVal Tf2 As Double, ByVal NEd As Double, ByVal MEd As Double) As Double
    ' Retourne l'ordonnée de l'ANP pour une section monosymétrique

    ' Rayon d'arrondi
    Dim Myrc As Double

    Dim Theta1 As Double
    Dim eN As Double
    Dim eM As Double
    Dim eS As Double
    Dim Map As Double
    Dim T As Double
    Dim TReste As Double
    Dim Aire As Double
    Dim Flexion As Double
    Dim Nc As Double

    Dim DeltaFibre As Double



    ' Calcul de l'aire totale en compression
    '  ______ Tf         y        Fibre Compression  _________
    '        |              \     |                  \
    '  ______| Tw            \    |                   \_______
    '        |Tf              \   |                X Aire Nette
    '  ______|________________y__|                   _________
    '                        ANP  |                  /
    '                             |                 /
    '
    ' Calcul de l'aire totale

    Myrc = Me.Rc

    ' Délimiter le status du profile (laminé ou welded)
    ' -------------------------------------------------

    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Myrc = 0

    ' Map counts both flange thicknesses, Tf at the top and Tf2 at the bottom, and the web between
    ' them.
    Map = Me.Bf * (Me.Tf + Tf2) * fyf
    Map = Map + (Me.H - Me.Tf - Tf2) * Me.Tw * fyw
    Map = Map + 0.8584073464102069 * Myrc ^ 2 * fyw

    ' Calcul de la section nette

    If MEd > 0 Then

      ' Le cas évident
      If (NEd <= -Map) Then
        Return Me.H
      End If

      If (NEd >= Map) Then
        Return 0
      End If

      ' Calcul des termes de surface élémentaire
      Aire = Me.Bf * Me.Tf * fyf
      Flexion = Map - Aire

      ' Main de la semelle (Flux bloqué ou S1)
      If (NEd <= Aire - Flexion) Then
        Nc = Me.H - (Map + NEd) / (2 * Me.Bf * fyf)
      Else

        ' Partie de poutre S3
        ' Démêlement du problématique congé
        DeltaFibre = (0.8584073464102069 * Myrc ^ 2 / 2 + Me.Tw * Myrc) * fyw

        Aire = Aire + DeltaFibre
        Flexion = Flexion - DeltaFibre
        If (NEd <= Aire - Flexion) Then

          Dim LimiteTheta1 As Double = 0
          Dim LimiteTheta2 As Double = 0.5 * PI

          ' On résoud la fonction lambda(theta)=NEd par dichotomie
          Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
            Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

            eN = Myrc ^ 2 * (1 - Math.Cos(Theta1)) * (1 - Math.Sin(Theta1))
            eM = Myrc ^ 2 * (Math.Cos(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                  - 0.25 * (PI - 2 * Theta1))

            T = Me.Bf * Me.Tf * fyf
            T = T + (1 - Math.Sin(Theta1)) * Myrc * Me.Tw * fyw
            T = T + 2 * (eN + eM) * fyw

            TReste = Map - T

            If T - TReste > NEd Then
              LimiteTheta1 = Theta1
            Else
              LimiteTheta2 = Theta1
            End If

          Loop

          Nc = Me.H - Me.Tf - Myrc + Myrc * Math.Sin(Theta1)

        Else

          ' Le declin de l'âme S3
          DeltaFibre = (Me.H - 2 * Me.Tf - 2 * Myrc) * Me.Tw * fyw

          Aire = Aire + DeltaFibre
          Flexion = Flexion - DeltaFibre
          If (NEd <= Aire - Flexion) Then
            Nc = (NEd + Map) / 2 - Me.Bf * Me.Tf * fyf - 0.8584073464102069 * Myrc ^ 2 * fyw / 2 _
                 - Me.Tw * Myrc * fyw
            Nc = Me.H - (Nc / (Me.Tw * fyw) + Myrc + Me.Tf)

          Else

            ' Le congé de tete S2
            DeltaFibre = (0.8584073464102069 * Myrc ^ 2 / 2 + Me.Tw * Myrc) * fyw

            Aire = Aire + DeltaFibre
            Flexion = Flexion - DeltaFibre
            If (NEd <= Aire - Flexion) Then

              Dim LimiteTheta1 As Double = 0
              Dim LimiteTheta2 As Double = 0.5 * PI


              ' On résoud la fonction lambda(theta)=NEd par dichotomie
              Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
                Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

                eS = Myrc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                              - 0.5 * Theta1)

                T = Me.Bf * Me.Tf * fyf + 0.8584073464102069 * Myrc ^ 2 / 2 * fyw + (Me.H - _
                      Me.Tf - Tf2 - Myrc) * Me.Tw * fyw

                T = T + Math.Sin(Theta1) * Myrc * Me.Tw * fyw
                T = T + 2 * eS * fyw
                TReste = Map - T

                If T - TReste > NEd Then
                  LimiteTheta2 = Theta1
                Else
                  LimiteTheta1 = Theta1
                End If

              Loop

              ' The bottom fillet band starts at Tf2, the bottom flange's inner face.
              Nc = Tf2 + Myrc - Myrc * Math.Sin(Theta1)

            Else

              ' Traction pure de la semelle
              Nc = (Map - NEd) / 2 / (Me.Bf * fyf)

            End If

          End If

        End If

      End If

    Else

      ' /\ traction     n|  /\ traction
      '  ============ <__\_\______________
      '       Rc  /\  |   \\           |   
      '  |       / ||  |  \\           |
      '  |PLACE / _ \  |     \O      |
      '  |    /   P   \ |         \O  |
      '  |   /    C    \|            O\
      '  |  /        \  |            OO
      '  | /          \ |             OO
      '  |/    T      \||             O 
      '  ______________|\_____________O/____ T
      '            |    \\        P /
      '            |     \       E /
      '            |__Rc_\________ /


      ' Le cas évident
      If (NEd <= -Map) Then
        Return 0
      End If

      If (NEd >= Map) Then
        Return Me.H
      End If

      ' Calcul des termes de surface élémentaire
      Flexion = Me.Bf * Me.Tf * fyf
      Aire = Map - Flexion

      ' on declenche la surface S1
      If (NEd >= Aire - Flexion) Then
        ' Se situe dans S1
        Nc = Me.H - (Map - NEd) / (2 * Me.Bf * fyf)

      Else

        'le congé de tete S2
        DeltaFibre = (0.8584073464102069 * Myrc ^ 2 / 2 + Me.Tw * Myrc) * fyw
        Flexion = Flexion + DeltaFibre
        Aire = Aire - DeltaFibre
        If (NEd >= Aire - Flexion) Then

          Dim LimiteTheta1 As Double = 0
          Dim LimiteTheta2 As Double = 0.5 * PI
          ' On résoud la fonction lambda(theta)=NEd par dichotomie


          Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
            Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

            eN = Myrc ^ 2 * (1 - Math.Cos(Theta1)) * (1 - Math.Sin(Theta1))
            eM = Myrc ^ 2 * (Math.Cos(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                  - 0.25 * (PI - 2 * Theta1))

            TReste = Me.Bf * Me.Tf * fyf
            TReste = TReste + (1 - Math.Sin(Theta1)) * Myrc * Me.Tw * fyw
            TReste = TReste + 2 * (eN + eM) * fyw

            T = Map - TReste
            If T - TReste < NEd Then
              LimiteTheta1 = Theta1
            Else
              LimiteTheta2 = Theta1
            End If

          Loop

          Nc = Me.H - Me.Tf - Myrc + Myrc * Math.Sin(Theta1)

        Else

          ' le declin de l'âme S3
          DeltaFibre = (Me.H - 2 * Me.Tf - 2 * Myrc) * Me.Tw * fyw
          Flexion = Flexion + DeltaFibre
          Aire = Aire - DeltaFibre
          If (NEd >= Aire - Flexion) Then

            Nc = (Map - NEd) / 2 - Me.Bf * Me.Tf * fyf - 0.8584073464102069 * Myrc ^ 2 * fyw / 2 _
                 - Me.Tw * Myrc * fyw
            Nc = Me.H - (Nc / (Me.Tw * fyw) + Myrc + Me.Tf)

          Else

            ' le congé de pied S2
            DeltaFibre = (0.8584073464102069 * Myrc ^ 2 / 2 + Me.Tw * Myrc) * fyw
            Flexion = Flexion + DeltaFibre
            Aire = Aire - DeltaFibre
            If (NEd >= Aire - Flexion) Then

              Dim LimiteTheta1 As Double = 0
              Dim LimiteTheta2 As Double = 0.5 * PI
              ' On résoud la fonction lambda(theta)=NEd par dichotomie

              Do While LimiteTheta2 - LimiteTheta1 > 0.0003141592653589793
                Theta1 = (LimiteTheta1 + LimiteTheta2) / 2

                eS = Myrc ^ 2 * (Math.Sin(Theta1) - 0.5 * Math.Sin(Theta1) * Math.Cos(Theta1) _
                          - 0.5 * Theta1)
                TReste = Me.Bf * Me.Tf * fyf + 0.8584073464102069 * Myrc ^ 2 / 2 * fyw _
                    + (Me.H - Me.Tf - Tf2 - Myrc) * Me.Tw * fyw
                TReste = TReste + Math.Sin(Theta1) * Myrc * Me.Tw * fyw
                TReste = TReste + 2 * eS * fyw
                T = Map - TReste


                If T - TReste > NEd Then
                  LimiteTheta1 = Theta1
                Else
                  LimiteTheta2 = Theta1
                End If

              Loop

              Nc = Tf2 + Myrc - Myrc * Math.Sin(Theta1)

            Else

              ' On poursuit la semelle en compression
              Nc = (Map + NEd) / 2 / (Me.Bf * fyf)

            End If

          End If

        End If

      End If

    End If

    Return Nc

  End Function

  ''' <summary>
  ''' Plastic moment about y of the plain section under NEd. It returns 0 when the axis is on or
  ''' outside the depth or when fyw is 0 or less.
  ''' </summary>
  Public Function CalculMply(ByVal fyf As Double, ByVal fyw As Double, _
      ByVal NEd As Double, ByVal MEd As Double) As Double
    ' Retourne Mply calculé aux extrémité du profile

    Dim eN As Double
    Dim yANP As Double

    Dim Myrc As Double

    Dim e1 As Double

    Myrc = Me.Rc

    ' Delimiter l'etat du profil
    ' --------------------------
    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Myrc = 0

    ' calcul de l'yANP de la section
    ' ==============================
    yANP = Me.CalculzANP(fyf, fyw, NEd, MEd)

    ' The axis is measured from the bottom fibre. A value at 0 or at H means the section is fully
    ' on one side.
    If yANP <= 0 OrElse yANP >= Me.H Then
      Return 0
    End If

    If fyw <= 0 Then
      Return 0
    End If

    ' Calcul des flexions de la section neutralisée
    eN = 0

    ' The final Return removes NEd*H/2, the axial force taken at mid height. Math.Sign(0) is 0, so
    ' with MEd = 0 no axial term is removed.
    If yANP > Me.H - Me.Tf Then
      ' ANP en S1
      eN = eN + (Me.H - yANP) * Me.Bf * fyf * (Me.H + yANP) / 2
      eN = eN - (yANP - (Me.H - Me.Tf)) * Me.Bf * fyf * (yANP + (Me.H - Me.Tf)) / 2
      eN = eN - (Me.H - 2 * Me.Tf) * Me.Tw * fyw * (Me.H / 2)
      ' 0.42920367320510344 is half of the 0.8584073464102069 used in Ac, so each such term counts
      ' two fillets. 0.2233 is the zGc coefficient rounded to four digits.
      eN = eN - 0.42920367320510344 * Me.Rc ^ 2 * fyw * (Me.H - Me.Tf - 0.2233 * Me.Rc)
      eN = eN - 0.42920367320510344 * Me.Rc ^ 2 * fyw * (Me.Tf + 0.2233 * Me.Rc)
      eN = eN - Me.Bf * Me.Tf * fyf * (Me.Tf / 2)

    ElseIf yANP > Me.H - Me.Tf - Myrc Then
      ' ANP en Courbe S1
      eN = eN + (Me.Bf * Me.Tf * fyf * (Me.H - Me.Tf / 2))
      eN = eN + (Me.H - Me.Tf - yANP) * Me.Tw * fyw * (Me.H - Me.Tf + yANP) / 2
      e1 = Math.Asin((yANP - (Me.H - Me.Tf - Myrc)) / Myrc)

      Dim myA As Double = ((2 - Math.Cos(e1)) * Math.Sin(e1) - e1) * Myrc ^ 2 / 2
      Dim Myzz1 As Double = _
          0.3333 * Myrc ^ 3 * ((1.5 - Math.Cos(e1)) * (Math.Sin(e1)) ^ 2 + Math.Cos(e1) - 1) / myA
      ' 0.21460183660255172 is a quarter of 0.8584073464102069, the same per-fillet coefficient as
      ' in Ac.
      Dim MyAc As Double = 0.21460183660255172 * Myrc ^ 2 - myA
      Dim NeutreT As Double = _
          (Myrc ^ 3 / 6 - myA * Myzz1) / MyAc

      eN = eN + 2 * MyAc * fyw * (Me.H - Me.Tf - Myrc + NeutreT)
      eN = eN - 2 * myA * fyw * (Me.H - Me.Tf - Myrc + Myzz1)
      eN = eN - (yANP - Me.Tf) * Me.Tw * fyw * (yANP + Me.Tf) / 2
      eN = eN - 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Tf + 0.2233 * Myrc)
      eN = eN - Me.Bf * Me.Tf * fyf * (Me.Tf / 2)

    ElseIf yANP > Me.Tf + Myrc Then
      ' ANP S2
      eN = eN + (Me.Bf * Me.Tf * fyf * (Me.H - Me.Tf / 2))
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.H - Me.Tf - 0.2233 * Myrc)
      eN = eN + (Me.H - Me.Tf - yANP) * Me.Tw * fyw * (Me.H - Me.Tf + yANP) / 2
      eN = eN - (yANP - Me.Tf) * Me.Tw * fyw * (yANP + Me.Tf) / 2
      eN = eN - 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Tf + 0.2233 * Myrc)
      eN = eN - Me.Bf * Me.Tf * fyf * (Me.Tf / 2)

    ElseIf yANP > Me.Tf Then
      ' ANP en Courbe S2
      eN = eN + (Me.Bf * Me.Tf * fyf * (Me.H - Me.Tf / 2))
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.H - Me.Tf - 0.2233 * Myrc)
      eN = eN + (Me.H - Me.Tf - yANP) * Me.Tw * fyw * (Me.H - Me.Tf + yANP) / 2
      e1 = Math.Asin((Me.Tf + Myrc - yANP) / Myrc)

      Dim myA As Double = ((2 - Math.Cos(e1)) * Math.Sin(e1) - e1) * Myrc ^ 2 / 2
      Dim Myzz1 As Double = _
          0.3333 * Myrc ^ 3 * ((1.5 - Math.Cos(e1)) * (Math.Sin(e1) ^ 2) + Math.Cos(e1) - 1) / myA
      Dim MyAc As Double = 0.21460183660255172 * Myrc ^ 2 - myA
      Dim NeutreT As Double = _
          (Myrc ^ 3 / 6 - myA * Myzz1) / MyAc


      eN = eN + 2 * myA * fyw * (Me.Tf + Myrc - Myzz1)
      eN = eN - 2 * MyAc * fyw * (Me.Tf + Myrc - NeutreT)

      eN = eN - (yANP - Me.Tf) * Me.Tw * fyw * (yANP + Me.Tf) / 2
      eN = eN - Me.Bf * Me.Tf * fyf * (Me.Tf / 2)

    Else
      ' Section Cls

      eN = eN + Me.Bf * Me.Tf * fyf * (Me.H - Me.Tf / 2)
      eN = eN + (Me.H - 2 * Me.Tf) * Me.Tw * fyw * (Me.H / 2)
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.H - Me.Tf - 0.2233 * Myrc)
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Tf + 0.2233 * Myrc)
      eN = eN + (Me.Tf - yANP) * Me.Bf * fyf * (Me.Tf + yANP) / 2
      eN = eN - yANP * Me.Bf * fyf * yANP / 2

    End If

    ' Ajouter le bras de levier du service
    Return eN - Math.Sign(MEd) * NEd * (Me.H / 2)

  End Function

  ''' <summary>
  ''' Plastic moment about z, using the axis across the width from CalculyANP. Flange terms carry a
  ''' factor 2 because both flanges are cut at yANP.
  ''' </summary>
  Public Function CalculMplz(ByVal fyf As Double, ByVal fyw As Double, _
    ByVal NEd As Double, ByVal MEd As Double) As Double
    ' Retourne Mplz calculé aux extrémité du profile

    Dim eN As Double

    Dim Myrc As Double

    Dim e1 As Double
    Dim yANP As Double

    ' Rayon d'arrondi
    Myrc = Me.Rc

    ' Délimiter le status du profile (laminé ou welded)
    ' -------------------------------------------------
    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Myrc = 0

    ' calcul de l'yANP de la section
    ' ==============================
    yANP = Me.CalculyANP(fyf, fyw, NEd, MEd)


    ' The axis must lie strictly inside the width, otherwise the result is 0.
    If yANP <= 0 OrElse yANP >= Me.Bf Then
      Return 0
    End If

    ' Calcul de Mplz
    ' --------------

    ' Calcul des flexions de la section neutralisée
    eN = 0

    If yANP > (Me.Bf / 2) + (Me.Tw / 2) + Myrc Then
      ' ANP en Be
      eN = eN + 2 * (Me.Bf - yANP) * Me.Tf * fyf * (Me.Bf + yANP) / 2
      eN = eN - 2 * yANP * Me.Tf * fyf * yANP / 2
      eN = eN - (Me.H - 2 * Me.Tf) * Me.Tw * fyw * (Me.Bf / 2)
      eN = eN - 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Bf / 2 + Me.Tw / 2 + 0.2233 * Myrc)
      eN = eN - 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Bf / 2 - Me.Tw / 2 - 0.2233 * Myrc)

    ElseIf yANP > (Me.Bf / 2) + (Me.Tw / 2) Then
      ' ANP en 2E congé
      eN = eN + 2 * (Me.Bf - yANP) * Me.Tf * fyf * (Me.Bf + yANP) / 2
      eN = eN - 2 * yANP * Me.Tf * fyf * yANP / 2
      e1 = Math.Asin((Me.Bf / 2 + Me.Tw / 2 + Myrc - yANP) / Myrc)

      Dim myA As Double = ((2 - Math.Cos(e1)) * Math.Sin(e1) - e1) * Myrc ^ 2 / 2

      Dim Myzz1 As Double = 0.3333 * Myrc ^ 3 * ((1.5 - Math.Cos(e1)) _
           * (Math.Sin(e1) ^ 2) + Math.Cos(e1) - 1) / myA

      Dim MyAc As Double = 0.21460183660255172 * Myrc ^ 2 - myA

      Dim NeutreT As Double = (Myrc ^ 3 / 6 - myA * Myzz1) / MyAc


      eN = eN + 2 * myA * fyw * (Me.Bf / 2 + Me.Tw / 2 + Myrc - Myzz1)
      eN = eN - 2 * MyAc * fyw * (Me.Bf / 2 + Me.Tw / 2 + Myrc - NeutreT)
      eN = eN - Me.Tw * (Me.H - 2 * Me.Tf) * fyw * Me.Bf / 2
      eN = eN - 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Bf / 2 - Me.Tw / 2 - 0.2233 * Myrc)

    ElseIf yANP > (Me.Bf / 2) - (Me.Tw / 2) Then
      ' ANP en Tw
      eN = eN + 2 * (Me.Bf - yANP) * Me.Tf * fyf * (Me.Bf + yANP) / 2
      eN = eN - 2 * yANP * Me.Tf * fyf * yANP / 2
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Bf / 2 + Me.Tw / 2 + 0.2233 * Myrc)
      eN = eN + (Me.Bf / 2 + Me.Tw / 2 - yANP) * (Me.H - 2 * Me.Tf) * fyw * (yANP + (Me.Bf / 2 + Me.Tw / 2)) / 2
      eN = eN - (yANP - (Me.Bf / 2 - Me.Tw / 2)) * (Me.H - 2 * Me.Tf) * fyw * (yANP + (Me.Bf / 2 - Me.Tw / 2)) / 2
      eN = eN - 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Bf / 2 - Me.Tw / 2 - 0.2233 * Myrc)

    ElseIf yANP > (Me.Bf / 2) - (Me.Tw / 2) - Myrc Then
      ' ANP en 1er congé
      eN = eN + 2 * (Me.Bf - yANP) * Me.Tf * fyf * (Me.Bf + yANP) / 2
      eN = eN - 2 * yANP * Me.Tf * fyf * yANP / 2
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Bf / 2 + Me.Tw / 2 + 0.2233 * Myrc)
      eN = eN + (Me.H - 2 * Me.Tf) * Me.Tw * fyw * (Me.Bf / 2)
      e1 = Math.Asin((yANP - (Me.Bf / 2 - Me.Tw / 2 - Myrc)) / Myrc)

      Dim myA As Double = ((2 - Math.Cos(e1)) * Math.Sin(e1) - e1) * Myrc ^ 2 / 2

      Dim Myzz1 As Double = 0.3333 * Myrc ^ 3 * ((1.5 - Math.Cos(e1)) _
           * (Math.Sin(e1) ^ 2) + Math.Cos(e1) - 1) / myA

      Dim MyAc As Double = 0.21460183660255172 * Myrc ^ 2 - myA

      Dim NeutreT As Double = (Myrc ^ 3 / 6 - myA * Myzz1) / MyAc
      eN = eN + 2 * MyAc * fyw * (Me.Bf / 2 - Me.Tw / 2 - Myrc + NeutreT)
      eN = eN - 2 * myA * fyw * (Me.Bf / 2 - Me.Tw / 2 - Myrc + Myzz1)

    Else
      ' Section Cls

      eN = eN + 2 * (Me.Bf - yANP) * Me.Tf * fyf * (Me.Bf + yANP) / 2
      eN = eN - 2 * yANP * Me.Tf * fyf * yANP / 2
      eN = eN + (Me.H - 2 * Me.Tf) * Me.Tw * fyw * (Me.Bf / 2)
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Bf / 2 + Me.Tw / 2 + 0.2233 * Myrc)
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.Bf / 2 - Me.Tw / 2 - 0.2233 * Myrc)

    End If

    ' Ajouter le bras de levier du service
    Return eN - Math.Sign(MEd) * NEd * (Me.Bf / 2)

  End Function

  ''' <summary>
  ''' Plastic moment about y of a section whose bottom flange is Tf2 thick, using CalculzANPImono
  ''' for the axis.
  ''' </summary>
  Public Function CalculMplyImono(ByVal fyf As Double, ByVal fyw As Double, ByVal Tf2 As Double, _
    ByVal NEd As Double, ByVal MEd As Double) As Double
    ' Retourne Mply calculé aux extrémité du profile monosymétrique

    Dim eN As Double
    Dim yANP As Double

    Dim Myrc As Double
    Dim e1 As Double

    Myrc = Me.Rc
    ' Delimiter l'etat du profil
    ' --------------------------
    If Me.TypeOfProfile <> enu_TypeOfProfile.Rolled Then Myrc = 0

    ' Calcul de l'yANP de la section
    ' ==============================

    yANP = Me.CalculzANPImono(fyf, fyw, Tf2, NEd, MEd)

    If yANP <= 0 OrElse yANP >= Me.H Then
      Return 0
    End If

    If fyw <= 0 Then
      Return 0
    End If

    ' Calcul des flexions de la section neutralisée
    eN = 0

    If yANP > Me.H - Me.Tf Then
      ' ANP en S1

      eN = eN + (Me.H - yANP) * Me.Bf * fyf * (Me.H + yANP) / 2
      eN = eN - (yANP - (Me.H - Me.Tf)) * Me.Bf * fyf * (yANP + (Me.H - Me.Tf)) / 2
      eN = eN - (Me.H - Me.Tf - Tf2) * Me.Tw * fyw * (Me.H / 2)
      eN = eN - 0.42920367320510344 * Me.Rc ^ 2 * fyw * (Me.H - Me.Tf - 0.2233 * Me.Rc)
      eN = eN - 0.42920367320510344 * Me.Rc ^ 2 * fyw * (Tf2 + 0.2233 * Me.Rc)
      eN = eN - Me.Bf * Tf2 * fyf * (Tf2 / 2)

    ElseIf yANP > Me.H - Me.Tf - Myrc Then
      ' ANP en Courbe S1

      eN = eN + (Me.Bf * Me.Tf * fyf * (Me.H - Me.Tf / 2))
      eN = eN + (Me.H - Me.Tf - yANP) * Me.Tw * fyw * (Me.H - Me.Tf + yANP) / 2
      e1 = Math.Asin((yANP - (Me.H - Me.Tf - Myrc)) / Myrc)

      Dim myA As Double = ((2 - Math.Cos(e1)) * Math.Sin(e1) - e1) * Myrc ^ 2 / 2
      Dim Myzz1 As Double = _
          0.3333 * Myrc ^ 3 * ((1.5 - Math.Cos(e1)) * (Math.Sin(e1)) ^ 2 + Math.Cos(e1) - 1) / myA
      Dim MyAc As Double = 0.21460183660255172 * Myrc ^ 2 - myA
      Dim NeutreT As Double = _
          (Myrc ^ 3 / 6 - myA * Myzz1) / MyAc

      eN = eN + 2 * MyAc * fyw * (Me.H - Me.Tf - Myrc + NeutreT)
      eN = eN - 2 * myA * fyw * (Me.H - Me.Tf - Myrc + Myzz1)
      eN = eN - (yANP - Tf2) * Me.Tw * fyw * (yANP + Tf2) / 2
      eN = eN - 0.42920367320510344 * Myrc ^ 2 * fyw * (Tf2 + 0.2233 * Myrc)
      eN = eN - Me.Bf * Tf2 * fyf * (Tf2 / 2)

    ElseIf yANP > Tf2 + Myrc Then
      ' ANP S2
      eN = eN + (Me.Bf * Me.Tf * fyf * (Me.H - Me.Tf / 2))
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.H - Me.Tf - 0.2233 * Myrc)
      eN = eN + (Me.H - Me.Tf - yANP) * Me.Tw * fyw * (Me.H - Me.Tf + yANP) / 2
      eN = eN - (yANP - Tf2) * Me.Tw * fyw * (yANP + Tf2) / 2
      eN = eN - 0.42920367320510344 * Myrc ^ 2 * fyw * (Tf2 + 0.2233 * Myrc)
      eN = eN - Me.Bf * Tf2 * fyf * (Tf2 / 2)

    ElseIf yANP > Tf2 Then
      ' ANP en Courbe S2
      eN = eN + (Me.Bf * Me.Tf * fyf * (Me.H - Me.Tf / 2))
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.H - Me.Tf - 0.2233 * Myrc)
      eN = eN + (Me.H - Me.Tf - yANP) * Me.Tw * fyw * (Me.H - Me.Tf + yANP) / 2
      e1 = Math.Asin((Tf2 + Myrc - yANP) / Myrc)

      Dim myA As Double = ((2 - Math.Cos(e1)) * Math.Sin(e1) - e1) * Myrc ^ 2 / 2
      Dim Myzz1 As Double = _
          0.3333 * Myrc ^ 3 * ((1.5 - Math.Cos(e1)) * (Math.Sin(e1) ^ 2) + Math.Cos(e1) - 1) / myA
      Dim MyAc As Double = 0.21460183660255172 * Myrc ^ 2 - myA
      Dim NeutreT As Double = _
          (Myrc ^ 3 / 6 - myA * Myzz1) / MyAc

      eN = eN + 2 * myA * fyw * (Tf2 + Myrc - Myzz1)
      eN = eN - 2 * MyAc * fyw * (Tf2 + Myrc - NeutreT)
      eN = eN - (yANP - Tf2) * Me.Tw * fyw * (yANP + Tf2) / 2
      eN = eN - Me.Bf * Tf2 * fyf * (Tf2 / 2)

    Else
      ' Section Cls

      eN = eN + Me.Bf * Me.Tf * fyf * (Me.H - Me.Tf / 2)
      eN = eN + (Me.H - 2 * Me.Tf) * Me.Tw * fyw * (Me.H / 2)

      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Me.H - Me.Tf - 0.2233 * Myrc)
      eN = eN + 0.42920367320510344 * Myrc ^ 2 * fyw * (Tf2 + 0.2233 * Myrc)
      eN = eN + (Tf2 - yANP) * Me.Bf * fyf * (Tf2 + yANP) / 2
      eN = eN - yANP * Me.Bf * fyf * yANP / 2

    End If

    ' Ajouter le bras de levier du service
    Return eN - Math.Sign(MEd) * NEd * (Me.H / 2)

  End Function


  ''' <summary>
  ''' The values select the formula in It and HIt; Torsion starts at Darwish.
  ''' </summary>
  Private Enum enu_Torsion
    Darwish = 0

    PriroNor = 1

  End Enum


End Class
