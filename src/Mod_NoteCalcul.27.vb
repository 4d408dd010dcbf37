' Appends a plain-text block of element resistance results for one frame to a caller-supplied list
' of lines. For each element of the frame, it writes the upper-cased English name and then six
' factor lines in a fixed order: GAMMABY, GAMMABZ, GAMMALT, GAMMABMN1, GAMMABMN2 and GAMMAOP. A
' factor greater than zero, as judged by IsGreater, is printed with three decimals, the ULS
' combination it came from and its imperfection sign. Otherwise the line reads NOT VERIFIED. The
' frame is taken from the module-level MyBatiment object.
Imports Cticm_Analys2D_PTP.Cls_Analys2D
Imports Cticm_Analys2D_PTP.Cls_Intersection_Manager
Imports Cticm_Analys2D_PTP.Cls_Sollicitation
Imports Cticm_LTBN_PTP
Imports Cticm_Modal2D_NET

Partial Module Mod_NoteCalcul

#Region "Ecriture des notes de calculs"


    ''' <summary>
    ''' LinesPOPR is only appended to, starting with the heading, so any lines the caller already
    ''' put in it are kept; iPortique indexes MyBatiment.Portiques.
    ''' </summary>
    Private Sub EditeResistanceBarre_POPR(ByVal iPortique As Integer, ByRef LinesPOPR As List(Of String))

        LinesPOPR.Add("ELEMENT RESISTANCES")

        Dim iSection As Integer

        Dim myElement As Cls_Element = Nothing
        ' AddText is shared by all six checks and all elements; each Select below overwrites it
        ' before use when the imperfection type is one of the three handled values.
        Dim AddText As String = String.Empty

        Dim thePortique As Cls_Portique = MyBatiment.Portiques(iPortique)
        ' The element count depends on MyBatiment.lAcrotere, so the loop bound and the element
        ' data read inside must follow the same flag.
        For iElement = 0 To thePortique.nbElements(MyBatiment.lAcrotere) - 1

            ' Supplies myElement (and iSection, which is not used afterwards) for index iElement;
            ' every criterion printed below is read from this element.
            thePortique.DetermineElement(iElement, myElement, iSection)

            ' The name comes from the "EN" name list at the same index as the element, so each
            ' heading lines up with its results.
            LinesPOPR.Add(" " & thePortique.ListElementName("EN")(iElement).ToUpper)


            ' A factor of zero or less is treated as not computed. Example: Gammaby 1.23456 from a
            ' combination whose iName is 7, with PlusPhi, prints "  GAMMABY        = 1.235 (ULS
            ' 007, +ϕ)".
            If IsGreater(myElement.CriteresELU.FlambementEnPlan.Gammaby, 0) Then
                Select Case myElement.CriteresELU.FlambementEnPlan.TypeImperfection
                    Case Enu_TypeImperfections.Sans : AddText = String.Empty
                    Case Enu_TypeImperfections.PlusPhi : AddText = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi : AddText = ", -ϕ"
                End Select
                ' iComb is an index into CombinaisonsELU; the printed number is that combination's
                ' iName padded to three digits, not the index itself.
                LinesPOPR.Add("  GAMMABY        = " & Format(myElement.CriteresELU.FlambementEnPlan.Gammaby, "0.000") &
                              " (ULS " & Format(thePortique.CombinaisonsELU(myElement.CriteresELU.FlambementEnPlan.iComb).iName, "000") & AddText & ")")
            Else
                LinesPOPR.Add("  GAMMABY        = NOT VERIFIED")
            End If

            ' The bz, LT, bMN1 and bMN2 checks follow the same pattern but take the imperfection
            ' type and combination index from the ResistanceBarre entry for that criterion rather
            ' than from the factor object.
            If IsGreater(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, 0) Then
                Select Case myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).TypeImperfection
                    Case Enu_TypeImperfections.Sans : AddText = String.Empty
                    Case Enu_TypeImperfections.PlusPhi : AddText = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi : AddText = ", -ϕ"
                End Select
                LinesPOPR.Add("  GAMMABZ        = " & Format(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).FlambementHorsPlan.Gammabz, "0.000") &
                              " (ULS " & Format(thePortique.CombinaisonsELU(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bz).iComb).iName, "000") & AddText & ")")
            Else
                LinesPOPR.Add("  GAMMABZ        = NOT VERIFIED")
            End If

            If IsGreater(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, 0) Then
                Select Case myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).TypeImperfection
                    Case Enu_TypeImperfections.Sans : AddText = String.Empty
                    Case Enu_TypeImperfections.PlusPhi : AddText = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi : AddText = ", -ϕ"
                End Select
                LinesPOPR.Add("  GAMMALT        = " & Format(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).Deversement.GammaLT, "0.000") &
                              " (ULS " & Format(thePortique.CombinaisonsELU(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.LT).iComb).iName, "000") & AddText & ")")
            Else
                LinesPOPR.Add("  GAMMALT        = NOT VERIFIED")
            End If

            If IsGreater(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, 0) Then
                Select Case myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).TypeImperfection
                    Case Enu_TypeImperfections.Sans : AddText = String.Empty
                    Case Enu_TypeImperfections.PlusPhi : AddText = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi : AddText = ", -ϕ"
                End Select
                LinesPOPR.Add("  GAMMABMN1      = " & Format(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).InteractionMN.GammabMN1, "0.000") &
                              " (ULS " & Format(thePortique.CombinaisonsELU(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN1).iComb).iName, "000") & AddText & ")")
            Else
                LinesPOPR.Add("  GAMMABMN1      = NOT VERIFIED")
            End If

            If IsGreater(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, 0) Then
                Select Case myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).TypeImperfection
                    Case Enu_TypeImperfections.Sans : AddText = String.Empty
                    Case Enu_TypeImperfections.PlusPhi : AddText = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi : AddText = ", -ϕ"
                End Select
                LinesPOPR.Add("  GAMMABMN2      = " & Format(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).InteractionMN.GammabMN2, "0.000") &
                              " (ULS " & Format(thePortique.CombinaisonsELU(myElement.CriteresELU.ResistanceBarre(Enu_CritereBarre.bMN2).iComb).iName, "000") & AddText & ")")
            Else
                LinesPOPR.Add("  GAMMABMN2      = NOT VERIFIED")
            End If

            ' The general-method check keeps its own imperfection type and combination index,
            ' separate from the ResistanceBarre entries.
            If IsGreater(myElement.CriteresELU.MethodeGenerale.Gammaop, 0) Then
                Select Case myElement.CriteresELU.MethodeGenerale.TypeImperfection
                    Case Enu_TypeImperfections.Sans : AddText = String.Empty
                    Case Enu_TypeImperfections.PlusPhi : AddText = ", +ϕ"
                    Case Enu_TypeImperfections.MoinsPhi : AddText = ", -ϕ"
                End Select
                LinesPOPR.Add("  GAMMAOP        = " & Format(myElement.CriteresELU.MethodeGenerale.Gammaop, "0.000") &
                              " (ULS " & Format(thePortique.CombinaisonsELU(myElement.CriteresELU.MethodeGenerale.iComb).iName, "000") & AddText & ")")
            Else
                LinesPOPR.Add("  GAMMAOP        = NOT VERIFIED")
            End If

        Next

        ' Only clears this local reference; the frame itself remains held by MyBatiment.Portiques.
        thePortique = Nothing

    End Sub

#End Region

End Module
