' Represents a load combination: one factor per basic load case, its active, automatic, display
' and seismic flags, and the stability results AlphaCr and PhiM stored later. The read-only
' properties use AlphaCr and PhiM to decide whether a second-order analysis and imperfections
' apply. The default property tells whether a result computed with a given imperfection type fits
' this combination. IsTheSameCombination compares the settings but not those results.
Option Strict On

Public Class Cls_Combinaison

    Public iName As Integer 'nom de la combinaison
    Public Coefficients() As Double 'Facteur de charges par cas de charges simples
    Public iBasicLiveLoad As Integer 'indice de la charge variable de base pr?pond?rante
    Public lActive As Boolean = True 'Combinaison active ?
    Public lAutoCombination As Boolean = False 'Combinaison cr??e automatiquement par le programme (et non par l'utilisateur)
    Public TypeG As Enu_TypeG 'Type de combinaison (pour charges permanentes favorables ou d?favorables, etc)
    Public AlphaCr As Double 'Coefficient de flambement ?lastique de la combinaison (?gal ? 1 pour une analyse du 1er ordre)
    Public lAlphaCrConverge As Boolean 'Le processus d'?valuation du facteur d'amplification a t-il converg? ?
    Public PhiM As Double 'Facteur d'am5plification ?quivalent du moment
    Public lDisplayResults As Boolean = True 'faut-il afficher les r?sultats dans le tableau

    Public TypeCombSEISME As enu_TypeCombSEISME = enu_TypeCombSEISME.pasSEIME

    '-----------------------------------------------------------------------------
    'Combinaison 
    Public Sub New()

    End Sub

    'Nouvelle combinaison - constructeur
    Public Sub New(ByVal MyName As Integer,
                   ByVal MyCoefficients() As Double,
                   ByVal MyiBasicLiveLoad As Integer,
                   ByVal MylActive As Boolean,
                   ByVal MylAutoCombination As Boolean,
                   ByVal MyTypeG As Enu_TypeG,
                   ByVal MyTypeCombSEISME As enu_TypeCombSEISME)

        ' AlphaCr, PhiM and lAlphaCrConverge keep their defaults here; with AlphaCr at 0, a
        ' non-seismic combination reports SecondOrder until a real value is stored.
        iName = MyName
        ReDim Coefficients(MyCoefficients.GetUpperBound(0))
        ' Clone replaces the array just sized by ReDim, giving this combination its own copy of
        ' the factors.
        Coefficients = CType(MyCoefficients.Clone, Double())
        iBasicLiveLoad = MyiBasicLiveLoad
        lActive = MylActive
        lAutoCombination = MylAutoCombination
        TypeG = MyTypeG

        ' Results are shown by default only for active combinations.
        lDisplayResults = MylActive
        TypeCombSEISME = MyTypeCombSEISME

    End Sub

    'Constructeur de copie
    Public Sub New(ByVal MyCombinaison As Cls_Combinaison)

        iName = MyCombinaison.iName
        ' Unlike the other constructor, this one also carries over the stability results, so a
        ' copy keeps its analysis type and imperfection status.
        ReDim Coefficients(MyCombinaison.Coefficients.GetUpperBound(0))
        Coefficients = CType(MyCombinaison.Coefficients.Clone, Double())
        iBasicLiveLoad = MyCombinaison.iBasicLiveLoad
        lActive = MyCombinaison.lActive
        lAutoCombination = MyCombinaison.lAutoCombination
        TypeG = MyCombinaison.TypeG
        AlphaCr = MyCombinaison.AlphaCr
        lAlphaCrConverge = MyCombinaison.lAlphaCrConverge
        PhiM = MyCombinaison.PhiM

        lDisplayResults = MyCombinaison.lDisplayResults
        TypeCombSEISME = MyCombinaison.TypeCombSEISME

    End Sub

    ''' <summary>
    ''' Returns True when the flags, name, TypeG and seismic kind match and every factor differs by
    ''' no more than Constants.ZERO; AlphaCr, PhiM and lAlphaCrConverge are ignored. Arrays of
    ''' different length give False before the loop.
    ''' </summary>
    Public Function IsTheSameCombination(ByVal MyCombination As Cls_Combinaison) As Boolean

        If Me.lDisplayResults <> MyCombination.lDisplayResults Then Return False
        If Me.iName <> MyCombination.iName Then Return False
        If Me.iBasicLiveLoad <> MyCombination.iBasicLiveLoad Then Return False
        If Me.lActive <> MyCombination.lActive Then Return False
        If Me.lAutoCombination <> MyCombination.lAutoCombination Then Return False
        If Me.TypeG <> MyCombination.TypeG Then Return False
        If Me.TypeCombSEISME <> MyCombination.TypeCombSEISME Then Return False

        If Me.Coefficients.GetUpperBound(0) <> MyCombination.Coefficients.GetUpperBound(0) Then Return False
        For j As Integer = 0 To Me.Coefficients.GetUpperBound(0)
            If Math.Abs(Me.Coefficients(j) - MyCombination.Coefficients(j)) > Mod_Declarations.Constants.ZERO Then Return False
        Next

        Return True

    End Function

    '*************************************************************************
    ReadOnly Property TypeAnalyse() As Enu_TypeAnalyses
        Get
            ' Seismic combinations are always first order; otherwise AlphaCr below 10 selects
            ' second order, e.g. AlphaCr = 8 gives SecondOrder and 12 gives FirstOrder.
            If Me.TypeCombSEISME = enu_TypeCombSEISME.pasSEIME Then
                If Me.AlphaCr < 10 Then
                    Return Enu_TypeAnalyses.SecondOrder
                Else
                    Return Enu_TypeAnalyses.FirstOrder 'type d'analyse
                End If
            Else
                Return Enu_TypeAnalyses.FirstOrder 'type d'analyse
            End If

        End Get
    End Property

    ReadOnly Property lImperfection() As Boolean
        Get
            If Me.TypeCombSEISME = enu_TypeCombSEISME.pasSEIME Then
                ' PhiM = 0 skips the division and yields False. With PhiM = 0.01 the limit is 0.15
                ' / 0.01 = 15, so AlphaCr = 12 gives True and 20 gives False.
                If Math.Abs(Me.PhiM) > 0 Then
                    If Me.AlphaCr < 0.15 / Math.Abs(Me.PhiM) Then Return True
                End If
            End If

            Return False
        End Get
    End Property

    ''' <summary>
    ''' True only when the combination is active, needs second-order analysis and its imperfection
    ''' status agrees with TypeImperfection: Sans with no imperfection, or any other type with
    ''' imperfection. Every other case, including inactive or first-order combinations, returns
    ''' False.
    ''' </summary>
    Default Public ReadOnly Property lResultatNonCombinable(ByVal TypeImperfection As Enu_TypeImperfections) As Boolean
        Get
            If Me.lActive Then
                If Me.TypeAnalyse = Enu_TypeAnalyses.SecondOrder Then
                    If TypeImperfection <> Enu_TypeImperfections.Sans AndAlso Me.lImperfection Then
                        ' OK
                    ElseIf TypeImperfection = Enu_TypeImperfections.Sans AndAlso Not Me.lImperfection Then
                        ' ok
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If
            Return True
        End Get
    End Property

End Class
