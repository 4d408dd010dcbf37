' Holds the results of a modal analysis for each load case and derives periods, frequencies and
' combined responses from them. The stored arrays are eigenvalues, mode shapes, modal masses,
' per-element values (OMT) and per-node aMD values. Each public H_/V_ accessor reads the case's
' CumulMethod_H/V entry and calls either an SRSS routine or a CQC routine weighted by rhoIJ. Both
' routines use only the modes listed in lst_ModesPrisEnCompte_H/V and, for aMD values, the
' lst_SaH/lst_SaV factors matched to those modes by list position. The mode lists and cumul
' methods must be filled before any combination call; OpenResultsModal reads them in the order
' SaveResultsModal writes them.
Option Strict Off
Option Explicit On

Imports System.Math
Imports DllNET_Modal2D.Modal2D

''' <summary>
''' Case, mode and node indexes start at 1 throughout; index 0 of each dimension exists after ReDim
''' but is never read or written.
''' </summary>
Public Class Cls_ResultatsModal
    'les résultats du calcul sont retournés dans des variables
    Public RESOLUTION As MOD_RESOLUTION ' stockage des données pour la résolution
    Public RESULTATS As MOD_RESULTATS ' tableau des résultats du calcul modal
    ''' <summary>
    ''' Zero means the analysis completed (see AnalysisCompleted); this value is the first item
    ''' written to and read from the binary stream.
    ''' </summary>
    Public CodErr As Integer

    ''' <summary>
    ''' One list of mode numbers per load case, indexed by iCas; every H_ combination loops over
    ''' exactly these modes, so an empty list makes SRSS and CQC results zero.
    ''' </summary>
    Public lst_ModesPrisEnCompte_H() As List(Of Integer)
    Public lst_ModesPrisEnCompte_V() As List(Of Integer)
    ''' <summary>
    ''' Per-case combination choice; the dispatchers compare only against SRSS, so any other stored
    ''' value, including an unknown integer read from a file, selects CQC.
    ''' </summary>
    Public CumulMethod_H() As enu_CumulMethod
    Public CumulMethod_V() As enu_CumulMethod

    ''' <summary>
    ''' Spectral factors per case, matched to lst_ModesPrisEnCompte_H by position, not by mode
    ''' number; they are neither saved nor loaded, so they must be set before any aMD combination
    ''' runs.
    ''' </summary>
    Public lst_SaH() As List(Of Double)
    Public lst_SaV() As List(Of Double)

    Public Sub New()

    End Sub
    ''' <summary>
    ''' Copies the error code and the resolution settings. Each result array is taken only if the
    ''' source has one; array assignment shares the same array instead of duplicating it, so edits
    ''' through either object show in both. Mode lists, cumul methods and spectral factors are not
    ''' copied and must be set on the new object before combinations are requested.
    ''' </summary>
    Public Sub New(MyResultats As Cls_ResultatsModal)
        CodErr = MyResultats.CodErr
        RESOLUTION.DUMP = MyResultats.RESOLUTION.DUMP
        RESOLUTION.NBVALP = MyResultats.RESOLUTION.NBVALP
        RESOLUTION.NCAS = MyResultats.RESOLUTION.NCAS
        RESOLUTION.NOVECTP = MyResultats.RESOLUTION.NOVECTP
        RESOLUTION.TOLERANCE = MyResultats.RESOLUTION.TOLERANCE
        RESOLUTION.TXT_PROGRESS = MyResultats.RESOLUTION.TXT_PROGRESS
        RESOLUTION.TXT_RECEPTEUR = MyResultats.RESOLUTION.TXT_RECEPTEUR
        ' Each null check leaves the target field unset when the source was never filled, for
        ' example after a failed analysis.
        If MyResultats.RESULTATS.H_aMD_FX IsNot Nothing Then
            RESULTATS.H_aMD_FX = MyResultats.RESULTATS.H_aMD_FX
        End If
        If MyResultats.RESULTATS.H_aMD_FY IsNot Nothing Then
            RESULTATS.H_aMD_FY = MyResultats.RESULTATS.H_aMD_FY
        End If
        If MyResultats.RESULTATS.H_aMD_MZ IsNot Nothing Then
            RESULTATS.H_aMD_MZ = MyResultats.RESULTATS.H_aMD_MZ
        End If
        If MyResultats.RESULTATS.H_MAS_MOD IsNot Nothing Then
            RESULTATS.H_MAS_MOD = MyResultats.RESULTATS.H_MAS_MOD
        End If
        If MyResultats.RESULTATS.MAS_TOT IsNot Nothing Then
            RESULTATS.MAS_TOT = MyResultats.RESULTATS.MAS_TOT
        End If
        If MyResultats.RESULTATS.OMT IsNot Nothing Then
            RESULTATS.OMT = MyResultats.RESULTATS.OMT
        End If
        If MyResultats.RESULTATS.V_aMD_FX IsNot Nothing Then
            RESULTATS.V_aMD_FX = MyResultats.RESULTATS.V_aMD_FX
        End If
        If MyResultats.RESULTATS.V_aMD_FY IsNot Nothing Then
            RESULTATS.V_aMD_FY = MyResultats.RESULTATS.V_aMD_FY
        End If
        If MyResultats.RESULTATS.V_aMD_MZ IsNot Nothing Then
            RESULTATS.V_aMD_MZ = MyResultats.RESULTATS.V_aMD_MZ
        End If
        If MyResultats.RESULTATS.V_MAS_MOD IsNot Nothing Then
            RESULTATS.V_MAS_MOD = MyResultats.RESULTATS.V_MAS_MOD
        End If
        If MyResultats.RESULTATS.VALP IsNot Nothing Then
            RESULTATS.VALP = MyResultats.RESULTATS.VALP
        End If
        If MyResultats.RESULTATS.VECTP IsNot Nothing Then
            RESULTATS.VECTP = MyResultats.RESULTATS.VECTP
        End If
    End Sub
    Public Function AnalysisCompleted() As Boolean
        Return (CodErr = 0)
    End Function
    ''' <summary>
    ''' VECTP packs three degrees of freedom per node along its third index: node n uses 3(n-1)+1,
    ''' +2 and +3 for X, Y and rotation Z. For example, iNode = 4 reads indexes 10, 11 and 12.
    ''' </summary>
    Public Sub DeplacementNodeMode(iCas As Integer, iMode As Integer, iNode As Integer, ByRef dX As Double, ByRef dY As Double, ByRef rZ As Double)
        dX = RESULTATS.VECTP(iCas, iMode, 3 * (iNode - 1) + 1)
        dY = RESULTATS.VECTP(iCas, iMode, 3 * (iNode - 1) + 2)
        rZ = RESULTATS.VECTP(iCas, iMode, 3 * (iNode - 1) + 3)
    End Sub
    ''' <summary>
    ''' SRSS of the raw mode-shape components over the case's horizontal mode list, scaled by q;
    ''' unlike the aMD combinations, no spectral factor is applied. For example, dX values 0.3 and
    ''' 0.4 in two modes with q = 2 give 2·√(0.09+0.16) = 1.0.
    ''' </summary>
    Public Sub H_DeplacementNodeSRSS(iCas As Integer, q As Double, iNode As Integer, ByRef dX As Double, ByRef dY As Double, ByRef rZ As Double)
        Dim iMode As Integer
        ' The outputs are ByRef accumulators and must be reset before summing; with an empty mode
        ' list they stay zero.
        dX = 0.0 : dY = 0.0 : rZ = 0.0
        For Each iMode In lst_ModesPrisEnCompte_H(iCas)
            dX += RESULTATS.VECTP(iCas, iMode, 3 * (iNode - 1) + 1) ^ 2
            dY += RESULTATS.VECTP(iCas, iMode, 3 * (iNode - 1) + 2) ^ 2
            rZ += RESULTATS.VECTP(iCas, iMode, 3 * (iNode - 1) + 3) ^ 2
        Next
        dX = q * Sqrt(dX) : dY = q * Sqrt(dY) : rZ = q * Sqrt(rZ)
    End Sub
    ''' <summary>
    ''' Same computation as H_DeplacementNodeSRSS but over the vertical mode list.
    ''' </summary>
    Public Sub V_DeplacementNodeSRSS(iCas As Integer, q As Double, iNode As Integer, ByRef dX As Double, ByRef dY As Double, ByRef rZ As Double)
        Dim iMode As Integer
        dX = 0.0 : dY = 0.0 : rZ = 0.0
        For Each iMode In lst_ModesPrisEnCompte_V(iCas)
            dX += RESULTATS.VECTP(iCas, iMode, 3 * (iNode - 1) + 1) ^ 2
            dY += RESULTATS.VECTP(iCas, iMode, 3 * (iNode - 1) + 2) ^ 2
            rZ += RESULTATS.VECTP(iCas, iMode, 3 * (iNode - 1) + 3) ^ 2
        Next
        dX = q * Sqrt(dX) : dY = q * Sqrt(dY) : rZ = q * Sqrt(rZ)
    End Sub
    ''' <summary>
    ''' VALP holds the squared angular frequency, so the period is 2π/√VALP. For example, VALP = 100
    ''' gives Omega = 10, Period ≈ 0.628 and Frequency ≈ 1.59. A zero eigenvalue makes the period
    ''' infinite.
    ''' </summary>
    Public Function Period(iCas As Integer, iMode As Integer) As Double
        Return (2 * PI / (Sqrt(RESULTATS.VALP(iCas, iMode))))
    End Function
    Public Function Omega(iCas As Integer, iMode As Integer) As Double
        Return Sqrt(RESULTATS.VALP(iCas, iMode))
    End Function
    Public Function Frequency(iCas As Integer, iMode As Integer) As Double
        Return (Omega(iCas, iMode) / (2 * PI))
    End Function

    Public Function MasseTotale(iCas As Integer) As Double
        Return RESULTATS.MAS_TOT(iCas)
    End Function
    Public Function H_MasseModale(iCas As Integer, iMode As Integer) As Double
        'masse modale suivant X
        Return (RESULTATS.H_MAS_MOD(iCas, iMode))
    End Function
    Public Function V_MasseModale(iCas As Integer, iMode As Integer) As Double
        'masse modale suivant Z
        Return (RESULTATS.V_MAS_MOD(iCas, iMode))
    End Function
    Public Function PhiBarreMode(iCas As Integer, iMode As Integer, iBarreEF As Integer) As Double
        PhiBarreMode = RESULTATS.OMT(iCas, iMode, iBarreEF)
    End Function
    ''' <summary>
    ''' Square root of the sum of squared OMT values for one element over the horizontal mode list,
    ''' multiplied by q.
    ''' </summary>
    Private Function H_PhiBarre_SRSS(iCas As Integer, q As Double, iBarreEF As Integer) As Double
        Dim iMode As Integer
        H_PhiBarre_SRSS = 0.0
        For Each iMode In lst_ModesPrisEnCompte_H(iCas)
            H_PhiBarre_SRSS += RESULTATS.OMT(iCas, iMode, iBarreEF) ^ 2
        Next
        H_PhiBarre_SRSS = q * Sqrt(H_PhiBarre_SRSS)
    End Function
    Private Function V_PhiBarre_SRSS(iCas As Integer, q As Double, iBarreEF As Integer) As Double
        Dim iMode As Integer
        V_PhiBarre_SRSS = 0.0
        For Each iMode In lst_ModesPrisEnCompte_V(iCas)
            V_PhiBarre_SRSS += RESULTATS.OMT(iCas, iMode, iBarreEF) ^ 2
        Next
        V_PhiBarre_SRSS = q * Sqrt(V_PhiBarre_SRSS)
    End Function
    ''' <summary>Moment de basculement suivant FX statique équivalent des déplacements en X (en Niveau Horizontal)</summary>
    ''' <param name="iCas">Numéro du cas de charge à traiter</param>
    ''' <param name="iNode">Numéro du noeud d'encastrement</param>
    ''' <returns>Moment de basculement en FX</returns>
    ''' <remarks></remarks>
    Private Function H_aMDFX_SRSS(iCas As Integer, iNode As Integer) As Double
        ' Position i in the mode list selects both the mode number and its spectral factor. For
        ' example, with list {2, 5}, lst_SaH(iCas)(1) scales mode 5, so the factor list needs at
        ' least as many entries as the mode list.
        Dim iMode As Integer = 0
        Dim i As Integer = 0
        ''POwer=2 do not take into account the sign of aMD
        H_aMDFX_SRSS = 0
        For i = 0 To lst_ModesPrisEnCompte_H(iCas).Count - 1
            iMode = lst_ModesPrisEnCompte_H(iCas)(i)
            ' No q factor is applied here, unlike the displacement and OMT combinations; the
            ' spectral factor carries the scaling.
            H_aMDFX_SRSS += Math.Pow(lst_SaH(iCas)(i) * RESULTATS.H_aMD_FX(iCas, iMode, iNode), 2)
        Next
        H_aMDFX_SRSS = Math.Sqrt(H_aMDFX_SRSS)
    End Function
    ''' <summary>
    ''' Same as H_aMDFX_SRSS but uses the vertical mode list, lst_SaV and V_aMD_FX.
    ''' </summary>
    Private Function V_aMDFX_SRSS(iCas As Integer, iNode As Integer) As Double
        Dim iMode As Integer = 0
        Dim i As Integer = 0
        ''POwer=2 do not take into account the sign of aMD
        V_aMDFX_SRSS = 0
        For i = 0 To lst_ModesPrisEnCompte_V(iCas).Count - 1
            iMode = lst_ModesPrisEnCompte_V(iCas)(i)
            V_aMDFX_SRSS += Math.Pow(lst_SaV(iCas)(i) * RESULTATS.V_aMD_FX(iCas, iMode, iNode), 2)
        Next
        V_aMDFX_SRSS = Math.Sqrt(V_aMDFX_SRSS)

    End Function
    ''' <summary>Moment de basculement suivant FY statique équivalent des déplacements en FY</summary>
    ''' <param name="iCas">Numéro du cas de charge à traiter</param>
    ''' <param name="iNode">Numéro du noeud d'encastrement</param>
    ''' <returns>Moment de basculement en FY</returns>
    ''' <remarks></remarks>
    Private Function H_aMDFY_SRSS(iCas As Integer, iNode As Integer) As Double
        Dim iMode As Integer = 0
        Dim i As Integer = 0
        ''POwer=2 do not take into account the sign of aMD
        H_aMDFY_SRSS = 0
        For i = 0 To lst_ModesPrisEnCompte_H(iCas).Count - 1
            iMode = lst_ModesPrisEnCompte_H(iCas)(i)
            H_aMDFY_SRSS += Math.Pow(lst_SaH(iCas)(i) * RESULTATS.H_aMD_FY(iCas, iMode, iNode), 2)
        Next
        H_aMDFY_SRSS = Math.Sqrt(H_aMDFY_SRSS)
    End Function
    ''' <summary>
    ''' Same pattern as H_aMDFY_SRSS, with vertical lists and arrays.
    ''' </summary>
    Private Function V_aMDFY_SRSS(iCas As Integer, iNode As Integer) As Double
        Dim iMode As Integer = 0
        Dim i As Integer = 0
        ''POwer=2 do not take into account the sign of aMD
        V_aMDFY_SRSS = 0
        For i = 0 To lst_ModesPrisEnCompte_V(iCas).Count - 1
            iMode = lst_ModesPrisEnCompte_V(iCas)(i)
            V_aMDFY_SRSS += Math.Pow(lst_SaV(iCas)(i) * RESULTATS.V_aMD_FY(iCas, iMode, iNode), 2)
        Next
        V_aMDFY_SRSS = Math.Sqrt(V_aMDFY_SRSS)
    End Function
    ''' <summary>
    ''' Same SRSS pattern as the FX and FY routines, applied to H_aMD_MZ.
    ''' </summary>
    Private Function H_aMDMZ_SRSS(iCas As Integer, iNode As Integer) As Double
        Dim iMode As Integer
        H_aMDMZ_SRSS = 0.0 : iMode = 0
        For i = 0 To lst_ModesPrisEnCompte_H(iCas).Count - 1
            iMode = lst_ModesPrisEnCompte_H(iCas)(i)
            H_aMDMZ_SRSS += (lst_SaH(iCas)(i) * RESULTATS.H_aMD_MZ(iCas, iMode, iNode)) ^ 2
        Next
        H_aMDMZ_SRSS = Math.Sqrt(H_aMDMZ_SRSS)
    End Function
    Private Function V_aMDMZ_SRSS(iCas As Integer, iNode As Integer) As Double
        Dim iMode As Integer
        V_aMDMZ_SRSS = 0.0 : iMode = 0
        For i = 0 To lst_ModesPrisEnCompte_V(iCas).Count - 1
            iMode = lst_ModesPrisEnCompte_V(iCas)(i)
            V_aMDMZ_SRSS += (lst_SaV(iCas)(i) * RESULTATS.V_aMD_MZ(iCas, iMode, iNode)) ^ 2
        Next
        V_aMDMZ_SRSS = Math.Sqrt(V_aMDMZ_SRSS)
    End Function
    ''' <summary>
    ''' CQC double sum over every ordered pair of listed modes, including I = J, where rhoIJ equals
    ''' 1 and the term reduces to the SRSS square. The off-diagonal terms add the correlation
    ''' between modes with close frequencies. The result is scaled by q.
    ''' </summary>
    Private Function H_PhiBarre_CQC(iCas As Integer, q As Double, iBarreEF As Integer, xi As Double) As Double
        'Multiplier dans le AND par XI²
        Dim Dum As Double = 0
        For Each I In lst_ModesPrisEnCompte_H(iCas)
            For Each J In lst_ModesPrisEnCompte_H(iCas)
                Dum = Dum + rhoIJ(iCas, I, J, xi) * RESULTATS.OMT(iCas, I, iBarreEF) * RESULTATS.OMT(iCas, J, iBarreEF)
            Next
        Next
        H_PhiBarre_CQC = q * Sqrt(Dum)
    End Function
    Private Function V_PhiBarre_CQC(iCas As Integer, q As Double, iBarreEF As Integer, xi As Double) As Double
        'Multiplier dans le AND par XI²
        Dim Dum As Double = 0
        For Each I In lst_ModesPrisEnCompte_V(iCas)
            For Each J In lst_ModesPrisEnCompte_V(iCas)
                Dum = Dum + rhoIJ(iCas, I, J, xi) * RESULTATS.OMT(iCas, I, iBarreEF) * RESULTATS.OMT(iCas, J, iBarreEF)
            Next
        Next
        V_PhiBarre_CQC = q * Sqrt(Dum)
    End Function
    Private Function rhoIJ(iCas As Integer, I As Integer, J As Integer, xi As Double) As Double
        'XI : amortissement d'une structure lightly damped, 1<J_mode
        rhoIJ = 8 * xi ^ 2 * (Omega(iCas, I) * Omega(iCas, J)) ^ 0.5 * _
                (Omega(iCas, I) + Omega(iCas, J)) * Omega(iCas, I) * Omega(iCas, J) / _
                ((Omega(iCas, I) ^ 2 - Omega(iCas, J) ^ 2) ^ 2 + _
                4 * xi ^ 2 * (Omega(iCas, I) ^ 2 + Omega(iCas, J) ^ 2) * Omega(iCas, I) * Omega(iCas, J) + _
                8 * xi ^ 2 * Omega(iCas, I) ^ 2 * Omega(iCas, J) ^ 2)
    End Function
    ''' <summary>Moment de basculement suivant FX statique équivalent des déplacements en X (en Niveau Horizontal)</summary>
    ''' <param name="iCas">Numéro du cas de charge à traiter</param>
    ''' <param name="iNode">Numéro du noeud d'encastrement</param>
    ''' <returns>Moment de basculement en FX</returns>
    ''' <remarks></remarks>
    Private Function H_aMDFX_CQC(iCas As Integer, iNode As Integer, xi As Double) As Double
        'MDFX=f(X_déplacementeFX), variable iNode
        '**  Moment de Basculement   **
        Dim I As Integer, J As Integer
        'IBM POWER 6 : Variable considered as uninitialized sometimes Dum = 0.0
        Dim Dum As Double = 0.0
        For k = 1 To lst_ModesPrisEnCompte_H(iCas).Count
            I = Me.lst_ModesPrisEnCompte_H(iCas)(k - 1)
            For k1 = 1 To lst_ModesPrisEnCompte_H(iCas).Count
                J = Me.lst_ModesPrisEnCompte_H(iCas)(k1 - 1)
                Dum = Dum + rhoIJ(iCas, I, J, xi) * _
                          Me.lst_SaH(iCas)(k - 1) * RESULTATS.H_aMD_FX(iCas, I, iNode) * _
                          Me.lst_SaH(iCas)(k1 - 1) * RESULTATS.H_aMD_FX(iCas, J, iNode)
            Next
        Next
        ' No q factor is applied; the spectral factors inside the sum carry the scaling, as in the
        ' SRSS version.
        H_aMDFX_CQC = Sqrt(Dum)
    End Function
    ''' <summary>
    ''' Vertical counterpart of H_aMDFX_CQC, using lst_ModesPrisEnCompte_V, lst_SaV and V_aMD_FX.
    ''' </summary>
    Private Function V_aMDFX_CQC(iCas As Integer, iNode As Integer, xi As Double) As Double
        'MDFX=f(X_déplacementeFX), variable iNode
        '**  Moment de Basculement   **
        Dim I As Integer, J As Integer
        'IBM POWER 6 : Variable considered as uninitialized sometimes Dum = 0.0
        Dim Dum As Double = 0.0
        For k = 1 To lst_ModesPrisEnCompte_V(iCas).Count
            I = Me.lst_ModesPrisEnCompte_V(iCas)(k - 1)
            For k1 = 1 To lst_ModesPrisEnCompte_V(iCas).Count
                J = Me.lst_ModesPrisEnCompte_V(iCas)(k1 - 1)
                Dum = Dum + rhoIJ(iCas, I, J, xi) * _
                          Me.lst_SaV(iCas)(k - 1) * RESULTATS.V_aMD_FX(iCas, I, iNode) * _
                          Me.lst_SaV(iCas)(k1 - 1) * RESULTATS.V_aMD_FX(iCas, J, iNode)
            Next
        Next
        V_aMDFX_CQC = Math.Sqrt(Dum)
    End Function
    ''' <summary>Moment de basculement suivant FX statique équivalent des déplacements en Y</summary>
    ''' <param name="iCas">Numéro du cas de charge à traiter</param>
    ''' <param name="iNode">Numéro du noeud d'encastrement</param>
    ''' <returns>Moment de basculement en FX</returns>
    ''' <remarks></remarks>
    Private Function H_aMDFY_CQC(iCas As Integer, iNode As Integer, xi As Double) As Double
        'MDFY=f(X_déplacementeFY), variable iNode

        '**  Moment de Basculement   **
        Dim I As Integer, J As Integer
        'IBM POWER 6 : Variable considered as uninitialized sometimes Dum = 0.0
        Dim Dum As Double = 0.0
        ' Same pairwise CQC sum as H_aMDFX_CQC, applied to H_aMD_FY.
        For k = 1 To lst_ModesPrisEnCompte_H(iCas).Count
            I = Me.lst_ModesPrisEnCompte_H(iCas)(k - 1)
            For k1 = 1 To lst_ModesPrisEnCompte_H(iCas).Count
                J = Me.lst_ModesPrisEnCompte_H(iCas)(k1 - 1)
                Dum = Dum + rhoIJ(iCas, I, J, xi) * _
                          Me.lst_SaH(iCas)(k - 1) * RESULTATS.H_aMD_FY(iCas, I, iNode) * _
                          Me.lst_SaH(iCas)(k1 - 1) * RESULTATS.H_aMD_FY(iCas, J, iNode)
            Next
        Next
        H_aMDFY_CQC = Math.Sqrt(Dum)
    End Function
    Private Function V_aMDFY_CQC(iCas As Integer, iNode As Integer, xi As Double) As Double
        'MDFY=f(X_déplacementeFY), variable iNode

        '**  Moment de Basculement   **
        Dim I As Integer, J As Integer
        'IBM POWER 6 : Variable considered as uninitialized sometimes Dum = 0.0
        Dim Dum As Double = 0.0
        ' Same pairwise CQC sum, over the vertical list with V_aMD_FY.
        For k = 1 To lst_ModesPrisEnCompte_V(iCas).Count
            I = Me.lst_ModesPrisEnCompte_V(iCas)(k - 1)
            For k1 = 1 To lst_ModesPrisEnCompte_V(iCas).Count
                J = Me.lst_ModesPrisEnCompte_V(iCas)(k1 - 1)
                Dum = Dum + rhoIJ(iCas, I, J, xi) * _
                          Me.lst_SaV(iCas)(k - 1) * RESULTATS.V_aMD_FY(iCas, I, iNode) * _
                          Me.lst_SaV(iCas)(k1 - 1) * RESULTATS.V_aMD_FY(iCas, J, iNode)
            Next
        Next
        V_aMDFY_CQC = Math.Sqrt(Dum)
    End Function
    Private Function H_aMDMZ_CQC(iCas As Integer, iNode As Integer, xi As Double) As Double
        'MDMZ=f(X_déplacementeMZ) '    variable iNode

        '****** MOMENT DE BASCULEMENT *****
        Dim J As Integer, I As Integer
        'IBM POWER 6 : Variable considered as uninitialized sometimes Dum = 0.0
        Dim Dum As Double = 0.0
        ' Same pairwise CQC sum, applied to H_aMD_MZ.
        For k = 1 To lst_ModesPrisEnCompte_H(iCas).Count
            I = lst_ModesPrisEnCompte_H(iCas)(k - 1)
            For k1 = 1 To lst_ModesPrisEnCompte_H(iCas).Count
                J = lst_ModesPrisEnCompte_H(iCas)(k1 - 1)
                Dum = Dum + _
                    rhoIJ(iCas, I, J, xi) * _
                    lst_SaH(iCas)(k - 1) * RESULTATS.H_aMD_MZ(iCas, I, iNode) * _
                    lst_SaH(iCas)(k1 - 1) * RESULTATS.H_aMD_MZ(iCas, J, iNode)
            Next
        Next
        H_aMDMZ_CQC = Sqrt(Dum)
    End Function
    Private Function V_aMDMZ_CQC(iCas As Integer, iNode As Integer, xi As Double) As Double
        'MDMZ=f(X_déplacementeMZ) '    variable iNode

        '****** MOMENT DE BASCULEMENT *****
        Dim J As Integer, I As Integer
        'IBM POWER 6 : Variable considered as uninitialized sometimes Dum = 0.0
        Dim Dum As Double = 0.0
        ' Same pairwise CQC sum, over the vertical list with V_aMD_MZ.
        For k = 1 To lst_ModesPrisEnCompte_V(iCas).Count
            I = lst_ModesPrisEnCompte_V(iCas)(k - 1)
            For k1 = 1 To lst_ModesPrisEnCompte_V(iCas).Count
                J = lst_ModesPrisEnCompte_V(iCas)(k1 - 1)
                Dum = Dum + _
                    rhoIJ(iCas, I, J, xi) * _
                    lst_SaV(iCas)(k - 1) * RESULTATS.V_aMD_MZ(iCas, I, iNode) * _
                    lst_SaV(iCas)(k1 - 1) * RESULTATS.V_aMD_MZ(iCas, J, iNode)
            Next
        Next
        V_aMDMZ_CQC = Sqrt(Dum)
    End Function
    ''' <summary>
    ''' Checks consecutive listed modes in list order: each later period is compared with 0.9 times
    ''' the previous one, and the first pair that IsGreater flags makes the result False. For
    ''' example, periods 1.0 then 0.95 compare 0.95 against 0.9. The result depends on how the list
    ''' is ordered. A list with zero or one mode returns True at once.
    ''' </summary>
    Public Function IsOKConditionSRSS_H(iCas As Integer) As Boolean
        IsOKConditionSRSS_H = True
        If Me.lst_ModesPrisEnCompte_H(iCas).Count <= 1 Then Exit Function
        Dim k As Integer
        For k = 0 To lst_ModesPrisEnCompte_H(iCas).Count - 2
            If IsGreater(Me.Period(iCas, Me.lst_ModesPrisEnCompte_H(iCas)(k + 1)), (0.9 * Me.Period(iCas, Me.lst_ModesPrisEnCompte_H(iCas)(k)))) Then IsOKConditionSRSS_H = False : Exit For
        Next
    End Function
    ''' <summary>
    ''' Same test as IsOKConditionSRSS_H, applied to the vertical mode list.
    ''' </summary>
    Public Function IsOKConditionSRSS_V(iCas As Integer) As Boolean
        IsOKConditionSRSS_V = True
        If Me.lst_ModesPrisEnCompte_V(iCas).Count <= 1 Then Exit Function
        Dim k As Integer
        For k = 0 To lst_ModesPrisEnCompte_V(iCas).Count - 2
            If IsGreater(Me.Period(iCas, Me.lst_ModesPrisEnCompte_V(iCas)(k + 1)), (0.9 * Me.Period(iCas, Me.lst_ModesPrisEnCompte_V(iCas)(k)))) Then IsOKConditionSRSS_V = False : Exit For
        Next
    End Function
    ''' <summary>
    ''' Selects SRSS or CQC from the case's horizontal cumul method; xi is used only on the CQC
    ''' path.
    ''' </summary>
    Public Function H_PhiBarre(iCas As Integer, iBarreEF As Integer, q As Double, xi As Double) As Double
        If Me.CumulMethod_H(iCas) = enu_CumulMethod.SRSS Then
            H_PhiBarre = H_PhiBarre_SRSS(iCas, q, iBarreEF)
        Else
            H_PhiBarre = H_PhiBarre_CQC(iCas, q, iBarreEF, xi)
        End If
    End Function
    Public Function V_PhiBarre(iCas As Integer, iBarreEF As Integer, q As Double, xi As Double) As Double
        If Me.CumulMethod_V(iCas) = enu_CumulMethod.SRSS Then
            V_PhiBarre = V_PhiBarre_SRSS(iCas, q, iBarreEF)
        Else
            V_PhiBarre = V_PhiBarre_CQC(iCas, q, iBarreEF, xi)
        End If
    End Function

    ''' <summary>
    ''' Dispatches on CumulMethod_H; unlike H_PhiBarre, no q is passed, so scaling comes only from
    ''' lst_SaH.
    ''' </summary>
    Public Function H_aMDFX(iCas As Integer, iNode As Integer, xi As Double) As Double
        If Me.CumulMethod_H(iCas) = enu_CumulMethod.SRSS Then
            H_aMDFX = H_aMDFX_SRSS(iCas, iNode)
        Else
            H_aMDFX = H_aMDFX_CQC(iCas, iNode, xi)
        End If
    End Function
    ''' <summary>
    ''' Dispatches on CumulMethod_V to the vertical FX routines.
    ''' </summary>
    Public Function V_aMDFX(iCas As Integer, iNode As Integer, xi As Double) As Double
        If Me.CumulMethod_V(iCas) = enu_CumulMethod.SRSS Then
            V_aMDFX = V_aMDFX_SRSS(iCas, iNode)
        Else
            V_aMDFX = V_aMDFX_CQC(iCas, iNode, xi)
        End If
    End Function
    ''' <summary>
    ''' Dispatches on CumulMethod_H to the horizontal FY routines.
    ''' </summary>
    Public Function H_aMDFY(iCas As Integer, iNode As Integer, xi As Double) As Double
        If Me.CumulMethod_H(iCas) = enu_CumulMethod.SRSS Then
            H_aMDFY = H_aMDFY_SRSS(iCas, iNode)
        Else
            H_aMDFY = H_aMDFY_CQC(iCas, iNode, xi)
        End If
    End Function
    Public Function V_aMDFY(iCas As Integer, iNode As Integer, xi As Double) As Double
        If Me.CumulMethod_V(iCas) = enu_CumulMethod.SRSS Then
            V_aMDFY = V_aMDFY_SRSS(iCas, iNode)
        Else
            V_aMDFY = V_aMDFY_CQC(iCas, iNode, xi)
        End If
    End Function

    ''' <summary>
    ''' Dispatches on CumulMethod_H to the horizontal MZ routines.
    ''' </summary>
    Public Function H_aMDMZ(iCas As Integer, iNode As Integer, xi As Double) As Double
        If Me.CumulMethod_H(iCas) = enu_CumulMethod.SRSS Then
            H_aMDMZ = H_aMDMZ_SRSS(iCas, iNode)
        Else
            H_aMDMZ = H_aMDMZ_CQC(iCas, iNode, xi)
        End If
    End Function
    Public Function V_aMDMZ(iCas As Integer, iNode As Integer, xi As Double) As Double
        If Me.CumulMethod_V(iCas) = enu_CumulMethod.SRSS Then
            V_aMDMZ = V_aMDMZ_SRSS(iCas, iNode)
        Else
            V_aMDMZ = V_aMDMZ_CQC(iCas, iNode, xi)
        End If
    End Function
    ''' <summary>
    ''' Writes the error code and a completion flag; only when CodErr is zero does it write the
    ''' dimensions and all arrays. OpenResultsModal reads the stream back in exactly this order, so
    ''' any change here must be mirrored there. Spectral factors and the remaining resolution
    ''' settings are not written. lOK is only ever set to False, so the caller must set it to True
    ''' first. A failure partway through leaves a partly written stream.
    ''' </summary>
    Public Sub SaveResultsModal(ByVal BinaryStream As System.IO.BinaryWriter, ByRef lOK As Boolean)
        Dim i As Integer, iCas As Integer, iMode As Integer, jj As Integer
        Dim NCAS As Integer, NBVALP As Integer, NOVECTP As Integer, NOOMTMAX As Integer, kk As Integer
        Dim blData As Boolean
        Try
            BinaryStream.Write(CodErr)
            blData = AnalysisCompleted
            BinaryStream.Write(blData)
            If blData Then
                NCAS = RESOLUTION.NCAS
                BinaryStream.Write(NCAS)
                NBVALP = RESOLUTION.NBVALP
                BinaryStream.Write(NBVALP)
                ' The node count is recovered from the upper bound of VECTP; for example, an upper
                ' bound of 30 gives 10 nodes. The Double quotient is converted to Integer
                ' implicitly because Option Strict is Off.
                NOVECTP = RESULTATS.VECTP.GetUpperBound(2) / 3
                BinaryStream.Write(NOVECTP)
                ' Every aMD array must have at least NOVECTP entries in its node dimension, and
                ' VECTP at least 3·NOVECTP, or the writes below throw and lOK becomes False.
                NOOMTMAX = RESULTATS.OMT.GetUpperBound(2)
                BinaryStream.Write(NOOMTMAX)
                ' Per case: total mass, then per mode the eigenvalue, both modal masses, NOOMTMAX
                ' OMT values and, per node, three mode-shape values followed by six aMD values.
                ' The two mode lists and the cumul methods come after each case's modes.
                For iCas = 1 To NCAS
                    BinaryStream.Write(RESULTATS.MAS_TOT(iCas))
                    For iMode = 1 To NBVALP
                        BinaryStream.Write(RESULTATS.VALP(iCas, iMode))
                        BinaryStream.Write(RESULTATS.H_MAS_MOD(iCas, iMode))
                        BinaryStream.Write(RESULTATS.V_MAS_MOD(iCas, iMode))
                        For jj = 1 To NOOMTMAX
                            BinaryStream.Write(RESULTATS.OMT(iCas, iMode, jj))
                        Next
                        'noeud
                        For jj = 1 To NOVECTP
                            For kk = 1 To 3
                                BinaryStream.Write(RESULTATS.VECTP(iCas, iMode, 3 * (jj - 1) + kk))
                            Next
                            BinaryStream.Write(RESULTATS.H_aMD_FX(iCas, iMode, jj))
                            BinaryStream.Write(RESULTATS.H_aMD_FY(iCas, iMode, jj))
                            BinaryStream.Write(RESULTATS.H_aMD_MZ(iCas, iMode, jj))
                            BinaryStream.Write(RESULTATS.V_aMD_FX(iCas, iMode, jj))
                            BinaryStream.Write(RESULTATS.V_aMD_FY(iCas, iMode, jj))
                            BinaryStream.Write(RESULTATS.V_aMD_MZ(iCas, iMode, jj))
                        Next
                    Next

                    'Taken into account
                    BinaryStream.Write(lst_ModesPrisEnCompte_H(iCas).Count)
                    For i = 0 To lst_ModesPrisEnCompte_H(iCas).Count - 1
                        BinaryStream.Write(lst_ModesPrisEnCompte_H(iCas)(i))
                    Next

                    BinaryStream.Write(lst_ModesPrisEnCompte_V(iCas).Count)
                    For i = 0 To lst_ModesPrisEnCompte_V(iCas).Count - 1
                        BinaryStream.Write(lst_ModesPrisEnCompte_V(iCas)(i))
                    Next

                    'Cumul method H & V
                    BinaryStream.Write(CInt(CumulMethod_H(iCas)))
                    BinaryStream.Write(CInt(CumulMethod_V(iCas)))
                Next
            End If

        Catch ex As Exception
            lOK = False
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the object from a stream written by SaveResultsModal, reading fields in the same
    ''' order. It sets lOK to True first and lowers it on any exception, such as reaching the end of
    ''' the stream, which can leave arrays partly filled. When the completion flag is False, only
    ''' CodErr changes and any earlier arrays remain.
    ''' </summary>
    Public Sub OpenResultsModal(ByVal BinaryStream As System.IO.BinaryReader, ByRef lOK As Boolean)
        lOK = True
        Dim BlData As Boolean, i As Integer
        Dim NCAS As Integer, NBVALP As Integer, NOVECTP As Integer, NOOMTMAX As Integer, iNode As Integer, iMode As Integer
        Dim iCas As Integer
        Dim NbModestSolicites As Integer, kk As Integer
        Try
            CodErr = BinaryStream.ReadInt32()
            BlData = BinaryStream.ReadBoolean
            If BlData Then
                NCAS = BinaryStream.ReadInt32()
                RESOLUTION.NCAS = NCAS
                NBVALP = BinaryStream.ReadInt32()
                RESOLUTION.NBVALP = NBVALP
                NOVECTP = BinaryStream.ReadInt32()
                ' NOVECTP and NOOMTMAX are not kept in RESOLUTION; they survive only as the array
                ' upper bounds that SaveResultsModal reads again.
                NOOMTMAX = BinaryStream.ReadInt32()

                ' ReDim replaces any existing arrays with new zero-filled ones sized by upper
                ' bound, so index 0 exists but stays unused.
                ReDim RESULTATS.MAS_TOT(NCAS), RESULTATS.VALP(NCAS, NBVALP), RESULTATS.OMT(NCAS, NBVALP, NOOMTMAX)
                ReDim RESULTATS.VECTP(NCAS, NBVALP, 3 * NOVECTP)
                ReDim RESULTATS.H_MAS_MOD(NCAS, NBVALP), RESULTATS.H_aMD_FX(NCAS, NBVALP, NOVECTP), RESULTATS.H_aMD_FY(NCAS, NBVALP, NOVECTP), RESULTATS.H_aMD_MZ(NCAS, NBVALP, NOVECTP)
                ReDim RESULTATS.V_MAS_MOD(NCAS, NBVALP), RESULTATS.V_aMD_FX(NCAS, NBVALP, NOVECTP), RESULTATS.V_aMD_FY(NCAS, NBVALP, NOVECTP), RESULTATS.V_aMD_MZ(NCAS, NBVALP, NOVECTP)

                ' Mode lists and cumul methods are reallocated per case, while lst_SaH and lst_SaV
                ' are left untouched and must be supplied again before the aMD combinations are
                ' called.
                ReDim Me.lst_ModesPrisEnCompte_H(NCAS), Me.lst_ModesPrisEnCompte_V(NCAS), CumulMethod_H(NCAS), CumulMethod_V(NCAS)

                For iCas = 1 To NCAS    'Boucle cas de charge
                    RESULTATS.MAS_TOT(iCas) = BinaryStream.ReadDouble()

                    For iMode = 1 To NBVALP     'Boucle mode
                        RESULTATS.VALP(iCas, iMode) = BinaryStream.ReadDouble()
                        RESULTATS.H_MAS_MOD(iCas, iMode) = BinaryStream.ReadDouble()
                        RESULTATS.V_MAS_MOD(iCas, iMode) = BinaryStream.ReadDouble()
                        For iNode = 1 To NOOMTMAX
                            RESULTATS.OMT(iCas, iMode, iNode) = BinaryStream.ReadDouble()
                        Next

                        For i = 1 To NOVECTP
                            For kk = 1 To 3
                                RESULTATS.VECTP(iCas, iMode, 3 * (i - 1) + kk) = BinaryStream.ReadDouble()
                            Next
                            RESULTATS.H_aMD_FX(iCas, iMode, i) = BinaryStream.ReadDouble
                            RESULTATS.H_aMD_FY(iCas, iMode, i) = BinaryStream.ReadDouble
                            RESULTATS.H_aMD_MZ(iCas, iMode, i) = BinaryStream.ReadDouble
                            RESULTATS.V_aMD_FX(iCas, iMode, i) = BinaryStream.ReadDouble
                            RESULTATS.V_aMD_FY(iCas, iMode, i) = BinaryStream.ReadDouble
                            RESULTATS.V_aMD_MZ(iCas, iMode, i) = BinaryStream.ReadDouble
                        Next
                    Next

                    ' A new list is created for each case so modes from an earlier load are not
                    ' mixed in; a stored count of zero leaves it empty.
                    lst_ModesPrisEnCompte_H(iCas) = New List(Of Integer)
                    NbModestSolicites = BinaryStream.ReadInt32
                    For i = 0 To NbModestSolicites - 1
                        lst_ModesPrisEnCompte_H(iCas).Add(BinaryStream.ReadInt32)
                    Next

                    lst_ModesPrisEnCompte_V(iCas) = New List(Of Integer)
                    NbModestSolicites = BinaryStream.ReadInt32
                    For i = 0 To NbModestSolicites - 1
                        lst_ModesPrisEnCompte_V(iCas).Add(BinaryStream.ReadInt32)
                    Next

                    CumulMethod_H(iCas) = CType(BinaryStream.ReadInt32, enu_CumulMethod)
                    CumulMethod_V(iCas) = CType(BinaryStream.ReadInt32, enu_CumulMethod)
                Next
            End If
        Catch ex As Exception
            lOK = False
        End Try
    End Sub

End Class
