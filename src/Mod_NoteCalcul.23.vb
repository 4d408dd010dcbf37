' Appends the section-resistance part of a text report for one frame to a caller-supplied list of
' lines. For each element of the frame it resolves the element, writes its upper-cased name, then
' writes one line for each of eight section criteria: N, V, M, MN, MV, MNV, Vb and MNVb. Each line
' shows either the factor with its governing ULS combination and imperfection sign, or NOT
' VERIFIED. The element lookup must run before any criterion is read, and one suffix variable is
' reused by every block of every element.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic

Partial Module Mod_NoteCalcul

#Region "POPR"

    ''' <summary>
    ''' Adds lines to the end of LinesPOPR, so the header and element blocks follow whatever the
    ''' caller already put there. iPortique must be a valid index into MyBatiment.Portiques. When
    ''' the element count is zero, only the header line is written.
    ''' </summary>
    Private Sub EditeResistanceSection_POPR(ByVal iPortique As Integer, ByRef LinesPOPR As List(Of String))
        LinesPOPR.Add("SECTION RESISTANCES")

        ' Filled by DetermineElement together with MyElement on each pass.
        Dim iMbr As Integer
        ' Starts as Nothing and gets its value from DetermineElement, so every CriteresELU read
        ' depends on that call having run first in the same pass.
        Dim MyElement As Cls_Element = Nothing

        ' Imperfection suffix put after the combination name. The Select Case in each criterion
        ' block sets it from the three handled imperfection types; otherwise it keeps its last
        ' value.
        Dim sCondImp As String = String.Empty

        ' Inside this block, a leading dot refers to the selected frame, including its
        ' CombinaisonsELU and its element name list.
        With MyBatiment.Portiques(iPortique)
            ' The element count depends on MyBatiment.lAcrotere, so that flag decides how many
            ' element blocks are written.
            For iElem As Integer = 0 To .nbElements(MyBatiment.lAcrotere) - 1
                ' Resolves index iElem into the element whose ELU criteria are printed below;
                ' iElem is also used to index the name list.
                MyBatiment.Portiques(iPortique).DetermineElement(iElem, MyElement, iMbr)
                ' Indents the name by one space, while each criterion line below is indented by
                ' two.
                LinesPOPR.Add(" " & .ListElementName("EN")(iElem).ToUpper)
                '---------------------------------------------------------------------------------------------
                ' DERIVED FORCE N
                '---------------------------------------------------------------------------------------------
                If IsGreater(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, 0) Then
                    ' Maps the imperfection type to its suffix: Sans gives an empty suffix,
                    ' PlusPhi gives ", +ϕ" and MoinsPhi gives ", -ϕ".
                    Select Case MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.N).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sCondImp = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sCondImp = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sCondImp = ", -ϕ"
                    End Select

                    ' With GammaN 0.8, a combination iName of 7 and PlusPhi, this writes "  GAMMAN
                    ' = 0.800 (ULS 007, +ϕ)". iComb picks the combination in the frame's
                    ' CombinaisonsELU, and its iName is zero-padded to three digits.
                    LinesPOPR.Add("  GAMMAN         = " _
                                  & VB.Format(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.N).GammaN, "0.000") _
                                  & " (ULS " & VB.Format(.CombinaisonsELU(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.N).iComb).iName, "000") _
                                  & sCondImp & ")")
                Else
                    ' Written whenever IsGreater does not report the factor as above zero, so a
                    ' zero factor leaves no combination reference.
                    LinesPOPR.Add("  GAMMAN         = NOT VERIFIED")
                End If
                '---------------------------------------------------------------------------------------------
                ' DERIVED FORCE V
                '---------------------------------------------------------------------------------------------
                If IsGreater(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, 0) Then
                    ' Same suffix mapping as the N block, read this time from the V criterion's
                    ' own imperfection type.
                    Select Case MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.V).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sCondImp = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sCondImp = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sCondImp = ", -ϕ"
                    End Select

                    ' The label is padded so that "=" lines up in the same column on every
                    ' criterion line. The factor and the combination both come from the V entry.
                    LinesPOPR.Add("  GAMMAV         = " _
                                  & VB.Format(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.V).GammaV, "0.000") _
                                  & " (ULS " & VB.Format(.CombinaisonsELU(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.V).iComb).iName, "000") _
                                  & sCondImp & ")")
                Else
                    ' Fallback for the V criterion when its factor is not above zero.
                    LinesPOPR.Add("  GAMMAV         = NOT VERIFIED")
                End If
                '---------------------------------------------------------------------------------------------
                ' DERIVED FORCE M
                '---------------------------------------------------------------------------------------------
                If IsGreater(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, 0) Then
                    ' Suffix for the M criterion, from its own TypeImperfection.
                    Select Case MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.M).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sCondImp = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sCondImp = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sCondImp = ", -ϕ"
                    End Select

                    ' Reads GammaM and iComb from the M entry of ResistancesSection, in the same
                    ' output format as N and V.
                    LinesPOPR.Add("  GAMMAM         = " _
                                  & VB.Format(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.M).GammaM, "0.000") _
                                  & " (ULS " & VB.Format(.CombinaisonsELU(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.M).iComb).iName, "000") _
                                  & sCondImp & ")")
                Else
                    ' Fallback for M when no positive factor is stored.
                    LinesPOPR.Add("  GAMMAM         = NOT VERIFIED")
                End If
                '---------------------------------------------------------------------------------------------
                ' DERIVED FORCE MN 
                '---------------------------------------------------------------------------------------------
                If IsGreater(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, 0) Then
                    ' Suffix for the combined MN criterion.
                    Select Case MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MN).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sCondImp = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sCondImp = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sCondImp = ", -ϕ"
                    End Select

                    ' The label has one less space of padding than the single-letter labels, which
                    ' keeps "=" aligned.
                    LinesPOPR.Add("  GAMMAMN        = " _
                                  & VB.Format(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MN).GammaMN, "0.000") _
                                  & " (ULS " & VB.Format(.CombinaisonsELU(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MN).iComb).iName, "000") _
                                  & sCondImp & ")")
                Else
                    ' Fallback for MN.
                    LinesPOPR.Add("  GAMMAMN        = NOT VERIFIED")
                End If
                '---------------------------------------------------------------------------------------------
                ' DERIVED FORCE MV
                '---------------------------------------------------------------------------------------------
                If IsGreater(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, 0) Then
                    ' Suffix for the MV criterion.
                    Select Case MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MV).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sCondImp = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sCondImp = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sCondImp = ", -ϕ"
                    End Select

                    ' Reads GammaMV with the combination stored for MV, which may differ from the
                    ' combinations of the other criteria.
                    LinesPOPR.Add("  GAMMAMV        = " _
                                  & VB.Format(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MV).GammaMV, "0.000") _
                                  & " (ULS " & VB.Format(.CombinaisonsELU(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MV).iComb).iName, "000") _
                                  & sCondImp & ")")
                Else
                    ' Fallback for MV.
                    LinesPOPR.Add("  GAMMAMV        = NOT VERIFIED")
                End If
                '---------------------------------------------------------------------------------------------
                ' DERIVED FORCE MNV 
                '---------------------------------------------------------------------------------------------
                If IsGreater(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, 0) Then
                    ' Suffix for MNV.
                    Select Case MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sCondImp = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sCondImp = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sCondImp = ", -ϕ"
                    End Select

                    ' GammaMNV is printed with three decimals, so a value of 1.5 appears as
                    ' "1.500".
                    LinesPOPR.Add("  GAMMAMNV       = " _
                                  & VB.Format(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).GammaMNV, "0.000") _
                                  & " (ULS " & VB.Format(.CombinaisonsELU(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNV).iComb).iName, "000") _
                                  & sCondImp & ")")
                Else
                    ' Fallback for MNV.
                    LinesPOPR.Add("  GAMMAMNV       = NOT VERIFIED")
                End If

                '---------------------------------------------------------------------------------------------
                ' Vb
                '---------------------------------------------------------------------------------------------
                If IsGreater(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, 0) Then
                    ' Suffix for the Vb criterion, from its own entry.
                    Select Case MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sCondImp = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sCondImp = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sCondImp = ", -ϕ"
                    End Select

                    ' GammaVb uses the same "0.000" and "000" formats as every other line, so
                    ' report columns stay uniform.
                    LinesPOPR.Add("  GAMMAVB        = " _
                                  & VB.Format(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).GammaVb, "0.000") _
                                  & " (ULS " & VB.Format(.CombinaisonsELU(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.Vb).iComb).iName, "000") _
                                  & sCondImp & ")")
                Else
                    ' Fallback for Vb.
                    LinesPOPR.Add("  GAMMAVB        = NOT VERIFIED")
                End If
                '---------------------------------------------------------------------------------------------
                ' MNVb 
                '---------------------------------------------------------------------------------------------
                If IsGreater(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, 0) Then
                    ' Suffix for MNVb, the last criterion written for each element.
                    Select Case MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).TypeImperfection
                        Case Enu_TypeImperfections.Sans : sCondImp = String.Empty
                        Case Enu_TypeImperfections.PlusPhi : sCondImp = ", +ϕ"
                        Case Enu_TypeImperfections.MoinsPhi : sCondImp = ", -ϕ"
                    End Select

                    ' The longest label, padded so that its "=" matches the other lines.
                    LinesPOPR.Add("  GAMMAMNVB      = " _
                                  & VB.Format(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).GammaMNVb, "0.000") _
                                  & " (ULS " & VB.Format(.CombinaisonsELU(MyElement.CriteresELU.ResistancesSection(Enu_CritereSection.MNVb).iComb).iName, "000") _
                                  & sCondImp & ")")
                Else
                    ' Fallback for MNVb. After this line the loop moves to the next element, whose
                    ' block starts with its name line.
                    LinesPOPR.Add("  GAMMAMNVB      = NOT VERIFIED")
                End If

            Next iElem
        End With

    End Sub
#End Region

End Module
