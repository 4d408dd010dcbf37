' Describes one steel grade by its Nuance, Qualite and Reduction keys and gives its nominal yield
' strength for a given thickness. The constructors and MAJ_Info fill EpMax, iBase, iStandard and
' the thickness ranges in Plages from the NewSteelBase tables, keyed by those three strings.
' TransfertFromBase fills the same data from a binary steel file instead. LimiteFy then reads
' Plages and EpMax, unless ImposeFyFu has set lUser so that FyImpose wins. TransfertFrom and the
' copy constructor move state between instances.
Imports Elnevik_LTBN_PTP
Imports PortalPlus.Mod_Declarations
Public Class Cls_SteelNew
    'Nuance de l'acier
    Private Const DEFAULTNUANCE_ELNEVIK As String = "S275"
    Private Const DEFAULTQUALITE_ELNEVIK As String = "JR/J0"
    Private Const DEFAULTNUANCE_AM As String = "S355"
    Private Const DEFAULTQUALITE_AM As String = "JR/J0"
    Private Const DEFAULTREDUCTION As String = "EN 10025-2"
    Public Nuance As String
    Public Qualite As String
    'Code de réduction (EP = EN 10025, EA = EN 10113, AP = AS/NZS, BP = BS 5950)
    Public Reduction As String
    Public NormeProduit As String
    'Valeurs pour les aciers importés
    Public lUser As Boolean = False
    Public Const FYDEFAULT As Double = 0.0
    Public FyImpose As Double
    Public EpMax As Double
    Public Rho As Double = 7850.0
    ''' <summary>
    ''' Thickness ranges read by LimiteFy, whose search assumes Ep grows with the index; an empty
    ''' list makes LimiteFy give -1 before scaling.
    ''' </summary>
    Public Plages As List(Of strucPlage)
    'Indice de l'acier dans PASS32
    Public iBase As Short
    Public iStandard As Short

    Public Sub New()
        ' VERSION picks the default grade that seeds the object: S355 for one value, S275
        ' otherwise; both start with quality JR/J0 and reduction EN 10025-2.
        If VERSION = Enum_Version_ELNEVIK_PriroNor.PriroNor Then
            Nuance = DEFAULTNUANCE_AM
            Qualite = DEFAULTQUALITE_AM
        Else
            Nuance = DEFAULTNUANCE_ELNEVIK
            Qualite = DEFAULTQUALITE_ELNEVIK
        End If

        Reduction = DEFAULTREDUCTION
        Plages = New List(Of strucPlage)
        FyImpose = FYDEFAULT

        ' If the default quality is not listed for the grade, the loop leaves Qualite on the last
        ' key enumerated, so MAJ_Info gets a key that exists; with an empty dictionary Qualite
        ' stays unchanged.
        If Not NewSteelBase.Grades(Nuance).Qualites.ContainsKey(Qualite) Then
            For Each Pair As KeyValuePair(Of String, strucQualite) In NewSteelBase.Grades(Nuance).Qualites
                Qualite = Pair.Key
            Next
        End If

        MAJ_Info()

    End Sub
    ''' <summary>
    ''' Takes the three keys as given, without the quality check of the default constructor, and
    ''' lets MAJ_Info pull the other values from NewSteelBase.
    ''' </summary>
    Public Sub New(ByVal MyNuance As String, ByVal MyQualite As String, ByVal MyReduc As String)
        'Cet acier est un acier de la base Prog
        Nuance = MyNuance
        Reduction = MyReduc
        Qualite = MyQualite
        FyImpose = FYDEFAULT
        MAJ_Info()

    End Sub
    ''' <summary>
    ''' Copies the grade keys, ranges, limits and indexes into a new Plages list, so a later Clear
    ''' or Add on either object leaves the other's list alone; MAJ_Info is not called, so values
    ''' loaded from a file survive.
    ''' </summary>
    Public Sub New(ByVal MySteel As Cls_SteelNew)

        Nuance = MySteel.Nuance
        Qualite = MySteel.Qualite
        Reduction = MySteel.Reduction
        lUser = MySteel.lUser
        EpMax = MySteel.EpMax
        Plages = New List(Of strucPlage)
        For i As Integer = 0 To MySteel.Plages.Count - 1
            Plages.Add(MySteel.Plages(i))
        Next
        FyImpose = MySteel.FyImpose
        iStandard = MySteel.iStandard
        iBase = MySteel.iBase
        NormeProduit = MySteel.NormeProduit

    End Sub

    ''' <summary>
    ''' lModifA is only ever raised to True, never reset, so the caller must clear it first; it
    ''' reacts to changes in Nuance, Qualite, Reduction, lUser, EpMax and FyImpose, while Plages,
    ''' iStandard, NormeProduit and iBase are copied without raising it.
    ''' </summary>
    Public Sub TransfertFrom(ByVal MySteel As Cls_SteelNew, ByRef lModifA As Boolean)
        If Nuance <> MySteel.Nuance Then lModifA = True
        Nuance = MySteel.Nuance
        If Qualite <> MySteel.Qualite Then lModifA = True
        Qualite = MySteel.Qualite
        If Reduction <> MySteel.Reduction Then lModifA = True
        Reduction = MySteel.Reduction
        If lUser <> MySteel.lUser Then lModifA = True
        lUser = MySteel.lUser
        If EpMax <> MySteel.EpMax Then lModifA = True
        EpMax = MySteel.EpMax
        Plages.Clear()
        For i As Integer = 0 To MySteel.Plages.Count - 1
            Plages.Add(MySteel.Plages(i))
        Next
        If FyImpose <> MySteel.FyImpose Then lModifA = True
        FyImpose = MySteel.FyImpose
        iStandard = MySteel.iStandard
        NormeProduit = MySteel.NormeProduit

        iBase = MySteel.iBase

    End Sub
    ''' <summary>
    ''' Reads the file through fixed file number 10, using byte positions as FileGet record numbers.
    ''' The Nuance and Qualite parameters shadow the fields, so the search keys are not written into
    ''' this object. lOK becomes True only when the file exists and the triple is found, and any
    ''' exception is swallowed, leaving lOK False.
    ''' </summary>
    Public Sub TransfertFromBase(FileName As String, Nuance As String, Qualite As String, Norm As String, ByRef lOK As Boolean)
        Dim iVersion As Integer
        Dim iNumBase As Integer, iSize As Integer, ipostab As Integer, nbr As Integer
        Dim lTrouve As Boolean
        Dim sLenNu As Short, sLenQu As Short, sLenNo As Short, sNb As Short
        Dim sizeEL As Integer
        Dim sNuance As String, sQualite As String, sNormeprod As String
        Dim sSO As Short
        Dim Ep As Single
        Dim j As Integer, sNoSteel As Short
        Dim cStuct As Short
        Dim NUMBASE As Integer = 10

        lOK = False
        If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(FileName) Then
            Try
                FileOpen(NUMBASE, FileName, OpenMode.Binary)
                'Lecture section d'entête
                FileGet(NUMBASE, iNumBase, 10)
                ' Header layout: the Integer at byte 10 locates the grade table, the Integer at
                ' byte 14 locates the standard table, and Shorts at 30, 32 and 34 give the fixed
                ' widths of the grade, quality and product-standard name fields.
                FileGet(NUMBASE, iVersion, 14)
                FileGet(NUMBASE, sLenNu, 30)
                FileGet(NUMBASE, sLenQu, 32)
                FileGet(NUMBASE, sLenNo, 34)
                ' The grade table opens with a Short record count and then an Integer record size,
                ' so records start six bytes after iNumBase.
                FileGet(NUMBASE, sNb, iNumBase)
                FileGet(NUMBASE, sizeEL, iNumBase + 2)
                nbr = 0
                lTrouve = False
                While nbr < sNb And Not lTrouve
                    nbr += 1
                    ' Record n starts at iNumBase + 6 + (n - 1) * sizeEL; with iNumBase 100 and
                    ' sizeEL 50, record 3 sits at byte 206. When a match is found the loop stops
                    ' with ipostab on that record.
                    ipostab = iNumBase + 6 + (nbr - 1) * sizeEL
                    'Lecture de l'entête
                    sNuance = FileGetString(NUMBASE, ipostab, sLenNu).Trim()
                    sQualite = FileGetString(NUMBASE, ipostab + sLenNu, sLenQu).Trim()
                    sNormeprod = FileGetString(NUMBASE, ipostab + sLenNu + sLenQu, sLenNo).Trim()
                    ' All three trimmed fields must match exactly, case included.
                    lTrouve = (sNuance = Nuance And sQualite = Qualite And sNormeprod = Norm)
                End While

                If lTrouve Then
                    ' The record body after the three name fields is handed to GetSteelInBase with
                    ' iBase, iStandard, Ep and Plages, and Ep becomes EpMax.
                    iSize = ipostab + sLenNu + sLenQu + sLenNo
                    GetSteelInBase(NUMBASE, iSize, iBase, Me.iStandard, Ep, Me.Plages)
                    Me.EpMax = Ep
                    lTrouve = False
                    nbr = 0
                    ' The standard table at iVersion holds a Short count followed by that many
                    ' Short standard numbers; the position of iStandard among them selects its
                    ' product-standard name.
                    FileGet(NUMBASE, sSO, iVersion)
                    While nbr < sSO And Not lTrouve
                        nbr += 1
                        FileGet(NUMBASE, sNoSteel, iVersion + 2 + (nbr - 1) * 2)
                        lTrouve = (sNoSteel = iStandard)
                    End While
                    If lTrouve Then
                        ' Names follow the number list, each stored as a Short length followed by
                        ' its characters, so earlier entries are skipped by length + 2. With
                        ' iVersion 500 and three numbers the names start at byte 508; a first name
                        ' of length 10 puts the second length at 520 and its text at 522.
                        iSize = iVersion + 2 * (sSO + 1)
                        For j = 1 To nbr - 1
                            FileGet(NUMBASE, cStuct, iSize)
                            iSize += cStuct + 2
                        Next j
                        FileGet(NUMBASE, cStuct, iSize)
                        NormeProduit = FileGetString(NUMBASE, iSize + 2, cStuct)
                    Else
                        ' A standard number missing from the table still counts as success, with
                        ' an empty product standard.
                        NormeProduit = ""
                    End If
                    lOK = True
                End If
            Catch e As Exception

            Finally
                FileClose(NUMBASE)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Switches LimiteFy to the imposed value for all thicknesses; only valFy is stored.
    ''' </summary>
    Public Sub ImposeFyFu(valFy As Double, valFu As Double)
        lUser = True
        FyImpose = valFy
    End Sub
    Function Appelation() As String
        ' Example: S275 - JR/J0 - EN 10025-2.
        Appelation = Nuance & " - " & Qualite & " - " & Reduction
    End Function

    ''' <summary>
    ''' All three keys must exist in NewSteelBase. Plages is cleared first, so the ranges are
    ''' replaced, not merged, and lUser, FyImpose and NormeProduit are left untouched.
    ''' </summary>
    Sub MAJ_Info()
        'Sub Recupération des propriétés de l'acier dans la base de données
        With Me
            .EpMax = NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).EpMax
            .iBase = NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).iBase
            .iStandard = NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).StIndex
            .Plages.Clear()
            For i = 0 To NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).Plages.Count - 1
                .Plages.Add(NewSteelBase.Grades(.Nuance).Qualites(.Qualite).ReductionCurv(.Reduction).Plages(i))
            Next
        End With
    End Sub

    ''' <summary>
    ''' Cases are tried in this order: no ranges, at or below the first Ep, above EpMax, a single
    ''' range, then a search for the first Ep at or above the thickness, which returns the Fy of the
    ''' range before it. With Ep 16, 40, 63 and Fy 275, 265, 255: 30 gives 275, 50 gives 265, and 70
    ''' up to EpMax gives 255.
    ''' </summary>
    Public Function LimiteFy(ByVal Epaisseur As Double) As Double
        'Function de renvoi de la limite d'élasticité nominale en fonction de l'épaisseur
        '<- Unité ? [m]
        If lUser Then
            LimiteFy = FyImpose
        Else
            If Plages.Count < 1 Then
                LimiteFy = -1.0
            ElseIf Epaisseur <= Plages.Item(0).Ep Then
                LimiteFy = Plages.Item(0).Fy
            ElseIf Epaisseur > EpMax Then
                LimiteFy = Plages.Item(Plages.Count - 1).Fy
            ElseIf Plages.Count = 1 Then
                LimiteFy = Plages.Item(0).Fy
            Else
                Dim i As Integer = 0
                Dim Res As Boolean = Plages.Item(i).Ep >= Epaisseur
                While i < Plages.Count - 1 And Not Res
                    i += 1
                    Res = Plages.Item(i).Ep >= Epaisseur
                End While
                If Res Then
                    LimiteFy = Plages.Item(i - 1).Fy
                Else
                    Res = Epaisseur <= EpMax
                    If Res Then
                        LimiteFy = Plages.Item(Plages.Count - 1).Fy
                    Else
                        MsgBox("Error in loading Thickness : Cls_SteelNew.LimiteFy", MsgBoxStyle.Critical)
                    End If
                End If
            End If
        End If
        ' Every branch, including the imposed value and the -1 for no ranges, is multiplied by
        ' 1,000,000 here, so 275 comes back as 2.75e8 and -1 as -1e6.
        LimiteFy = LimiteFy * 1000000.0
    End Function
End Class
