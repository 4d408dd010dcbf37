' Loads a portal frame's ULS and SLS load combinations from a saved text file into the
' CombinaisonsELU and CombinaisonsELS lists. For each limit state, the frame's block of the file
' is loaded into a key/value dictionary and the combination count is read. Entries past the end of
' the current list are parsed (a name, then one coefficient per load case) and appended, and
' entries already in the list are switched off. A space-separated list of 1-based indices then
' switches chosen combinations back on. The ByRef flag lDataIsValid carries any failure forward,
' so once it is False every later read is skipped.
Option Strict Off
Option Explicit On

Imports Elnevik_Analys2D_PTP
Imports Elnevik_Modal2D_NET
Imports Elnevik_LTBN_PTP

Partial Public Class Cls_Portique

    ''' <summary>
    ''' The caller must pass lDataIsValid as True, or nothing is parsed. iPortique is 0-based, while
    ''' the block headers in the file are 1-based, so iPortique 0 reads "#PORTALFRAME 1 ...".
    ''' </summary>
    Public Sub OpenPortique_Combinaisons(ByVal FileName As String, ByRef lDataIsValid As Boolean, ByVal iPortique As Integer, ByVal MyVersion As Double)

        Dim AllText As cls_LinesOfFile
        Dim filetext As String
        Dim filetabline() As String
        Dim iLoadCase As Integer
        Dim iLoadCase1 As Integer
        Dim iActiveCase As Integer
        Dim iLoad As Integer

        Dim MyCombination As Cls_Combinaison

        Dim Ref_iCoefficient As Double

        ' Holds the key/value pairs of one file block. The ULS pass and the SLS pass both fill
        ' this same instance, so it is cleared after each pass.
        Dim MyDictionnaryOpen As Dictionary(Of String, String)

        MyCombination = Nothing

        MyDictionnaryOpen = New Dictionary(Of String, String)()


        '*****************************************************************************
        '* COMBINAISONS ULS
        '*****************************************************************************

        AllText = New cls_LinesOfFile(FileName, "#PORTALFRAME " & CStr(iPortique + 1) & " ULS COMBINATIONS")
        ' After this call, every key read below must be present in the block. A missing key makes
        ' the dictionary indexer throw KeyNotFoundException, which the Catch turns into
        ' lDataIsValid = False.
        AllText.CreationBloc(MyDictionnaryOpen)

        Try

            If lDataIsValid Then
                filetext = MyDictionnaryOpen("NBULSCOMBINATIONS")
                ' ValideSaisieTextBox signals success by returning 0. Its last argument,
                ' iLoadCase1, is the combination count that bounds the loop below.
                lDataIsValid = ValideSaisieTextBox(filetext, True, True, CombinaisonsELU.Count, False, False, 0, 1, True, iLoadCase1) = 0
                MyDictionnaryOpen("NBULSCOMBINATIONS") = filetext
            End If

            If lDataIsValid Then
                ' The file keys are 1-based, so iLoadCase 0 reads "ULS 1 NAME" and "ULS 1 COEF".
                For iLoadCase = 0 To iLoadCase1 - 1
                    ' Only indices past the current list are read from the file. For example, with
                    ' 3 combinations already present and a count of 5, indices 0 to 2 are only
                    ' deactivated, and entries 4 and 5 of the file are parsed and appended.
                    If iLoadCase >= CombinaisonsELU.Count Then

                        MyCombination = New Cls_Combinaison

                        With MyCombination

                            If lDataIsValid Then
                                filetext = MyDictionnaryOpen("ULS " & CStr(iLoadCase + 1) & " NAME")
                                lDataIsValid = ValideSaisieTextBox(filetext, True, True, 0, False, False, 0, 1, True, .iName) = 0
                                MyDictionnaryOpen("ULS " & CStr(iLoadCase + 1) & " NAME") = filetext
                            End If

                            If lDataIsValid Then
                                ' A name equal to any combination already in the list, including
                                ' one appended earlier in this loop, makes the whole load fail.
                                For iLoad = 0 To CombinaisonsELU.Count - 1
                                    If CombinaisonsELU(iLoad).iName = .iName Then
                                        lDataIsValid = False
                                        Exit For
                                    End If
                                Next
                            End If

                            If lDataIsValid Then

                                .lActive = False
                                .lAutoCombination = False
                                .iBasicLiveLoad = 0
                                .TypeG = Enu_TypeG.G

                                filetext = MyDictionnaryOpen("ULS " & CStr(iLoadCase + 1) & " COEF")
                                ' A single value with no space is wrapped in a one-element array
                                ' so that both cases reach the count check as an array.
                                If filetext.IndexOf(" ") > 0 Then
                                    filetabline = filetext.Split(" ")
                                Else
                                    ReDim filetabline(0)
                                    filetabline(0) = filetext
                                End If

                                ' There must be exactly one coefficient per load case. For
                                ' example, with 3 load cases "1.35 1.5 0" gives an upper bound of
                                ' 2, which equals CasCharges.Count - 1.
                                If filetabline.GetUpperBound(0) = CasCharges.Count - 1 Then

                                    ReDim .Coefficients(CasCharges.Count - 1)

                                    For iLoad1 = 0 To filetabline.GetUpperBound(0)
                                        ' AndAlso stops validation at the first bad token.
                                        ' Ref_iCoefficient receives each parsed value before it is
                                        ' stored.
                                        lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(filetabline(iLoad1), True, True, 0, True, True, 2, 1, False, Ref_iCoefficient) = 0
                                        If Not lDataIsValid Then Exit For
                                        .Coefficients(iLoad1) = Ref_iCoefficient
                                    Next
                                Else
                                    lDataIsValid = False
                                End If

                            End If

                        End With 'MyCombination

                        If Not lDataIsValid Then
                            Exit For
                        End If

                        ' The list receives a new Cls_Combinaison built from MyCombination.
                        ' MyCombination itself is replaced by a fresh object on the next pass.
                        CombinaisonsELU.Add(New Cls_Combinaison(MyCombination))

                    Else
                        ' Combinations that were already in the list start inactive. Only the
                        ' ACTIVE list below can switch them on again.
                        CombinaisonsELU(iLoadCase).lActive = False
                    End If
                Next
            End If

            '*****************************************************************************
            '* ACTIVE COMBINATIONS
            '*****************************************************************************

            If lDataIsValid Then
                filetext = MyDictionnaryOpen("ULS ACTIVE")
                ' An empty or blank ACTIVE line leaves every combination in the list inactive.
                If filetext.Trim.Length > 0 Then

                    If filetext.IndexOf(" ") > 0 Then
                        filetabline = filetext.Split(" ")
                    Else
                        ReDim filetabline(0)
                        filetabline(0) = filetext
                    End If

                    For iLoadCase2 = 0 To filetabline.GetUpperBound(0)

                        ' Each token is a 1-based combination number. The count read earlier is
                        ' passed to the validator alongside it.
                        lDataIsValid = ValideSaisieTextBox(filetabline(iLoadCase2), True, True, 1, True, True, iLoadCase1, 1, True, iActiveCase) = 0
                        If Not lDataIsValid Then
                            Exit For
                        End If

                        ' Converts the 1-based number to a list index. For example, "2 4"
                        ' activates CombinaisonsELU(1) and CombinaisonsELU(3).
                        CombinaisonsELU(iActiveCase - 1).lActive = True

                    Next
                End If
            End If

        Catch ex As Exception
            ' Any exception, such as a missing key or an out-of-range index, ends up only as
            ' lDataIsValid = False, and the exception itself is discarded.
            lDataIsValid = False

        Finally
            ' Empties the shared dictionary so that the SLS block below starts with no ULS keys
            ' left over.
            MyDictionnaryOpen.Clear()
        End Try

        '*****************************************************************************
        '* COMBINAISONS ELS
        '*****************************************************************************

        AllText = New cls_LinesOfFile(FileName, "#PORTALFRAME " & CStr(iPortique + 1) & " SLS COMBINATIONS")
        ' This block is loaded even when the ULS pass failed, but every read after it is guarded
        ' by lDataIsValid.
        AllText.CreationBloc(MyDictionnaryOpen)

        Try

            If lDataIsValid Then
                filetext = MyDictionnaryOpen("NBSLSCOMBINATIONS")
                ' Unlike the ULS count, this call passes 0 as the fourth argument instead of the
                ' current list count.
                lDataIsValid = ValideSaisieTextBox(filetext, True, True, 0, False, False, 0, 1, True, iLoadCase1) = 0
                MyDictionnaryOpen("NBSLSCOMBINATIONS") = filetext
            End If

            If lDataIsValid Then
                ' The SLS pass follows the same rules as the ULS pass: 1-based keys, only new
                ' indices are parsed, and existing entries are switched off.
                For iLoadCase = 0 To iLoadCase1 - 1
                    If iLoadCase >= CombinaisonsELS.Count Then

                        MyCombination = New Cls_Combinaison
                        With MyCombination

                            If lDataIsValid Then
                                filetext = MyDictionnaryOpen("SLS " & CStr(iLoadCase + 1) & " NAME")
                                lDataIsValid = ValideSaisieTextBox(filetext, True, True, 0, False, False, 0, 1, True, .iName) = 0
                                MyDictionnaryOpen("SLS " & CStr(iLoadCase + 1) & " NAME") = filetext
                            End If

                            If lDataIsValid Then
                                For iLoad = 0 To CombinaisonsELS.Count - 1
                                    If CombinaisonsELS(iLoad).iName = .iName Then
                                        lDataIsValid = False
                                        Exit For
                                    End If
                                Next
                            End If

                            If lDataIsValid Then

                                .lActive = False
                                .lAutoCombination = False
                                .iBasicLiveLoad = 0
                                .TypeG = Enu_TypeG.G

                                filetext = MyDictionnaryOpen("SLS " & CStr(iLoadCase + 1) & " COEF")
                                If filetext.IndexOf(" ") > 0 Then
                                    filetabline = filetext.Split(" ")
                                Else
                                    ReDim filetabline(0)
                                    filetabline(0) = filetext
                                End If

                                ' The coefficient count must again equal CasCharges.Count, the
                                ' same as for ULS combinations.
                                If filetabline.GetUpperBound(0) = CasCharges.Count - 1 Then

                                    ReDim .Coefficients(CasCharges.Count - 1)

                                    For iLoad1 = 0 To filetabline.GetUpperBound(0)
                                        lDataIsValid = lDataIsValid AndAlso ValideSaisieTextBox(filetabline(iLoad1), True, True, 0, True, True, 2, 1, False, Ref_iCoefficient) = 0
                                        If Not lDataIsValid Then Exit For
                                        .Coefficients(iLoad1) = Ref_iCoefficient
                                    Next
                                Else
                                    lDataIsValid = False
                                End If

                            End If

                        End With 'MyCombination

                        If Not lDataIsValid Then
                            Exit For
                        End If
                        ' The combination is appended only after its name and all of its
                        ' coefficients have been validated.
                        CombinaisonsELS.Add(New Cls_Combinaison(MyCombination))
                    Else
                        CombinaisonsELS(iLoadCase).lActive = False
                    End If
                Next
            End If

            '*****************************************************************************
            '* ACTIVE COMBINATIONS
            '*****************************************************************************

            If lDataIsValid Then
                filetext = MyDictionnaryOpen("SLS ACTIVE")
                ' A blank "SLS ACTIVE" value leaves every SLS combination inactive.
                If filetext.Trim.Length > 0 Then

                    If filetext.IndexOf(" ") > 0 Then
                        filetabline = filetext.Split(" ")
                    Else
                        ReDim filetabline(0)
                        filetabline(0) = filetext
                    End If

                    For iLoadCase2 = 0 To filetabline.GetUpperBound(0)

                        lDataIsValid = ValideSaisieTextBox(filetabline(iLoadCase2), True, True, 1, True, True, iLoadCase1, 1, True, iActiveCase) = 0
                        If Not lDataIsValid Then
                            Exit For
                        End If

                        ' The 1-based token maps to index iActiveCase - 1 in CombinaisonsELS.
                        CombinaisonsELS(iActiveCase - 1).lActive = True

                    Next
                End If
            End If

        Catch ex As Exception
            ' Any failure in the SLS pass is reported only through the ByRef flag.
            lDataIsValid = False

        Finally
            ' Clears the dictionary so that no parsed text stays in it after the method returns.
            MyDictionnaryOpen.Clear()
        End Try

    End Sub

End Class
