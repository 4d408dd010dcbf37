' Loads the label texts of the ULS verification report into the shared str array, in two passes.
' GestionLangueULS first fills str with English defaults in a fixed order. It then resolves a
' language file from Langue through GetNoteLNGFromLangue, has cls_LinesOfFile read that file's
' "#NDCULS" content into the shared Bloc collection, and overwrites each slot of str by key. Each
' label's array position is its identity, so the order of the defaults and the index of each key
' assignment must stay aligned. Bloc is cleared once the lookups finish or fail, so it holds file
' content only while this method runs.
Imports ELNEVIK.Analys2D.PTP
Imports ELNEVIK.Modal2D.PTP
Imports ELNEVIK.LTBN.PTP
Imports System.Math

Partial Module Mod_NoteCalcul

#Region "GestionLangue"
    ''' <summary>
    ''' String in the language parameter
    ''' </summary>
    ''' <param name="Langue">string with the language parameter</param>
    Private Sub GestionLangueULS(ByVal Langue As String)
        ' Reads the language file; its only use here is to fill Bloc.
        Dim fichlng As cls_LinesOfFile
        Dim namefic As String
        ' Starts at -1 so the first increment yields index 0; every line below increments it and
        ' then resizes str to cpt, so after the last default cpt is 78 and str holds 79 entries.
        Dim cpt As Integer = -1

        ' A plain ReDim, without Preserve, discards whatever str held from an earlier call, so
        ' each call rebuilds the array from a single element.
        cpt += 1 : ReDim str(cpt) : str(cpt) = "Synthesis of verifications"
        ' ReDim Preserve keeps the existing entries while growing the array by one. The position
        ' of each line here fixes its index, e.g. this is index 1, which the lookup below replaces
        ' with the "RESISTANCESECTIONS" entry.
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Resistance of sections"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Section resistance to axial force"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Section resistance to shear force"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Section resistance to bending moment"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Section resistance to M-N interaction"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Section resistance to M-V interaction"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Section resistance to M-N-V interaction"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Position of the most critical section"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Associated internal forces"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Class of the section"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Limit of elascicity"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Satisfied"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Not satisfied"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Web resistance"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "No verification required"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Shear buckling"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "M-N-V interaction"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Verification required"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Resistance of elements"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Resistance to flexural buckling about the strong axis"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Resistance to flexural buckling about the weak axis"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Resistance to lateral torsional buckling"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Resistance to M-N interaction"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "because of"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "In-plane buckling length"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Out-of-plane buckling length"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Slenderness"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Reduced slenderness"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Limit reduced slenderness"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Buckling curve"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Imperfection factor"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Reduction factor"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Axial force"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Criterion"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Buckling resistance"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Segment"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "The LTB resistance is calculated by using the clause"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Lateral torsional buckling curve"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Effective bending moment due to the tension force"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Maximum bending moment"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Factor"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Correction factor"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Modified reduction factor"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "LTB resistance"
        ' Index 45; the key lookups below skip this index, so the method never replaces this text
        ' from the language file.
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "French National Annex"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "The f-factor is applied for LT buckling calculation (clause 6.3.2.3(2) - EN 1993-1-1)"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "The f-factor isn't applied for LT buckling calculation (clause 6.3.2.3(2) - EN 1993-1-1)"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Interaction factors are calculated by using"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Annex"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Elastic lateral-torsional buckling force"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Elastic flexural buckling force about the y-y axis"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Elastic flexural buckling force about the z-z axis"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Factors"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Equivalent uniform moment factor"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Reduced splenderness for lateral-torsional buckling"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "due to uniform bending moment"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "for calculating"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Elastic critical moment for lateral-torsional buckling"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Effective properties"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Reduction factors"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "The general method (6.3.4 - EN 1993-1-1) is used to check the resistance to lateral and lateral-torsional buckling"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "for the lateral buckling according to 6.3.1"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "for the lateral-torsional buckling according to 6.3.2"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Minimum load amplifier of the design loads without taking into account of lateral or lateral-torsional buckling"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Minimum load amplifier of the design loads, taking into account of lateral or lateral-torsional buckling"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Overall resistance to out-of-plane buckling"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "The general method is not used for this element"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Shear force"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Bending moment"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Instable structure"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Instable"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Bending moment - Tension force interaction"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "ULS comb."
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "No element is selected."
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Limitation of interstorey drift"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Column"
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Storey height"
        ' Last default, index 78, later replaced by the "DRIFT" entry; a new label needs both a
        ' line here and a key assignment at the same new index below.
        cpt += 1 : ReDim Preserve str(cpt) : str(cpt) = "Design interstorey drift"

        ' The resolved file name is kept because the error message below reports it.
        namefic = GetNoteLNGFromLangue(Langue)

        ' The constructor and CreationBloc run outside the Try block, so an exception while
        ' opening or reading the file is not handled by the Catch below and propagates to the
        ' caller, with Bloc left uncleared.
        fichlng = New cls_LinesOfFile(namefic, "#NDCULS")
        ' Fills the shared Bloc with entries keyed by names such as "SYNTHESIS", which the
        ' assignments below read.
        fichlng.CreationBloc(Bloc)
        ' Lookups run in index order; if one throws, the slots assigned before it already hold the
        ' file's text and all later slots keep their English defaults, so a call can end with a
        ' mixed set.
        Try
            ' Each key replaces the default at the same index, e.g. "GAMMAN" at index 2 replaces
            ' "Section resistance to axial force", and "GAMMAV" at index 3 replaces "Section
            ' resistance to shear force".
            str(0) = Bloc("SYNTHESIS")
            str(1) = Bloc("RESISTANCESECTIONS")
            str(2) = Bloc("GAMMAN")
            str(3) = Bloc("GAMMAV")
            str(4) = Bloc("GAMMAM")
            str(5) = Bloc("GAMMAMN")
            str(6) = Bloc("GAMMAMV")
            str(7) = Bloc("GAMMAMNV")
            str(8) = Bloc("CRITICALSECTION")
            str(9) = Bloc("INTERNALFORCES")
            str(10) = Bloc("CLASS")
            str(11) = Bloc("ELASTICITY")
            str(12) = Bloc("SATISFIED")
            str(13) = Bloc("NOTSATISFIED")
            str(14) = Bloc("WEBRESISTANCE")
            str(15) = Bloc("NOVERIFICATION")
            str(16) = Bloc("GAMMAVB")
            str(17) = Bloc("GAMMAMNVB")
            str(18) = Bloc("VERIFICATION")
            str(19) = Bloc("RESISTANCEELEMENTS")
            str(20) = Bloc("GAMMABY")
            str(21) = Bloc("GAMMABZ")
            str(22) = Bloc("GAMMALT")
            str(23) = Bloc("GAMMABMN")
            str(24) = Bloc("BECAUSEOF")
            str(25) = Bloc("LCRY")
            str(26) = Bloc("LCRZ")
            str(27) = Bloc("LAMBDA")
            str(28) = Bloc("LAMBDAR")
            str(29) = Bloc("LAMBDAR0")
            str(30) = Bloc("BUCKLINGCURVE")
            str(31) = Bloc("IMPERFECTIONFACTOR")
            str(32) = Bloc("REDUCTIONFACTOR")
            str(33) = Bloc("AXIALFORCE")
            str(34) = Bloc("CRITERION")
            str(35) = Bloc("BUCKLINGRESISTANCE")
            str(36) = Bloc("SEGMENT")
            str(37) = Bloc("CLAUSE")
            str(38) = Bloc("LTBCURVE")
            str(39) = Bloc("EFFMOMENT")
            str(40) = Bloc("MOMENTMAX")
            str(41) = Bloc("FACTOR")
            str(42) = Bloc("CORRECTIONFACTOR")
            str(43) = Bloc("MODIFIEDKHILT")
            str(44) = Bloc("LTBRESISTANCE")
            ' Index 45 is not looked up, so after a successful load it still holds its English
            ' default "French National Annex" while its neighbours carry the file's text.
            str(46) = Bloc("FACTORF")
            str(47) = Bloc("NOFACTORF")
            str(48) = Bloc("FACTORKIJ")
            str(49) = Bloc("ANNEX")
            str(50) = Bloc("NCRTF")
            str(51) = Bloc("NCRY")
            str(52) = Bloc("NCRZ")
            str(53) = Bloc("FACTORS")
            str(54) = Bloc("CMI0")
            str(55) = Bloc("LAMBDALT")
            str(56) = Bloc("UNIFORMMOMENT")
            str(57) = Bloc("FORCALCULATING")
            str(58) = Bloc("MCR")
            str(59) = Bloc("EFFECTIVEPROPERTIES")
            str(60) = Bloc("REDUCTIONFACTORS")
            str(61) = Bloc("GENERALMETHOD")
            str(62) = Bloc("LATERALBUCKLING")
            str(63) = Bloc("LTBUCKLING")
            str(64) = Bloc("ALPHAULTK")
            str(65) = Bloc("ALPHACROP")
            str(66) = Bloc("GAMMAOP")
            str(67) = Bloc("NOTGENERALMETHOD")
            str(68) = Bloc("SHEARFORCE")
            str(69) = Bloc("BENDINGMOMENT")
            str(70) = Bloc("INSTABLESTRUCTURE")
            str(71) = Bloc("INSTABLE")
            str(72) = Bloc("TENSION")
            str(73) = Bloc("ULSCOMB")
            str(74) = Bloc("NOELEMENT")
            str(75) = Bloc("LIMITATION")
            str(76) = Bloc("COLUMN")
            str(77) = Bloc("STOREYHEIGHT")
            ' Final lookup; index 78 is the highest index that str holds after the defaults pass,
            ' so a key assigned to str(79) here would throw unless a default is added above first.
            str(78) = Bloc("DRIFT")

        Catch ex As Exception
            ' The message names only the file, not the failing key. Execution then continues
            ' through Finally and the method returns normally, so callers receive no signal that
            ' str is only partly replaced.
            MsgBox("Error in reading the language file " & namefic, MsgBoxStyle.Critical)
        Finally
            'libérer la mémoire occupée par les chaînes
            Bloc.Clear()
        End Try

    End Sub
#End Region

End Module
