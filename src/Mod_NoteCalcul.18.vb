' Writes the internal-forces section of the calculation note for one frame. Section labels are
' first filled with English defaults in the module-level str array. They are then replaced by the
' entries of the #NDCINTERNALFORCES block of the language file chosen for Langue, read through the
' shared Bloc collection. If the detail settings select the section, it writes a title and a
' notation legend, then calls the load-case, ULS and SLS editions in that order.
Option Strict Off
Option Explicit On
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Math
Imports PortalPlus.Enumerations

Partial Module Mod_NoteCalcul

#Region "Déclaration des variables"

    'note de calcul
#End Region

    ''' <summary>
    ''' EDITION DES EFFORTS
    ''' </summary>
    ''' <param name="iPortique"></param>
    ''' <param name="Langue"></param>
    ''' <remarks></remarks>
    Private Sub EditeEfforts(iPortique As Integer, Langue As String)

        Dim lignesFichier As cls_LinesOfFile
        Dim fichierLangue As String
        Dim iRes As Integer
        ' iRes starts at -1 so the first increment gives index 0. The 18 defaults end up at
        ' indices 0 to 17, matching the keys read below.
        iRes = -1
        iRes = iRes + 1
        ReDim str(iRes)
        str(iRes) = "Internal forces"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "Load case"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "Elementary load cases"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "ULS combinations"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "SLS combinations"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "under"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "Comb."
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "ULS"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "SLS"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "Node"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "Element"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "Notations"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "bar length"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "element length"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "max. value"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "relative position to the left end of the bar"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "with global imperfections"
        iRes = iRes + 1
        ReDim Preserve str(iRes)
        str(iRes) = "without global imperfections"
        fichierLangue = GetNoteLNGFromLangue(Langue)
        ' Only the lines under the #NDCINTERNALFORCES header are loaded into Bloc.
        lignesFichier = New cls_LinesOfFile(fichierLangue, "#NDCINTERNALFORCES")
        lignesFichier.CreationBloc(Bloc)
        ' The keys are read in index order. If one is missing, the entries before it are already
        ' translated and the ones after it keep their English defaults.
        Try
            str(0) = Bloc.Item("FORCES")
            str(1) = Bloc.Item("LOADCASE")
            str(2) = Bloc.Item("ELEMENTARY")
            str(3) = Bloc.Item("ULSCOMB")
            str(4) = Bloc.Item("SLSCOMB")
            str(5) = Bloc.Item("UNDER")
            str(6) = Bloc.Item("COMB")
            str(7) = Bloc.Item("ULS")
            str(8) = Bloc.Item("SLS")
            str(9) = Bloc.Item("NODE")
            str(10) = Bloc.Item("ELEMENT")
            str(11) = Bloc.Item("NOTATIONS")
            str(12) = Bloc.Item("LB")
            str(13) = Bloc.Item("LE")
            str(14) = Bloc.Item("MAXI")
            str(15) = Bloc.Item("XLB")
            str(16) = Bloc.Item("WITH")
            str(17) = Bloc.Item("WITHOUT")
        Catch ex As Exception
            ' The message only warns the user. Writing of the section still goes on with whatever
            ' labels were filled.
            MsgBox("Error in reading the language file " & fichierLangue, MsgBoxStyle.Critical)
        Finally
            ' Bloc is shared with other sections, so it is emptied even when a key fails, leaving
            ' no stale entries for the next block.
            Bloc.Clear()
        End Try

        ' AndAlso binds tighter than OrElse. The section is written at the detailed level, or at
        ' the personalised level when the load-case flag is set, or when the ULS or SLS flag is
        ' set and the frame has at least one combination of that kind.
        If ((InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee) OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso MyBatiment.Portiques(iPortique).NoteCalculPerso.lInternalForces_ULS = True)) AndAlso MyBatiment.Portiques(iPortique).nbCombinaisonsELU() > 0 _
            OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee) OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso MyBatiment.Portiques(iPortique).NoteCalculPerso.lInternalForces_LoadCases = True) _
            OrElse ((InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee) OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso MyBatiment.Portiques(iPortique).NoteCalculPerso.lInternalForces_SLS = True)) AndAlso MyBatiment.Portiques(iPortique).nbCombinaisonsELS() > 0 Then

            ' lSautePage is shared by the sections of the note. A page break is inserted only if
            ' an earlier section has already written something.
            If lSautePage = True Then SautePageNdC()

            ' Setting lSautePage here makes the next section start on a new page.
            lSautePage = True
            AddTitreNdC(2, str(0))
            SauteLigneNdC()
            AddTitreNdC(3, str(11))
            AddLigneNDC("\TW3\IL\i : \T50" & str(12)) 'bar length
            AddLigneNDC("\TW3\Ix/L\i : \T50" & str(15)) 'relative position to the left end of the bar
            AddLigneNDC("\TW3* : \T50" & str(14)) 'max. value
            SauteLigneNdC()

            ' The three editions receive the same frame index and language, so each one reads its
            ' own labels.
            EditeEfforts_LoadCase(iPortique, Langue)
            EditeEfforts_ULS(iPortique, Langue)
            EditeEfforts_SLS(iPortique, Langue)
        End If

    End Sub

End Module
