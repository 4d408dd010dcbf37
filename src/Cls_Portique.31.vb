' Reads one portal frame's calculation-note settings from a saved file and applies them to
' NoteCalculPerso, to the display flags of the load cases and of the ULS and SLS combinations, and
' to the selection flags of ElementsSelectionnes. A block of key/value text is loaded into a
' dictionary. Each entry is then validated in a fixed order and copied only while lDataIsValid
' stays true, so the first rejected entry stops every later assignment. Any exception inside the
' Try, including a missing required key, leaves lDataIsValid false, and the dictionary is emptied
' on every exit path. CasCharges, CombinaisonsELU, CombinaisonsELS and ElementsSelectionnes must
' already be filled before the call, because list entries are checked against their sizes.
Imports System.Runtime.InteropServices.Marshal
Imports CtiCm_Modal2D_NET
Imports CtiCm_Analys2D_PTP
Imports CtiCm_LTBN_PTP
Imports System.Math
Partial Public Class Cls_Portique
    ''' <summary>
    ''' Because lDataIsValid is ByRef and combined with AndAlso, a caller that passes False gets no
    ''' changes at all. On return it is True only if every required entry was accepted.
    ''' </summary>
    Public Sub OpenPortique_NoteCalculPerso(ByVal FileName As String, ByRef lDataIsValid As Boolean, ByVal iPortique As Integer)
        Dim dbc As New Dictionary(Of String, String)
        ' The block header uses iPortique + 1, so iPortique is zero-based: iPortique 0 reads the
        ' block headed "#PORTALFRAME 1 SHEET".
        Dim bloc As New cls_LinesOfFile(FileName, "#PORTALFRAME " & CStr(iPortique + 1) & " SHEET")
        ' CreationBloc fills dbc before the Try, so an exception raised while loading the block
        ' reaches the caller instead of becoming lDataIsValid = False.
        bloc.CreationBloc(dbc)
        Try
            Dim var As String
            Dim k, k1, k2, k3, k4, k5, t, t1, t2 As Integer
            Dim Pos As Integer
            Dim lValue As Short
            Dim Elements() As String
            Dim NU As Integer

            var = String.Empty

            ' Each flag follows the same pattern. The key must be present, because Dictionary.Item
            ' throws otherwise and the Catch turns that into failure. ValideSaisieTextBox must
            ' return 0. The flag then takes the Boolean result of comparing the parsed value with
            ' 1, so a value of 1 gives True and any other accepted value gives False.
            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("BUILDING"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lBuilding = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PARAMETERS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lParameters = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PORTALFRAME"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lPortalFrame = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PSECTIONS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lPortalFrame_Sections = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PHAUNCHES"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lPortalFrame_Haunches = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PSUPPORTS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lPortalFrame_Supports = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PRESTRAINTS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lPortalFrame_Restraints = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PLOADS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lPortalFrame_Loads = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PLCASES"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lPortalFrame_LoadCases = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PULS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lPortalFrame_ULS = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PSLS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lPortalFrame_SLS = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("PFEMODEL"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lPortalFrame_FEModel = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("ANALYSIS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lAnalysisResults = lValue = 1

            ' MODAL and CRITICAL are optional, and a missing key defaults the flag to True. A
            ' present value that fails validation also falls into the Else branch, which sets True
            ' and does not clear lDataIsValid.
            If lDataIsValid Then
                If dbc.ContainsKey("MODAL") AndAlso ValideSaisieTextBox(dbc.Item("MODAL"), True, True, 0, True, True, 1, 1, True, lValue) = 0 Then
                    NoteCalculPerso.lModalAnalysis = lValue = 1
                Else
                    NoteCalculPerso.lModalAnalysis = True
                End If
            End If

            If lDataIsValid Then
                If dbc.ContainsKey("CRITICAL") AndAlso ValideSaisieTextBox(dbc.Item("CRITICAL"), True, True, 0, True, True, 1, 1, True, lValue) = 0 Then
                    NoteCalculPerso.lCriticalFactors = lValue = 1
                Else
                    NoteCalculPerso.lCriticalFactors = True
                End If
            End If

            ' From REACTIONS on, the entries are required again and go back to the chained AndAlso
            ' pattern.
            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("REACTIONS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lReactions = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("RLOADCASES"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lReactions_LoadCases = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("RULS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lReactions_ULS = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("RSLS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lReactions_SLS = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("RONLY"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lOnlyMaxValues = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("DISP"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lDisplacements = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("DLOADCASES"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lDisplacements_LoadCases = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("DULS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lDisplacements_ULS = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("DSLS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lDisplacements_SLS = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("FORCES"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lInternalForces = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("FLOADCASES"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lInternalForces_LoadCases = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("FULS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lInternalForces_ULS = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("FSLS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lInternalForces_SLS = lValue = 1

            ' CASE DISPLAY holds space-separated 1-based load-case numbers. A blank value leaves
            ' every lDisplayResults flag as it was; otherwise all flags are cleared first and only
            ' the listed cases are set. Example: "1 3" gives Elements {"1","3"} and sets
            ' CasCharges(0) and CasCharges(2).
            If lDataIsValid Then
                ' Indexing with dbc("...") throws when the key is absent, so this entry is
                ' required even though its value may be blank.
                var = dbc("CASE DISPLAY")
                If var.Trim.Length > 0 Then
                    ' A string whose only space is at position 0 is not split and is passed to the
                    ' validator whole. Repeated spaces produce empty elements, which are passed on
                    ' as they are.
                    If var.IndexOf(" ") > 0 Then
                        Elements = CType(var.Split(New Char() {CType(" ", Char)}).Clone, String())
                    Else
                        ReDim Elements(0)
                        Elements(0) = var
                    End If
                    For k = 0 To CasCharges.Count - 1
                        CasCharges(k).lDisplayResults = False
                    Next k
                    For k1 = 0 To Elements.GetUpperBound(0)
                        ' The count of CasCharges is passed as a bound, and NU is used as a
                        ' 1-based position, so NU - 1 indexes the list. On the first rejected
                        ' number the loop stops. Cases already set stay set, and lDataIsValid
                        ' stays false for the rest of the method.
                        lDataIsValid = ValideSaisieTextBox(Elements(k1), True, True, 1, True, True, CasCharges.Count, 1, True, NU) = 0
                        If Not lDataIsValid Then Exit For
                        CasCharges(NU - 1).lDisplayResults = True
                    Next k1
                End If
            End If

            ' ULS combinations follow the same rules as the load cases above, with the numbers
            ' checked against CombinaisonsELU.Count.
            If lDataIsValid Then
                var = dbc("ULS DISPLAY")
                If var.Trim.Length > 0 Then
                    If var.IndexOf(" ") > 0 Then
                        Elements = CType(var.Split(New Char() {CType(" ", Char)}).Clone, String())
                    Else
                        ReDim Elements(0)
                        Elements(0) = var
                    End If
                    For k2 = 0 To CombinaisonsELU.Count - 1
                        CombinaisonsELU(k2).lDisplayResults = False
                    Next k2
                    For k3 = 0 To Elements.GetUpperBound(0)
                        lDataIsValid = ValideSaisieTextBox(Elements(k3), True, True, 1, True, True, CombinaisonsELU.Count, 1, True, NU) = 0
                        If Not lDataIsValid Then Exit For
                        CombinaisonsELU(NU - 1).lDisplayResults = True
                    Next k3
                End If
            End If

            ' SLS combinations follow the same rules again, with the numbers checked against
            ' CombinaisonsELS.Count.
            If lDataIsValid Then
                var = dbc("SLS DISPLAY")
                If var.Trim.Length > 0 Then
                    If var.IndexOf(" ") > 0 Then
                        Elements = CType(var.Split(New Char() {CType(" ", Char)}).Clone, String())
                    Else
                        ReDim Elements(0)
                        Elements(0) = var
                    End If
                    For k4 = 0 To CombinaisonsELS.Count - 1
                        CombinaisonsELS(k4).lDisplayResults = False
                    Next k4
                    For k5 = 0 To Elements.GetUpperBound(0)
                        lDataIsValid = ValideSaisieTextBox(Elements(k5), True, True, 1, True, True, CombinaisonsELS.Count, 1, True, NU) = 0
                        If Not lDataIsValid Then Exit For
                        CombinaisonsELS(NU - 1).lDisplayResults = True
                    Next k5
                End If
            End If

            ' VRESULTS and VULS are required and are read before the element selection.
            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("VRESULTS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lVerificationResults = lValue = 1

            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("VULS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lVerification_ULS = lValue = 1

            ' ELEMENTS is optional, unlike the display lists. If the key is absent, every element
            ' is selected. If it is present but blank, the current selection is left unchanged.
            ' Otherwise only the listed 1-based positions are selected, after all elements are
            ' cleared.
            If lDataIsValid Then
                If dbc.ContainsKey("ELEMENTS") Then
                    var = dbc("ELEMENTS")
                    If var.Trim.Length > 0 Then
                        If var.IndexOf(" ") > 0 Then
                            Elements = CType(var.Split(New Char() {CType(" ", Char)}).Clone, String())
                        Else
                            ReDim Elements(0)
                            Elements(0) = var
                        End If
                        For t = 0 To ElementsSelectionnes.GetUpperBound(0)
                            ElementsSelectionnes(t).lSelected = False
                        Next t
                        For t1 = 0 To Elements.GetUpperBound(0)
                            ' ElementsSelectionnes is an array, so its size is GetUpperBound(0) +
                            ' 1 and Pos - 1 is the index. For example, "2" on a three-element
                            ' array selects only ElementsSelectionnes(1).
                            lDataIsValid = ValideSaisieTextBox(Elements(t1), True, True, 1, True, True, ElementsSelectionnes.GetUpperBound(0) + 1, 1, True, Pos) = 0
                            If Not lDataIsValid Then Exit For
                            ElementsSelectionnes(Pos - 1).lSelected = True
                        Next t1
                    End If
                Else
                    For t2 = 0 To ElementsSelectionnes.GetUpperBound(0)
                        ElementsSelectionnes(t2).lSelected = True
                    Next t2
                End If
            End If

            ' VSLS is read after the element list, so a rejected element number also keeps
            ' lVerification_SLS from being set.
            lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(dbc.Item("VSLS"), True, True, 0, True, True, 1, 1, True, lValue) = 0
            If lDataIsValid Then NoteCalculPerso.lVerification_SLS = lValue = 1

        Catch ex As Exception
            ' Any exception in the Try, such as a required key missing from dbc, ends reading and
            ' reports failure to the caller.
            lDataIsValid = False
        Finally
            ' The dictionary is cleared whether reading succeeds or fails. Flags and selections
            ' assigned before a failure are not rolled back.
            dbc.Clear()
        End Try
    End Sub
End Class
