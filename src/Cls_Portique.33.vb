' Builds a plain-text command file that describes the current frame's finite-element model and
' asks for one analysis, then writes it to disk. ExportPortique reads the FE model (ModeleEF), the
' member lists (Poteaux, Poutres, PoutresPlancher, PoteauxFaitage), their connection data and the
' first-order loads (ChargesEF_1erOrdre). It writes them as blocks in a fixed order: header and
' units, nodes, imperfection, bar incidences, sections, supports, releases, active load cases, one
' combination, analysis options and requested outputs. InitialiseNoteCalculPerso is separate and
' only resets the NoteCalculPerso report options to a default set.
Imports Cticm_Analys2D_PTP
Imports Cticm_Modal2D_NET
Partial Public Class Cls_Portique

#Region "Class members"

#End Region

#Region "Subs"
    ''' <summary>
    ''' Each block starts with its keyword on the first entry, and later entries are indented
    ''' continuation lines. The flag lNewBloc tracks whether the keyword has been written yet.
    ''' TypeResults and IndexCase choose the single combination that is written. lSecondOrder adds
    ''' the second-order directive, and TypeImperfection chooses the sway angle line.
    ''' </summary>
    Public Sub ExportPortique(ByVal TypeResults As Enu_TypeResultats, ByVal IndexCase As Integer, ByVal lSecondOrder As Boolean, ByVal TypeImperfection As Enu_TypeImperfections, ByVal MylAcrotere As Boolean, ByVal FileName As String)
        Dim Lines As New List(Of String)
        Dim lNewBloc As Boolean = True
        Dim nbCC As Integer
        Dim BufferMemoCharges As String
        Dim MyRefElementPoutre As Cls_Element = Nothing
        Dim I, iCas, iFreedom, iBar As Integer
        ' This is the last column index, not the column count. Loops over spans therefore run from
        ' 0 to NbPoteau - 1, giving one span fewer than there are columns; for example, 3 columns
        ' give spans 0 and 1.
        Dim NbPoteau As Integer = Poteaux.Count - 1

        Lines.Add("TITRE Fichier créé par Portal+ " & Mod_Outils.GetVersion())
        Lines.Add(String.Empty)
        Lines.Add("UNITE KN M RAD")
        '
        'Noeuds
        '
        Lines.Add(String.Empty)
        ' FE nodes are numbered from 1. Each node writes its id followed by its X and Y
        ' coordinates, formatted by RealPEP.
        For iFreedom = 1 To ModeleEF.nbNodes
            If iFreedom = 1 Then
                Lines.Add("COORDONNEES  " & iFreedom & " " & Mod_Outils.RealPEP(ModeleEF.NOEUDS.X(iFreedom)) & " " & Mod_Outils.RealPEP(ModeleEF.NOEUDS.Y(iFreedom)))
            Else
                Lines.Add("             " & iFreedom & " " & Mod_Outils.RealPEP(ModeleEF.NOEUDS.X(iFreedom)) & " " & Mod_Outils.RealPEP(ModeleEF.NOEUDS.Y(iFreedom)))
            End If
        Next iFreedom
        '
        'Imperfections
        '
        Lines.Add(String.Empty)
        ' Only PlusPhi and MoinsPhi write a line. Any other imperfection type writes nothing, so
        ' the model has no sway angle. The angle from PhiEC3 applies to every node from 1 to
        ' nbNodes, with its sign set by the case.
        Select Case TypeImperfection
            Case Enu_TypeImperfections.PlusPhi
                Lines.Add("PHI 1 a " & ModeleEF.nbNodes & " ANGLE=" & Mod_Outils.RealPEP(PhiEC3()) & " Y=0.0")
            Case Enu_TypeImperfections.MoinsPhi
                Lines.Add("PHI 1 a " & ModeleEF.nbNodes & " ANGLE=" & Mod_Outils.RealPEP(-PhiEC3()) & " Y=0.0")
        End Select

        '
        'Incidence barres
        '
        Lines.Add(String.Empty)
        For iBar = 1 To ModeleEF.nbElem
            If iBar = 1 Then
                ' JEXB(1, bar) and JEXB(2, bar) are the start and end nodes. They are written as
                ' "bar/start end".
                Lines.Add("INCIDENCE " & iBar & "/" & ModeleEF.BARRES.JEXB(1, iBar) & " " & ModeleEF.BARRES.JEXB(2, iBar))
            Else
                Lines.Add("          " & iBar & "/" & ModeleEF.BARRES.JEXB(1, iBar) & " " & ModeleEF.BARRES.JEXB(2, iBar))
            End If
        Next iBar

        'Sections
        Lines.Add(String.Empty)
        ' The units switch to centimetres for this block only and go back to metres before the
        ' supports. The model's area is multiplied by 10^4 (m² to cm²) and its inertia by 10^8 (m⁴
        ' to cm⁴); for example, 0.0012 m² becomes 12 cm².
        Lines.Add("UNITE CM")
        Lines.Add(String.Empty)
        For iBar = 1 To ModeleEF.nbElem
            If iBar = 1 Then
                Lines.Add("CARACTERISTIQUES " & iBar & " As=" & Mod_Outils.RealPEP(ModeleEF.BARRES.SECT(iBar) * 10000) & " Is=" & Mod_Outils.RealPEP(ModeleEF.BARRES.XIN(iBar) * 100000000))
            Else
                Lines.Add("                 " & iBar & " As=" & Mod_Outils.RealPEP(ModeleEF.BARRES.SECT(iBar) * 10000) & " Is=" & Mod_Outils.RealPEP(ModeleEF.BARRES.XIN(iBar) * 100000000))
            End If
        Next iBar

        '
        'Appuis
        '
        Lines.Add(String.Empty)
        Lines.Add("UNITE M")
        Lines.Add(String.Empty)
        ' Each column foot is written at the column's first key node. A fixed base restrains X, Y
        ' and Z; a spring base restrains X and Y and gives Z the stiffness from
        ' RigiditeAssemblage; a pinned base restrains X and Y only. Any other connection type
        ' writes no line.
        For I = 0 To NbPoteau
            If I = 0 Then
                Select Case AssPiedsPoteaux(I).Type
                    Case enu_TypeAssemblage.Encastre
                        Lines.Add("APPUIS " & Poteaux(I).NoeudsClef(0) & " X Y Z")
                    Case enu_TypeAssemblage.Ressort
                        Lines.Add("APPUIS " & Poteaux(I).NoeudsClef(0) & " X Y Z=" & Mod_Outils.RigiditeAssemblage(AssPiedsPoteaux(I)))
                    Case enu_TypeAssemblage.Articule
                        Lines.Add("APPUIS " & Poteaux(I).NoeudsClef(0) & " X Y")
                End Select
            Else
                Select Case AssPiedsPoteaux(I).Type
                    Case enu_TypeAssemblage.Encastre
                        Lines.Add("       " & Poteaux(I).NoeudsClef(0) & " X Y Z")
                    Case enu_TypeAssemblage.Ressort
                        Lines.Add("       " & Poteaux(I).NoeudsClef(0) & " X Y Z=" & Mod_Outils.RigiditeAssemblage(AssPiedsPoteaux(I)))
                    Case enu_TypeAssemblage.Articule
                        Lines.Add("       " & Poteaux(I).NoeudsClef(0) & " X Y")
                End Select
            End If
        Next I
        ' These lines continue the APPUIS block with no keyword of their own. Each span whose
        ' middle element is a ridge column gets a pinned support at that column's first key node.
        For I = 0 To NbPoteau - 1
            If ElementEnTravee(I) = enu_ElementEnTravee.PoteauFaitage Then
                Lines.Add("       " & PoteauxFaitage(I).NoeudsClef(0) & " X Y")
            End If
        Next I

        '
        'Liaisons poteau / poutre
        '
        Lines.Add(String.Empty)
        ' One LIAISONS block collects the column-beam releases here and the floor-beam and
        ' ridge-column releases below. The flag is not reset between the two loops, so the keyword
        ' appears at most once.
        lNewBloc = True ' Lecture d'un nouveau bloc "liaison"
        For I = 0 To NbPoteau - 1
            Select Case AssPoutrePoteau(2 * I).Type
                Case enu_TypeAssemblage.Articule
                    If lNewBloc Then
                        Lines.Add("LIAISONS " & Poutres(2 * I).ElementsEF(0) & " AOR")
                        lNewBloc = False
                    Else
                        Lines.Add("         " & Poutres(2 * I).ElementsEF(0) & " AOR")
                    End If
                Case enu_TypeAssemblage.Ressort
                    If lNewBloc Then
                        ' The spring stiffness is passed through GetStringWithUnit and then parsed
                        ' back with CDbl. The written number is therefore the value expressed in
                        ' that function's display unit, not the raw stored value.
                        Lines.Add("LIAISONS " & Poutres(2 * I).ElementsEF(0) & " ROR=" & Mod_Outils.RealPEP(CDbl(Mod_Outils.GetStringWithUnit(AssPoutrePoteau(2 * I).Rigidite, enu_TypeVariable.RigiditeRessort, False))))
                        lNewBloc = False
                    Else
                        Lines.Add("         " & Poutres(2 * I).ElementsEF(0) & " ROR=" & Mod_Outils.RealPEP(CDbl(Mod_Outils.GetStringWithUnit(AssPoutrePoteau(2 * I).Rigidite, enu_TypeVariable.RigiditeRessort, False))))
                    End If
            End Select
            Select Case AssPoutrePoteau(2 * I + 1).Type
                Case enu_TypeAssemblage.Articule
                    If lNewBloc Then
                        Lines.Add("LIAISONS " & Poutres(2 * I + 1).ElementsEF(Poutres(2 * I + 1).ElementsEF.Count - 1) & " AEX")
                        lNewBloc = False
                    Else
                        Lines.Add("         " & Poutres(2 * I + 1).ElementsEF(Poutres(2 * I + 1).ElementsEF.Count - 1) & " AEX")
                    End If
                Case enu_TypeAssemblage.Ressort
                    If lNewBloc Then
                        Lines.Add("LIAISONS " & Poutres(2 * I + 1).ElementsEF(Poutres(2 * I + 1).ElementsEF.Count - 1) & " REX=" & Mod_Outils.RealPEP(CDbl(Mod_Outils.GetStringWithUnit(AssPoutrePoteau(2 * I + 1).Rigidite, enu_TypeVariable.RigiditeRessort, False))))
                        lNewBloc = False
                    Else
                        Lines.Add("         " & Poutres(2 * I + 1).ElementsEF(Poutres(2 * I + 1).ElementsEF.Count - 1) & " REX=" & Mod_Outils.RealPEP(CDbl(Mod_Outils.GetStringWithUnit(AssPoutrePoteau(2 * I + 1).Rigidite, enu_TypeVariable.RigiditeRessort, False))))
                    End If
            End Select
        Next I
        '
        'Liaisons poutres plancher
        '
        ' Cas des deux structures
        For I = 0 To NbPoteau - 1
            ' A span's middle element is either a floor beam or a ridge column. A floor beam is
            ' released at both ends, with the release placed on its first element. A ridge column
            ' is pinned at the end of its last element. Any other value writes nothing.
            If ElementEnTravee(I) = enu_ElementEnTravee.PoutrePlancher Then
                If lNewBloc Then
                    Lines.Add("LIAISONS " & PoutresPlancher(I).ElementsEF(0) & " BIArtic")
                    lNewBloc = False
                Else
                    Lines.Add("         " & PoutresPlancher(I).ElementsEF(0) & " BIArtic")
                End If
            Else

                If ElementEnTravee(I) = enu_ElementEnTravee.PoteauFaitage Then
                    If lNewBloc Then
                        Lines.Add("LIAISONS " & PoteauxFaitage(I).ElementsEF(PoteauxFaitage(I).ElementsEF.Count - 1) & " AEX")
                        lNewBloc = False
                    Else
                        Lines.Add("         " & PoteauxFaitage(I).ElementsEF(PoteauxFaitage(I).ElementsEF.Count - 1) & " AEX")
                    End If
                End If
            End If
        Next I

        'Cas de charges élémentaire
        '
        Lines.Add(String.Empty)
        ' nbCC counts only active load cases. The load arrays are indexed by this 1-based active
        ' rank, not by I. For example, if case 0 is inactive and case 1 is active, case 1 reads
        ' its loads at index 1.
        nbCC = 0
        For I = 0 To CasCharges.Count - 1

            If CasCharges(I).lActive Then

                nbCC += 1
                Lines.Add("CAS ELEMENTAIRE " & CasCharges(I).Notation)

                ' Charges nodales
                lNewBloc = True
                For iFreedom = 1 To ModeleEF.nbNodes
                    ' A node is written only when FX² + FY² + FZ² is above the ZERO constant, so
                    ' unloaded nodes are skipped. Values are divided by 1000 to match the KN unit
                    ' declared at the top; for example, 5000 becomes 5.
                    If ChargesEF_1erOrdre.CH_NOEUDS.FN(nbCC, 1, iFreedom) ^ 2 + ChargesEF_1erOrdre.CH_NOEUDS.FN(nbCC, 2, iFreedom) ^ 2 + ChargesEF_1erOrdre.CH_NOEUDS.FN(nbCC, 3, iFreedom) ^ 2 > Mod_Declarations.Constants.ZERO Then
                        If lNewBloc Then
                            Lines.Add("CHARGES/NOEUDS " & iFreedom & " FX=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_NOEUDS.FN(nbCC, 1, iFreedom) / 1000.0#) & " FY=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_NOEUDS.FN(nbCC, 2, iFreedom) / 1000.0#) & " MZ=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_NOEUDS.FN(nbCC, 3, iFreedom) / 1000.0#))
                            lNewBloc = False
                        Else
                            Lines.Add(iFreedom & " FX=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_NOEUDS.FN(nbCC, 1, iFreedom) / 1000.0#) & " FY=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_NOEUDS.FN(nbCC, 2, iFreedom) / 1000.0#) & " MZ=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_NOEUDS.FN(nbCC, 3, iFreedom) / 1000.0#))
                        End If
                    End If
                Next iFreedom
                ' The blank line that closes the block is added only if at least one nodal load
                ' was written. An empty block leaves no trace.
                If Not lNewBloc Then
                    Lines.Add(String.Empty)
                End If

                ' Charges barres
                lNewBloc = True
                For iBar = 1 To ModeleEF.nbElem
                    ' Charges localisées
                    For iCas = 1 To ChargesEF_1erOrdre.CH_BARRES.NCC(nbCC, iBar)
                        If ChargesEF_1erOrdre.CH_BARRES.FCX(nbCC, iCas, iBar) ^ 2 + ChargesEF_1erOrdre.CH_BARRES.FCY(nbCC, iCas, iBar) ^ 2 + ChargesEF_1erOrdre.CH_BARRES.FCZ(nbCC, iCas, iBar) ^ 2 > Mod_Declarations.Constants.ZERO Then
                            If lNewBloc Then
                                Lines.Add("CHA/BAR " & iBar & " CON LOC FX=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FCX(nbCC, iCas, iBar) / 1000.0#) & " FY=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FCY(nbCC, iCas, iBar) / 1000.0#) & " MZ=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FCZ(nbCC, iCas, iBar) / 1000.0#) & " XF=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.XFC(nbCC, iCas, iBar)))
                                lNewBloc = False
                            Else
                                Lines.Add(iBar & " CON LOC FX=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FCX(nbCC, iCas, iBar) / 1000.0#) & " FY=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FCY(nbCC, iCas, iBar) / 1000.0#) & " MZ=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FCZ(nbCC, iCas, iBar) / 1000.0#) & " XF=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.XFC(nbCC, iCas, iBar)))
                            End If
                        End If
                    Next
                    ' Charges trapezoidales
                    For iCas = 1 To ChargesEF_1erOrdre.CH_BARRES.NCR(nbCC, iBar)
                        ' NCR gives how many trapezoidal loads the bar has. A load is skipped only
                        ' if both its X and Y end values are all near zero. Start values (suffix
                        ' O) and end values (suffix E) are written with their positions XFR1 and
                        ' XFR2, which are left unscaled.
                        If ChargesEF_1erOrdre.CH_BARRES.FRX1(nbCC, iCas, iBar) ^ 2 + ChargesEF_1erOrdre.CH_BARRES.FRX2(nbCC, iCas, iBar) ^ 2 + ChargesEF_1erOrdre.CH_BARRES.FRY1(nbCC, iCas, iBar) ^ 2 + ChargesEF_1erOrdre.CH_BARRES.FRY2(nbCC, iCas, iBar) ^ 2 > Mod_Declarations.Constants.ZERO Then
                            If lNewBloc Then
                                Lines.Add("CHA/BAR " & iBar & " TRA LOC FXO=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FRX1(nbCC, iCas, iBar) / 1000.0#) & " FYO=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FRY1(nbCC, iCas, iBar) / 1000.0#) & " XFO=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.XFR1(nbCC, iCas, iBar)) & " FXE=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FRX2(nbCC, iCas, iBar) / 1000.0#) & " FYE=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FRY2(nbCC, iCas, iBar) / 1000.0#) & " XFE=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.XFR2(nbCC, iCas, iBar)))
                                lNewBloc = False
                            Else
                                Lines.Add(iBar & " TRA LOC FXO=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FRX1(nbCC, iCas, iBar) / 1000.0#) & " FYO=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FRY1(nbCC, iCas, iBar) / 1000.0#) & " XFO=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.XFR1(nbCC, iCas, iBar)) & " FXE=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FRX2(nbCC, iCas, iBar) / 1000.0#) & " FYE=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.FRY2(nbCC, iCas, iBar) / 1000.0#) & " XFE=" & Mod_Outils.RealPEP(ChargesEF_1erOrdre.CH_BARRES.XFR2(nbCC, iCas, iBar)))
                            End If
                        End If
                    Next
                Next iBar
                ' Concentrated and trapezoidal loads on all bars share one CHA/BAR block per load
                ' case, closed by a single blank line.
                If Not lNewBloc Then
                    Lines.Add(String.Empty)
                End If
            End If
        Next I

        'Combinaisons et déclaration du type d'analyse
        Select Case TypeResults
            Case Enu_TypeResultats.CasElementaire
                ' For an elementary result, IndexCase indexes CasCharges directly, and that case
                ' is combined with a factor of 1.00.
                Lines.Add("COMBINAISON 1.00 " & CasCharges(IndexCase).Notation)
            Case Enu_TypeResultats.ELU
                BufferMemoCharges = "COMBINAISON"
                lNewBloc = True
                For I = 0 To CombinaisonsELU(IndexCase).Coefficients.GetUpperBound(0)
                    If CombinaisonsELU(IndexCase).Coefficients(I) > 0.0# Then
                        If lNewBloc Then
                            BufferMemoCharges &= (" " & Mod_Outils.RealPEP(Math.Abs(Mod_Outils.CoefCombination(CombinaisonsELU(IndexCase), CasCharges, I, False))) & " " & CasCharges(I).Notation)
                            lNewBloc = False
                        Else
                            BufferMemoCharges &= (" + " & Mod_Outils.RealPEP(Math.Abs(Mod_Outils.CoefCombination(CombinaisonsELU(IndexCase), CasCharges, I, False))) & " " & CasCharges(I).Notation)
                        End If
                    End If
                Next I
                Lines.Add(BufferMemoCharges)
            Case Enu_TypeResultats.ELS
                BufferMemoCharges = "COMBINAISON"
                lNewBloc = True
                For I = 0 To CombinaisonsELS(IndexCase).Coefficients.GetUpperBound(0)
                    ' Unlike the ELU branch, the factor written here is CoefCombination multiplied
                    ' by the stored coefficient, with no absolute value taken. The same
                    ' positive-coefficient filter and " + " joining apply.
                    If CombinaisonsELS(IndexCase).Coefficients(I) > 0.0# Then
                        If lNewBloc Then
                            BufferMemoCharges &= (" " & Mod_Outils.RealPEP(Mod_Outils.CoefCombination(CombinaisonsELS(IndexCase), CasCharges, I, False) * CombinaisonsELS(IndexCase).Coefficients(I)) & " " & CasCharges(I).Notation)
                            lNewBloc = False
                        Else
                            BufferMemoCharges &= (" + " & Mod_Outils.RealPEP(Mod_Outils.CoefCombination(CombinaisonsELS(IndexCase), CasCharges, I, False) * CombinaisonsELS(IndexCase).Coefficients(I)) & " " & CasCharges(I).Notation)
                        End If
                    End If
                Next I
                Lines.Add(BufferMemoCharges)
        End Select

        'Déclaration des types d'analyse
        Lines.Add(String.Empty)
        ' The analysis is always elastic. Second order is added only on request. The increment and
        ' stop factor are fixed values that do not depend on any argument.
        Lines.Add("ANALYSE ELASTIQUE")
        If lSecondOrder Then Lines.Add("SECOND ORDRE")
        Lines.Add("EVOLUTION INCREMENT=0.02")
        Lines.Add("ARRET FACTEUR=1.0")

        'Editions
        Lines.Add(String.Empty)
        ' The requested outputs are efforts, displacements, reactions and equilibrium, followed by
        ' a deformed-shape drawing. FIN ends the command stream.
        Lines.Add("SORTIES EFFORTS, DEPLACEMENTS, REACTIONS, EQUILIBRE")
        Lines.Add(String.Empty)
        Lines.Add("DESSIN DEFORMEE")
        Lines.Add(String.Empty)
        Lines.Add("FIN")
        Lines.Add(String.Empty)

        'Ecriture du fichier
        Mod_AccesFichiers.EcrireFile(FileName, Lines)

    End Sub

    ''' <summary>
    ''' Turns on every building, parameter, portal-frame and verification section of the report. For
    ''' the results, only maximum values are kept, all load-case detail is off, reactions and
    ''' internal forces are kept for ULS only, and displacements for SLS only.
    ''' </summary>
    Public Sub InitialiseNoteCalculPerso()
        With NoteCalculPerso
            .lBuilding = True
            .lParameters = True
            .lPortalFrame = True
            .lPortalFrame_Sections = True
            .lPortalFrame_Haunches = True
            .lPortalFrame_Restraints = True
            .lPortalFrame_Loads = True
            .lPortalFrame_LoadCases = True
            .lPortalFrame_Supports = True
            .lPortalFrame_FEModel = True
            .lPortalFrame_ULS = True
            .lPortalFrame_SLS = True
            .lAnalysisResults = True
            .lOnlyMaxValues = True
            .lReactions = True
            .lReactions_LoadCases = False
            .lReactions_ULS = True
            .lReactions_SLS = False
            .lDisplacements = True
            .lDisplacements_LoadCases = False
            .lDisplacements_ULS = False
            .lDisplacements_SLS = True
            .lInternalForces = True
            .lInternalForces_LoadCases = False
            .lInternalForces_ULS = True
            .lInternalForces_SLS = False
            .lVerificationResults = True
            .lVerification_ULS = True
            .lVerification_SLS = True
        End With
    End Sub

#End Region

End Class
