' Writes the rows of force results (N, V and M) for one element of MyBatiment.Portiques(iPortique)
' into the calculation note, one finite-element bar at a time, for a given load case, result type,
' analysis and imperfection. For each bar, Sollicitations fills the sample positions, the N, V and
' M values and the three EffortMax values. The code then prints either only the samples holding
' those values or every sample. A value equal to its EffortMax entry within Constants.ZERO gets a
' trailing asterisk. MyNote.nbLignes is checked as rows are added: once it passes 56 the table is
' closed, the page is broken, and the legend and three header rows are written again.
Option Strict Off
Option Explicit On

Partial Module Mod_NoteCalcul

	'---------------------------------------------------------------------------------------
	' Edite les efforts aux points charactéristiques d'un élément
	'---------------------------------------------------------------------------------------
	Private Sub EditeEfforts_Element(ByVal iPortique As Integer, _
		ByVal Langue As String, _
		ByVal iElement As Integer, _
		ByVal wTab2() As Integer, ByVal iCasEF As Integer, _
		ByVal TypeResultat As Enu_TypeResultats, ByVal TypeAnalyse As Enu_TypeAnalyses, ByVal TypeImperfection As Enu_TypeImperfections, _
		ByVal Legende As String, ByVal ConditionSautPage As Boolean)

		Dim Element As Cls_Element = Nothing
		Dim iBarre As Integer
		Call MyBatiment.Portiques(iPortique).DetermineElement(iElement, Element, iBarre)
		' Result arrays refilled for each bar by Sollicitations. The code below reads coord,
		' xBarre, NxT, VzT and MfT from index 1 to coord's upper bound, and reads EffortMax(1),
		' (2) and (3) as the values matching NxT, VzT and MfT.
		Dim coord() As PointD = Nothing
		Dim xBarre() As Double = Nothing
		Dim NxT() As Double = Nothing
		Dim VzT() As Double = Nothing
		Dim MfT() As Double = Nothing
		Dim puzT() As Double = Nothing
		Dim pwT() As Double = Nothing
		Dim prxT() As Double = Nothing
		Dim EffortMax() As Double = Nothing

		Dim L As Double
		Dim nb As Integer
		Dim i As Integer, j As Integer
		' Affich is True when the next row must show the element name: at the start, and again
		' after each page break. Affich2 and Affich3 choose which cell variant the leading columns
		' get.
		Dim Affich As Boolean, Affich2 As Boolean, Affich3 As Boolean
		Dim dX As Double
		' ypoint, zpoint and xpoint are the sample indices where NxT, VzT and MfT reach
		' EffortMax(1), (2) and (3). imin and imax put them in order.
		Dim iPoint As Integer, xpoint As Integer, ypoint As Integer, zpoint As Integer, imin As Integer, imax As Integer

		'Record the results
		Affich = True
		' nb is the total of the column widths from wTab2(1) onward; index 0 is not counted. It
		' sets the offset in the \TABLEAU line written after a page break. For example, widths
		' summing to 84 give 50 - 42 = "08".
		nb = 0
		For j = 1 To wTab2.GetUpperBound(0)
			nb += wTab2(j)
		Next
		' L is taken from the element's full bar list and is the divisor for the x/L columns.
		L = MyBatiment.Portiques(iPortique).ModeleEF.LongueurBarreEF(Element.ElementsEF)
		' Bars are visited in ElementsEF order. ElementsEF(0) and ElementsEF(Count - 1) are
		' treated below as the element's first and last bars.
		For Each i In Element.ElementsEF
			' dX is added to every bar-local abscissa in xBarre before dividing by L. For example,
			' dX = 2.0, xBarre = 1.5 and L = 7.0 print 3.5 / 7.0 = 0.500.
			dX = MyBatiment.Portiques(iPortique).ModeleEF.xLeftBarre(i, Element.ElementsEF)
			' Refills the arrays for bar i under the chosen result type, analysis, imperfection
			' and load case. Every step below relies on these arrays sharing one index range.
			Call MyBatiment.Portiques(iPortique).Sollicitations(TypeResultat, TypeAnalyse, TypeImperfection, iCasEF, i, coord, xBarre, NxT, VzT, MfT, puzT, pwT, prxT, EffortMax, False)

			' Condensed mode applies when DetailNDC is Detaillee, or Personalisee with
			' NoteCalculPerso.lOnlyMaxValues set. In that mode only the samples holding the
			' EffortMax values are printed; otherwise the Else branch prints every sample.
			If InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Detaillee OrElse (InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Personalisee AndAlso MyBatiment.Portiques(iPortique).NoteCalculPerso.lOnlyMaxValues) Then
				'Determine if the max value are in the extremity
				ypoint = -1
				' -1 means "not found yet". The search tries, in order, one sample matching all
				' three values, then samples matching two, then each value alone, so that as few
				' rows as possible are printed.
				zpoint = -1
				xpoint = -1
				For iPoint = 1 To coord.GetUpperBound(0)
					' First choice is a single sample where N, V and M all equal their EffortMax
					' entries; one row can then show all three flagged values.
					If Math.Abs(NxT(iPoint) - EffortMax(1)) <= Constants.ZERO AndAlso Math.Abs(VzT(iPoint) - EffortMax(2)) <= Constants.ZERO AndAlso Math.Abs(MfT(iPoint) - EffortMax(3)) <= Constants.ZERO Then
						ypoint = iPoint
						zpoint = iPoint
						xpoint = iPoint
						Exit For
					End If
				Next
				' No common sample was found, so pairs are tried. N+M sets ypoint and xpoint. V+M
				' sets zpoint, and sets xpoint only if it is still free. V+N sets ypoint and
				' zpoint only where they are still free, so a pair found earlier is never
				' overwritten.
				If ypoint = -1 Then
					For iPoint = 1 To coord.GetUpperBound(0)
						If Math.Abs(NxT(iPoint) - EffortMax(1)) <= Constants.ZERO AndAlso Math.Abs(MfT(iPoint) - EffortMax(3)) <= Constants.ZERO Then
							ypoint = iPoint
							xpoint = iPoint
							Exit For
						End If
					Next iPoint
					For iPoint = 1 To coord.GetUpperBound(0)
						If Math.Abs(VzT(iPoint) - EffortMax(2)) <= Constants.ZERO AndAlso Math.Abs(MfT(iPoint) - EffortMax(3)) <= Constants.ZERO Then
							If xpoint = -1 Then xpoint = iPoint
							zpoint = iPoint
							Exit For
						End If
					Next iPoint
					For iPoint = 1 To coord.GetUpperBound(0)
						If Math.Abs(VzT(iPoint) - EffortMax(2)) <= Constants.ZERO AndAlso Math.Abs(NxT(iPoint) - EffortMax(1)) <= Constants.ZERO Then
							If ypoint = -1 Then ypoint = iPoint
							If zpoint <> -1 Then Exit For
							zpoint = iPoint
							Exit For
						End If
					Next iPoint
				End If
				' Any value still without a sample is located on its own, using the first sample
				' that matches it.
				If xpoint = -1 Then
					For iPoint = 1 To coord.GetUpperBound(0)
						If Math.Abs(MfT(iPoint) - EffortMax(3)) <= Constants.ZERO Then
							xpoint = iPoint
							Exit For
						End If
					Next iPoint
				End If
				If zpoint = -1 Then
					For iPoint = 1 To coord.GetUpperBound(0)
						If Math.Abs(VzT(iPoint) - EffortMax(2)) <= Constants.ZERO Then
							zpoint = iPoint
							Exit For
						End If
					Next iPoint
				End If
				If ypoint = -1 Then
					For iPoint = 1 To coord.GetUpperBound(0)
						If Math.Abs(NxT(iPoint) - EffortMax(1)) <= Constants.ZERO Then
							ypoint = iPoint
							Exit For
						End If
					Next iPoint
				End If

				' Affich2 equals Affich OrElse i = ElementsEF(0). It is True for the element's
				' first bar or for the first row after a page break, and it decides whether the
				' name cell shows the element name.
				Affich2 = If((Affich = False AndAlso i <> Element.ElementsEF(0)), False, True)

				'Ajout des lignes
				If xpoint = ypoint AndAlso xpoint = zpoint Then
					'Valeur mixi  (Attention cas d'un début de portée ne pas mettre de nom de portée)
					InitLigneTableauNdC(7, HLIGNETABLE)
					' Affich3 is True when the line count has passed 56 or i is the element's last
					' bar. Because CInt(True) is -1, 7 - CInt(Affich3) * 8 gives 15 when Affich3
					' is True and 7 when it is False.
					Affich3 = If((MyNote.nbLignes <= 56) AndAlso (i <> Element.ElementsEF(Element.ElementsEF.Count - 1)), False, True)

					If Affich2 Then
						AddCellTableauNdC(wTab2(1), 7 - CInt(Affich3) * 8, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement))
					Else
						' (0 - CInt(Affich3)) * 8 + 1 + 4 evaluates to 13 when Affich3 is True and
						' to 5 when it is False.
						AddCellTableauNdC(wTab2(1), (0 - CInt(Affich3)) * 8 + 1 + 4, PositionTexteInCell.Centre, String.Empty)
					End If
					' After any row is written, the name is not repeated for later bars until a
					' page break sets Affich back to True.
					Affich = False
					AddCellTableauNdC(wTab2(2), 15, PositionTexteInCell.Centre, CStr(i))
					' In this case xpoint equals ypoint and zpoint, so one row suffices. Its three
					' values come straight from EffortMax, which is why every value carries an
					' asterisk.
					AddCellTableauNdC(wTab2(3), 15, PositionTexteInCell.Centre, Format((xBarre(xpoint) + dX) * ALPHACRLIM, "0.0"))
					AddCellTableauNdC(wTab2(4), 15, PositionTexteInCell.Centre, Format((xBarre(xpoint) + dX) / L, "0.000"))
					AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(EffortMax(1) / kUnitForce(0), "0.000") & "*")
					AddCellTableauNdC(wTab2(6), 15, PositionTexteInCell.Centre, Format(EffortMax(2) / kUnitForce(0), "0.000") & "*")
					AddCellTableauNdC(wTab2(7), 15, PositionTexteInCell.Centre, Format(EffortMax(3) / kUnitForce(0) / kUnitLongueur(0), "0.000") & "*")
				ElseIf xpoint = ypoint OrElse xpoint = zpoint OrElse ypoint = zpoint Then
					' Two of the three indices coincide, which leaves exactly two distinct
					' samples. They are printed in position order, imin then imax, and each value
					' is starred only if it equals its EffortMax entry within Constants.ZERO.
					InitLigneTableauNdC(7, HLIGNETABLE)
					Affich3 = If((MyNote.nbLignes > 56), True, False)
					If Affich2 Then
						AddCellTableauNdC(wTab2(1), 7, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement))
					Else
						AddCellTableauNdC(wTab2(1), 5, PositionTexteInCell.Centre, String.Empty)
					End If
					Affich = False
					AddCellTableauNdC(wTab2(2), 7, PositionTexteInCell.Centre, CStr(i))
					' The minimum and maximum of the three indices are the two distinct samples.
					' For example, xpoint = ypoint = 3 and zpoint = 8 give imin = 3 and imax = 8.
					imin = Math.Min(Math.Min(xpoint, ypoint), zpoint)
					imax = Math.Max(Math.Max(xpoint, ypoint), zpoint)
					AddCellTableauNdC(wTab2(3), 15, PositionTexteInCell.Centre, Format((xBarre(imin) + dX) * ALPHACRLIM, "0.0"))
					AddCellTableauNdC(wTab2(4), 15, PositionTexteInCell.Centre, Format((xBarre(imin) + dX) / L, "0.000"))
					If Math.Abs(NxT(imin) - EffortMax(1)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(imin) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(imin) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(VzT(imin) - EffortMax(2)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(VzT(imin) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(VzT(imin) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(MfT(imin) - EffortMax(3)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(MfT(imin) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(MfT(imin) / kUnitForce(0), "0.000"))
					End If
					'End 2
					InitLigneTableauNdC(7, HLIGNETABLE)
					' Second row of the pair, with the name and bar cells left blank. Affich3 is
					' recomputed so that the 13 variant applies when this row ends the element's
					' last bar or comes just before a page break.
					Affich3 = If((MyNote.nbLignes <= 56) AndAlso (i <> Element.ElementsEF(Element.ElementsEF.Count - 1)), False, True)
					AddCellTableauNdC(wTab2(1), (0 - CInt(Affich3)) * 8 + 1 + 4, PositionTexteInCell.Centre, String.Empty)
					AddCellTableauNdC(wTab2(2), 13, PositionTexteInCell.Centre, String.Empty)
					AddCellTableauNdC(wTab2(3), 15, PositionTexteInCell.Centre, Format((xBarre(imax) + dX) * ALPHACRLIM, "0.0"))
					AddCellTableauNdC(wTab2(4), 15, PositionTexteInCell.Centre, Format((xBarre(imax) + dX) / L, "0.000"))
					If Math.Abs(NxT(imax) - EffortMax(1)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(imax) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(imax) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(VzT(imax) - EffortMax(2)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(VzT(imax) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(VzT(imax) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(MfT(imax) - EffortMax(3)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(MfT(imax) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(MfT(imax) / kUnitForce(0), "0.000"))
					End If
				Else 'Even
					imin = Math.Min(Math.Min(xpoint, ypoint), zpoint)
					imax = Math.Max(Math.Max(xpoint, ypoint), zpoint)
					' All three indices differ, and the middle one is the sum minus the minimum
					' and the maximum. For example, xpoint = 4, ypoint = 1 and zpoint = 7 give
					' imin = 1, imax = 7 and ibid = 12 - 1 - 7 = 4. Rows are printed in that
					' order.
					Dim ibid As Integer = xpoint + zpoint + ypoint - imin - imax
					InitLigneTableauNdC(7, HLIGNETABLE)
					If Affich2 Then
						AddCellTableauNdC(wTab2(1), 7, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement))
					Else
						AddCellTableauNdC(wTab2(1), 5, PositionTexteInCell.Centre, String.Empty)
					End If
					Affich = False
					AddCellTableauNdC(wTab2(2), 7, PositionTexteInCell.Centre, CStr(i))
					AddCellTableauNdC(wTab2(3), 15, PositionTexteInCell.Centre, Format((xBarre(imin) + dX) * ALPHACRLIM, "0.0"))
					AddCellTableauNdC(wTab2(4), 15, PositionTexteInCell.Centre, Format((xBarre(imin) + dX) / L, "0.000"))
					If Math.Abs(NxT(imin) - EffortMax(1)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(imin) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(imin) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(VzT(imin) - EffortMax(2)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(VzT(imin) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(VzT(imin) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(MfT(imin) - EffortMax(3)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(MfT(imin) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(MfT(imin) / kUnitForce(0), "0.000"))
					End If
					'End 1
					InitLigneTableauNdC(7, HLIGNETABLE)

					' Middle row: both leading cells are blank and use the 5 variant, since this
					' row can be neither the first nor the last of the group.
					AddCellTableauNdC(wTab2(1), 5, PositionTexteInCell.Centre, String.Empty)
					AddCellTableauNdC(wTab2(2), 5, PositionTexteInCell.Centre, String.Empty)
					AddCellTableauNdC(wTab2(3), 15, PositionTexteInCell.Centre, Format((xBarre(ibid) + dX) * ALPHACRLIM, "0.0"))
					AddCellTableauNdC(wTab2(4), 15, PositionTexteInCell.Centre, Format((xBarre(ibid) + dX) / L, "0.000"))
					If Math.Abs(NxT(ibid) - EffortMax(1)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(ibid) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(ibid) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(VzT(ibid) - EffortMax(2)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(VzT(ibid) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(VzT(ibid) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(MfT(ibid) - EffortMax(3)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(MfT(ibid) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(MfT(ibid) / kUnitForce(0), "0.000"))
					End If
					'Ligne de la valeurs maxi
					InitLigneTableauNdC(7, HLIGNETABLE)
					' Last of the three rows. As in the two-sample case, Affich3 chooses 13 or 5
					' for the blank first cell.
					Affich3 = If((MyNote.nbLignes <= 56) AndAlso (i <> Element.ElementsEF(Element.ElementsEF.Count - 1)), False, True)
					AddCellTableauNdC(wTab2(1), (0 - CInt(Affich3)) * 8 + 1 + 4, PositionTexteInCell.Centre, String.Empty)
					AddCellTableauNdC(wTab2(2), 13, PositionTexteInCell.Centre, String.Empty)

					AddCellTableauNdC(wTab2(3), 15, PositionTexteInCell.Centre, Format((xBarre(imax) + dX) * ALPHACRLIM, "0.0"))
					AddCellTableauNdC(wTab2(4), 15, PositionTexteInCell.Centre, Format((xBarre(imax) + dX) / L, "0.000"))
					If Math.Abs(NxT(imax) - EffortMax(1)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(imax) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(imax) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(VzT(imax) - EffortMax(2)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(VzT(imax) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(VzT(imax) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(MfT(imax) - EffortMax(3)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(MfT(imax) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(MfT(imax) / kUnitForce(0), "0.000"))
					End If
				End If

				'Saut de page ?
				If MyNote.nbLignes > 56 Then
					' After the rows of bar i, a page break is taken once the line count passes
					' 56. Setting Affich to True makes the next row repeat the element name on the
					' new page.
					Affich = True
					' Closes the current table before breaking the page; the \TABLEAU line below
					' opens the next one.
					FinTableauNdC()
					SautePageNdC()
					' If five more lines would still pass 56 after the break, another page is
					' started before the legend and header are written.
					If MyNote.nbLignes + 5 > 56 Then
						SautePageNdC()
					End If
					AddLegendeTableau(50, Legende, True)
					' Reopens the table at offset 50 - CInt(nb / 2). CInt rounds halves to even,
					' so nb = 41 gives 50 - 20 = "30".
					AddLigneNDC("\TABLEAU " & Format(50 - CInt(nb / 2), "00"))
					' Three header rows are built with AddCellFondTableauNdC: an empty row, the
					' column titles, then the units. Each has seven cells using widths wTab2(1) to
					' wTab2(7).
					InitLigneTableauNdC(7, HLIGNETABLE)
					AddCellFondTableauNdC(wTab2(1), 7, PositionTexteInCell.Centre, String.Empty)
					AddCellFondTableauNdC(wTab2(2), 7, PositionTexteInCell.Centre, String.Empty)
					AddCellFondTableauNdC(wTab2(3), 7, PositionTexteInCell.Centre, String.Empty)
					AddCellFondTableauNdC(wTab2(4), 7, PositionTexteInCell.Centre, String.Empty)
					AddCellFondTableauNdC(wTab2(5), 7, PositionTexteInCell.Centre, String.Empty)
					AddCellFondTableauNdC(wTab2(6), 7, PositionTexteInCell.Centre, String.Empty)
					AddCellFondTableauNdC(wTab2(7), 7, PositionTexteInCell.Centre, String.Empty)

					InitLigneTableauNdC(7, HLIGNETABLE)
					AddCellFondTableauNdC(wTab2(1), 5, PositionTexteInCell.Centre, "\G" & str(9) & "\g")
					AddCellFondTableauNdC(wTab2(2), 5, PositionTexteInCell.Centre, "\G" & str(10) & "\g")
					AddCellFondTableauNdC(wTab2(3), 5, PositionTexteInCell.Centre, "\Gx/L\-B\=\g")
					AddCellFondTableauNdC(wTab2(4), 5, PositionTexteInCell.Centre, "\Gx/L\-E\=\g")
					AddCellFondTableauNdC(wTab2(5), 5, PositionTexteInCell.Centre, "\GN\-Ed\=\g")
					AddCellFondTableauNdC(wTab2(6), 5, PositionTexteInCell.Centre, "\GV\-Ed\=\g")
					AddCellFondTableauNdC(wTab2(7), 5, PositionTexteInCell.Centre, "\GM\-Ed\=\g")

					InitLigneTableauNdC(7, HLIGNETABLE)
					AddCellFondTableauNdC(wTab2(1), 13, PositionTexteInCell.Centre, String.Empty)
					AddCellFondTableauNdC(wTab2(2), 13, PositionTexteInCell.Centre, String.Empty)
					AddCellFondTableauNdC(wTab2(3), 13, PositionTexteInCell.Centre, String.Empty)
					AddCellFondTableauNdC(wTab2(4), 13, PositionTexteInCell.Centre, String.Empty)
					AddCellFondTableauNdC(wTab2(5), 13, PositionTexteInCell.Centre, "\IkN\i")
					AddCellFondTableauNdC(wTab2(6), 13, PositionTexteInCell.Centre, "\IkN\i")
					AddCellFondTableauNdC(wTab2(7), 13, PositionTexteInCell.Centre, "\IkN.m\i")
				End If

			Else
				' Full mode gives every sample of bar i its own row. Affich2 is reset for each
				' bar, so the bar number appears on the bar's first row.
				Affich2 = True
				For iPoint = 1 To coord.GetUpperBound(0)
					InitLigneTableauNdC(7, HLIGNETABLE)
					If Affich Then
						' The name column takes the 15 variant (13 when blank) before a page
						' break, or, with ConditionSautPage set, on the last sample of the
						' element's last bar. Otherwise it takes 7 (5 when blank).
						If MyNote.nbLignes > 56 OrElse (ConditionSautPage AndAlso (i = Element.ElementsEF(Element.ElementsEF.Count - 1) AndAlso iPoint = coord.GetUpperBound(0))) Then     'Saut de page après le dernier élément de portique : mettre les 15 lignes
							AddCellTableauNdC(wTab2(1), 15, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement))
						Else
							AddCellTableauNdC(wTab2(1), 7, PositionTexteInCell.Centre, MyBatiment.Portiques(iPortique).ListElementName(Langue)(iElement))
						End If
					Else
						If MyNote.nbLignes > 56 OrElse (ConditionSautPage AndAlso (i = Element.ElementsEF(Element.ElementsEF.Count - 1) AndAlso iPoint = coord.GetUpperBound(0))) Then     'Saut de page après le dernier élément de portique : mettre les 15 lignes
							AddCellTableauNdC(wTab2(1), 13, PositionTexteInCell.Centre, String.Empty)
						Else
							AddCellTableauNdC(wTab2(1), 5, PositionTexteInCell.Centre, String.Empty)
						End If
					End If
					If Affich2 Then
						' The bar-number column follows the same rule, except that the last sample
						' of the element's last bar always takes 15 or 13, whatever
						' ConditionSautPage is.
						If MyNote.nbLignes > 56 OrElse (i = Element.ElementsEF(Element.ElementsEF.Count - 1) AndAlso iPoint = coord.GetUpperBound(0)) Then     'Saut de page après le dernier élément de portique : mettre les 15 lignes
							AddCellTableauNdC(wTab2(2), 15, PositionTexteInCell.Centre, CStr(i))
						Else
							AddCellTableauNdC(wTab2(2), 7, PositionTexteInCell.Centre, CStr(i))
						End If
					Else
						If MyNote.nbLignes > 56 OrElse (i = Element.ElementsEF(Element.ElementsEF.Count - 1) AndAlso iPoint = coord.GetUpperBound(0)) Then     'Saut de page après le dernier élément de portique : mettre les 15 lignes
							AddCellTableauNdC(wTab2(2), 13, PositionTexteInCell.Centre, String.Empty)
						Else
							AddCellTableauNdC(wTab2(2), 5, PositionTexteInCell.Centre, String.Empty)
						End If
					End If
					' Only the first row of a bar, or of a new page, shows the name and the bar
					' number.
					Affich = False
					Affich2 = False
					AddCellTableauNdC(wTab2(3), 15, PositionTexteInCell.Centre, Format((xBarre(iPoint) + dX) * ALPHACRLIM, "0.0"))
					AddCellTableauNdC(wTab2(4), 15, PositionTexteInCell.Centre, Format((xBarre(iPoint) + dX) / L, "0.000"))
					' A value gets an asterisk when it equals its EffortMax entry within
					' Constants.ZERO, so several samples can be flagged for the same quantity.
					If Math.Abs(NxT(iPoint) - EffortMax(1)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(iPoint) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, Format(NxT(iPoint) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(VzT(iPoint) - EffortMax(2)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(6), 15, PositionTexteInCell.Centre, Format(VzT(iPoint) / kUnitForce(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(6), 15, PositionTexteInCell.Centre, Format(VzT(iPoint) / kUnitForce(0), "0.000"))
					End If
					If Math.Abs(MfT(iPoint) - EffortMax(3)) <= Constants.ZERO Then
						AddCellTableauNdC(wTab2(6), 15, PositionTexteInCell.Centre, Format(MfT(iPoint) / kUnitForce(0) / kUnitLongueur(0), "0.000") & "*")
					Else
						AddCellTableauNdC(wTab2(6), 15, PositionTexteInCell.Centre, Format(MfT(iPoint) / kUnitForce(0) / kUnitLongueur(0), "0.000"))
					End If

					' Page break inside a bar, taken only while more samples remain; after the
					' last sample no break is made here. Setting Affich and Affich2 makes both the
					' element name and the bar number reappear under the rewritten legend and
					' header rows.
					If MyNote.nbLignes > 56 AndAlso iPoint < coord.GetUpperBound(0) Then
						Affich = True
						Affich2 = True
						FinTableauNdC()
						SautePageNdC()
						If MyNote.nbLignes + 5 > 56 Then
							SautePageNdC()
						End If
						AddLegendeTableau(50, Legende, True)
						AddLigneNDC("\TABLEAU " & Format(50 - CInt(nb / 2), "00"))
						InitLigneTableauNdC(7, HLIGNETABLE)
						AddCellFondTableauNdC(wTab2(1), 7, PositionTexteInCell.Centre, String.Empty)
						AddCellFondTableauNdC(wTab2(2), 7, PositionTexteInCell.Centre, String.Empty)
						AddCellFondTableauNdC(wTab2(3), 7, PositionTexteInCell.Centre, String.Empty)
						AddCellFondTableauNdC(wTab2(4), 7, PositionTexteInCell.Centre, String.Empty)
						AddCellFondTableauNdC(wTab2(5), 7, PositionTexteInCell.Centre, String.Empty)
						AddCellFondTableauNdC(wTab2(6), 7, PositionTexteInCell.Centre, String.Empty)
						AddCellFondTableauNdC(wTab2(7), 7, PositionTexteInCell.Centre, String.Empty)

						InitLigneTableauNdC(7, HLIGNETABLE)
						AddCellFondTableauNdC(wTab2(1), 5, PositionTexteInCell.Centre, "\G" & str(9) & "\g")
						AddCellFondTableauNdC(wTab2(2), 5, PositionTexteInCell.Centre, "\G" & str(10) & "\g")
						AddCellFondTableauNdC(wTab2(3), 5, PositionTexteInCell.Centre, "\Gx/L\-B\=\g")
						AddCellFondTableauNdC(wTab2(4), 5, PositionTexteInCell.Centre, "\Gx/L\-E\=\g")
						AddCellFondTableauNdC(wTab2(5), 5, PositionTexteInCell.Centre, "\GN\-Ed\=\g")
						AddCellFondTableauNdC(wTab2(6), 5, PositionTexteInCell.Centre, "\GV\-Ed\=\g")
						AddCellFondTableauNdC(wTab2(7), 5, PositionTexteInCell.Centre, "\GM\-Ed\=\g")

						InitLigneTableauNdC(7, HLIGNETABLE)
						AddCellFondTableauNdC(wTab2(1), 13, PositionTexteInCell.Centre, String.Empty)
						AddCellFondTableauNdC(wTab2(2), 13, PositionTexteInCell.Centre, String.Empty)
						AddCellFondTableauNdC(wTab2(3), 13, PositionTexteInCell.Centre, String.Empty)
						AddCellFondTableauNdC(wTab2(4), 13, PositionTexteInCell.Centre, String.Empty)
						AddCellFondTableauNdC(wTab2(5), 13, PositionTexteInCell.Centre, "\IkN\i")
						AddCellFondTableauNdC(wTab2(6), 13, PositionTexteInCell.Centre, "\IkN\i")
						AddCellFondTableauNdC(wTab2(7), 13, PositionTexteInCell.Centre, "\IkN.m\i")
					End If
				Next
			End If

		Next
	End Sub

End Module
