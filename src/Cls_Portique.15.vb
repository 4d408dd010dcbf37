Option Strict Off
Option Explicit On

Imports System.Math
Imports Cticm_Analys2D_PTP

Partial Public Class Cls_Portique

	''' <summary>Calculer les sollicitations dans le portique (Moment fléchissant (MEd), effort tranchant (VEd), effort normal (NEd))</summary>
	''' <param name="iBarreEF">Numéro de la barre</param>
	''' <param name="x">Abscisse à laquelle calculer les sollicitations</param>
	''' <param name="XF">Position des éléments sur la barre</param>
	''' <param name="NEd">Effort normal aux positions XF</param>
	''' <param name="VEd">Effort tranchant aux positions XF</param>
	''' <param name="MEd">Moment fléchissant aux positions XF</param>
	''' <param name="U">Déplacement vertical aux positions XF</param>
	''' <param name="V">Déplacement horizontal aux positions XF</param>
	''' <param name="VP">Rotation aux positions XF</param>
	Sub SollicitationsEnX(ByVal iBarreEF As Integer, _
						  ByVal x As Double, _
						  ByVal XF() As Double, _
						  ByRef NEd() As Double, ByRef VEd() As Double, ByRef MEd() As Double, _
						  ByRef U() As Double, ByRef V() As Double, ByRef VP() As Double)

		' Fills index 0 of each result array with the value at abscissa x, interpolated linearly
		' between the two points XF(i) and XF(i+1) that bracket it. Points 1 to the upper bound
		' hold the known values. If XF has fewer than three elements, the loop never runs and
		' index 0 is left unchanged.
		Dim LongFinie As Double
		Dim alpha As Double

		Dim i As Integer

		alpha = ModeleEF.AngleBarre(iBarreEF)
		'Rechercher sur quel tronçon (xf(i), xf(i+1)) le moment est maximum
		For i = 1 To XF.GetUpperBound(0) - 1
			'actions nodales: l'abscisse x doit être entre xF(i) et xF(i+1)
			'plus contrainte due aux éléments rigides
			If (i = 1 AndAlso XF(i) > x) OrElse _
				(i = XF.GetUpperBound(0) - 1 AndAlso XF(i + 1) < x) OrElse _
				(XF(i) <= x AndAlso x <= XF(i + 1)) _
			Then

				'Moment maximum sur la barre: l'abscisse est xf(i)+x
				If i = 1 AndAlso XF(i) > x Then
					x = 0
				ElseIf i = XF.GetUpperBound(0) - 1 AndAlso XF(i + 1) < x Then
					x = XF(i + 1) - XF(i)
				Else
					' x is ByVal, so making it local to the segment does not change the caller's
					' value. Example: XF(i)=2, XF(i+1)=4, x=3 gives local x=1 and LongFinie=2, so
					' the result is the mean of the values at i and i+1.
					x = x - XF(i)
				End If
				LongFinie = XF(i + 1) - XF(i)

				'Moment fléchissant, effort tranchant et effort normal
				NEd(0) = (NEd(i + 1) - NEd(i)) / LongFinie * x + NEd(i)
				VEd(0) = (VEd(i + 1) - VEd(i)) / LongFinie * x + VEd(i)
				MEd(0) = (MEd(i + 1) - MEd(i)) / LongFinie * x + MEd(i)

				'Déplacements et rotations
				U(0) = (U(i + 1) - U(i)) / LongFinie * x + U(i) 'Déplacement vertical
				V(0) = (V(i + 1) - V(i)) / LongFinie * x + V(i) 'Déplacement horizontal
				VP(0) = (VP(i + 1) - VP(i)) / LongFinie * x + VP(i) 'Rotation

				Exit For
			End If
		Next i

	End Sub

	''' <summary>
	''' Afficher les messages d'erreur de l'analyse élément fini (EF)
	''' </summary>
	''' <param name="MyResultatsEF">Résultats de l'analyse EF</param>
	Sub ShowErrorEF(ByVal MyResultatsEF As Cls_ResultatsEF)

		Dim InfoBloc As cls_LinesOfFile
		Dim Dico As Dictionary(Of String, String)
		' English defaults, used when the language file lacks a key. Index 0 is never displayed.
		Dim strMessageErreur() As String = New String() {"", _
														 "Analysis completed !", _
														 "Element", _
														 "Unstable", _
														 "Unstable structure", _
														 "None positive determinant", _
														 "Node rotation", _
														 "excessive", _
														 "Unstable element", _
														 "Incompatible triangularised matrix", _
														 "Error", _
														 "Not convergent"}
		'Cherche les messages d'erreurs du bloc #FINITEELEMENT
		InfoBloc = New cls_LinesOfFile(FilePORTAL.Langue, "#FINITEELEMENT")
		Dico = New Dictionary(Of String, String)
		InfoBloc.CreationBloc(Dico)
		' The first missing key throws and the catch swallows it, so that entry and every later
		' one keep their English default.
		Try
			strMessageErreur(1) = Dico("COMPLETED")
			strMessageErreur(2) = Dico("ELEMENT")
			strMessageErreur(3) = Dico("UNSTABLE")
			strMessageErreur(4) = Dico("STRUCUNSTAB")
			strMessageErreur(5) = Dico("DETERMINANT")
			strMessageErreur(6) = Dico("NODEROTATION")
			strMessageErreur(7) = Dico("EXCESSIVE")
			strMessageErreur(8) = Dico("ELEMNUNSTAB")
			strMessageErreur(9) = Dico("INCOMPATIBLE")
			strMessageErreur(10) = Dico("ERROR")
			strMessageErreur(11) = Dico("NOTCONVERGENT")
		Catch ex As Exception
		Finally
			Dico.Clear()
		End Try

		With MyResultatsEF
			' Success needs both a zero code and convergence. A zero code without convergence
			' falls to Case Else and shows the not-convergent message.
			If (.CodeErreur = 0) AndAlso (.IsConvergent = True) Then
				MsgBox(strMessageErreur(1), vbInformation, InfoPORTAL.Titre)
			Else
				Select Case .CodeErreur
					Case 1011
						' Shows the text between the first and last space of TextErreur, leading
						' space included. Example: "Element 12 unstable" gives " 12".
						MsgBox(strMessageErreur(2) + " " + _
							   .TextErreur.Substring(.TextErreur.IndexOf(" "), _
								  .TextErreur.LastIndexOf(" ") - _
								  .TextErreur.IndexOf(" ")) + " " + _
								 strMessageErreur(3))
					Case 1021
						MsgBox(strMessageErreur(3) + " - " + strMessageErreur(5))
					Case 1023
						Dim strTemp As String
						strTemp = .TextErreur.Substring(0, .TextErreur.LastIndexOf(" "))
						MsgBox(strMessageErreur(4) + " - " + strMessageErreur(6) + " " + _
							   strTemp.Substring(strTemp.LastIndexOf(" ") + 1) + " " + strMessageErreur(7))
					Case 1026
						MsgBox(strMessageErreur(8))
					Case 1040
						MsgBox(strMessageErreur(3) + " - AlphaCr < 1")
					Case 1100
						MsgBox(strMessageErreur(9))
					Case Else
						If .CodeErreur = 0 Then
							MsgBox(strMessageErreur(11), MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, InfoPORTAL.Titre)
						Else
							' Shows TextErreur from its first space onward.
							MsgBox(strMessageErreur(10) + " " + .TextErreur.Substring(.TextErreur.IndexOf(" ")))
						End If

				End Select
			End If
		End With

	End Sub

	''' <summary>
	''' Nmax, Tmax, Mmax and Umax only ever grow here and are not reset. Their peaks therefore carry
	''' over from any earlier call, and the caller must zero them to get the peaks of this run
	''' alone.
	''' </summary>
	Private Sub FindMaxDiagrams(ByVal TypeResultat As Enu_TypeResultats, _
								ByVal TypeAnalyse As Enu_TypeAnalyses, _
								ByVal TypeImperfection As Enu_TypeImperfections)

		Dim XF() As PointD = Nothing
		Dim XG() As Double = Nothing
		Dim MEd() As Double = Nothing, VEd() As Double = Nothing, NEd() As Double = Nothing
		Dim MED9() As Double = Nothing, VED9() As Double = Nothing, NED9() As Double = Nothing
		Dim U() As Double = Nothing

		Dim iCombi As Integer, iBarre As Integer

		For iCombi = 1 To nbCombinaisonsEF(TypeResultat, TypeAnalyse, TypeImperfection)
			For iBarre = 1 To ModeleEF.BARRES.NBT
				Call Sollicitations(TypeResultat, TypeAnalyse, TypeImperfection, _
									iCombi, iBarre, XF, XG, MEd, VEd, NEd, MED9, VED9, NED9, U, False)
				If Abs(U(1)) > Nmax Then Nmax = Abs(U(1))
				If Abs(U(2)) > Tmax Then Tmax = Abs(U(2))
				If Abs(U(3)) > Mmax Then Mmax = Abs(U(3))
				If Abs(U(4)) > Umax Then Umax = Abs(U(4))
			Next iBarre
		Next iCombi

	End Sub

	''' <summary>
	''' Calculer le nombre de sous cas par cas de charge elementaire à l'état limite ultime et à l'etat limite de service
	''' </summary>
	''' <returns>Le nombre de sous-cas de charge</returns>
	Function nbCasChargesElementairesAffiches() As Integer

		Dim iCas As Integer

		nbCasChargesElementairesAffiches = 0
		For iCas = 0 To CasCharges.Count - 1
			If CasCharges.Item(iCas).lActive Then
				' At the Personalisee detail level, only cases flagged lDisplayResults are
				' counted. At any other level, every active case is counted.
				If InfoPORTAL.DetailNDC <> Enum_NiveauDetailNDC.Personalisee OrElse CasCharges.Item(iCas).lDisplayResults Then
					' A seismic case expands into one sub-case per displayed seismic ELU
					' combination, and may add zero. With no active ELU combination it counts as a
					' single case. Example: two ordinary cases plus one seismic case with three
					' displayed seismic combinations gives 5.
					If CasCharges.Item(iCas).Type = Enu_TypeCasCharges.Seisme AndAlso nbCombinaisonsELU() > 0 Then
						nbCasChargesElementairesAffiches = nbCasChargesElementairesAffiches + nbCasSEISMEAffiches()
					Else
						nbCasChargesElementairesAffiches = nbCasChargesElementairesAffiches + 1
					End If
				End If
			End If
		Next iCas

	End Function

	''' <summary>
	''' Calculer le nombre de cas de charges elementaires à l'état limite ultime et à l'etat limite de service
	''' </summary>
	''' <returns>Le nombre de cas de charge</returns>
	Function nbCasChargesElementaires() As Integer

		Dim iCas As Integer

		nbCasChargesElementaires = 0
		For iCas = 0 To CasCharges.Count - 1
			If CasCharges.Item(iCas).lActive Then
				' Same expansion as the displayed count, but it uses every active seismic ELU
				' combination and ignores lDisplayResults.
				If CasCharges.Item(iCas).Type = Enu_TypeCasCharges.Seisme AndAlso nbCombinaisonsELU() > 0 Then
					nbCasChargesElementaires = nbCasChargesElementaires + nbCasSEISME()
				Else
					nbCasChargesElementaires = nbCasChargesElementaires + 1
				End If
			End If
		Next iCas

	End Function

	''' <summary>
	''' Retourne le nombre de combinaisons à l'ELU affichées en sortie.
	''' </summary>
	''' <returns>Le nombre de combinaisons à afficher à l'ELU</returns>
	Function nbCombinaisonsELUAffichees() As Integer

		Dim iCombi As Integer

		nbCombinaisonsELUAffichees = 0
		For iCombi = 0 To CombinaisonsELU.Count - 1
			If CombinaisonsELU.Item(iCombi).lActive AndAlso CombinaisonsELU.Item(iCombi).lDisplayResults Then nbCombinaisonsELUAffichees = nbCombinaisonsELUAffichees + 1
		Next iCombi

	End Function

	''' <summary>
	''' Retourne le nombre de combinaisons à l'ELU actives.
	''' </summary>
	''' <returns>Le nombre de combinaisons actives à l'ELU</returns>
	Function nbCombinaisonsELU() As Integer

		Dim iCombi As Integer

		nbCombinaisonsELU = 0
		For iCombi = 0 To CombinaisonsELU.Count - 1
			If CombinaisonsELU.Item(iCombi).lActive Then nbCombinaisonsELU = nbCombinaisonsELU + 1
		Next iCombi

	End Function

	''' <summary>
	''' Retourne le nombre de combinaisons EF liées à une combinaison E à l'ELU
	''' 2 cas de charges à l'ELU x 4 cas SEISME
	''' </summary>
	''' <returns>Le nombre de combinaisons liées à une combinaison à l'ELU</returns>
	Function nbCasSEISME() As Integer

		Dim iCombi As Integer

		nbCasSEISME = 0
		For iCombi = 0 To CombinaisonsELU.Count - 1
			If CombinaisonsELU.Item(iCombi).lActive AndAlso _
			  CombinaisonsELU.Item(iCombi).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then
				nbCasSEISME = nbCasSEISME + 1
			End If
		Next iCombi

	End Function

	''' <summary>
	''' Retourne le nombre de combinaisons EF affichables liées à une combinaison E à l'ELU
	''' 2 cas de charges à l'ELU x 4 cas SEISME
	''' </summary>
	''' <returns>Le nombre de combinaisons liées à une combinaison à l'ELU</returns>
	Function nbCasSEISMEAffiches() As Integer

		Dim iCombi As Integer

		nbCasSEISMEAffiches = 0
		For iCombi = 0 To CombinaisonsELU.Count - 1
			If CombinaisonsELU.Item(iCombi).lActive AndAlso _
			  CombinaisonsELU.Item(iCombi).lDisplayResults AndAlso _
			  CombinaisonsELU.Item(iCombi).TypeCombSEISME <> enu_TypeCombSEISME.pasSEIME Then
				nbCasSEISMEAffiches = nbCasSEISMEAffiches + 1
			End If
		Next iCombi

	End Function


	''' <summary>
	''' Retourne le nombre de combinaisons à l'ELS affichées en sortie.
	''' </summary>
	''' <returns>Le nombre de combinaisons à afficher à l'ELS</returns>
	Function nbCombinaisonsELSAffichees() As Integer

		Dim iCombi As Integer

		nbCombinaisonsELSAffichees = 0
		For iCombi = 0 To CombinaisonsELS.Count - 1
			If CombinaisonsELS.Item(iCombi).lActive AndAlso CombinaisonsELS.Item(iCombi).lDisplayResults Then nbCombinaisonsELSAffichees = nbCombinaisonsELSAffichees + 1
		Next iCombi

	End Function

	''' <summary>
	''' Retourne le nombre de combinaisons à l'ELS actives.
	''' </summary>
	''' <returns>Le nombre de combinaisons actives à l'ELS</returns>
	Function nbCombinaisonsELS() As Integer

		Dim iCombi As Integer

		nbCombinaisonsELS = 0
		For iCombi = 0 To CombinaisonsELS.Count - 1
			If CombinaisonsELS.Item(iCombi).lActive Then nbCombinaisonsELS = nbCombinaisonsELS + 1
		Next iCombi

	End Function

	''' <summary>
	''' Retourne le nombre de combinaisons à l'ELU à calculer du fait
	''' d'imperfections du 1er et/ou 2eme ordre.
	''' </summary>
	''' <returns>Le nombre de combinaisons à calculer à l'ELU</returns>
	Function nbCombinaisonsELUACalculer(ByVal TypeImperfection As Enu_TypeImperfections) As Integer

		Dim iCombi As Integer

		nbCombinaisonsELUACalculer = 0
		For iCombi = 0 To CombinaisonsELU.Count - 1
			If CombinaisonsELU.Item(iCombi).lResultatNonCombinable(TypeImperfection) Then nbCombinaisonsELUACalculer = nbCombinaisonsELUACalculer + 1
		Next iCombi

	End Function

	''' <summary>Appliquer les charges sur le modèle élément finis</summary>
	''' <param name="MyChargesEF">Charges</param>
	Private Sub AppliquerChargesModeleEF(ByRef MyChargesEF As Cls_ChargesEF, _
										 ByVal TypeResultat As Enu_TypeResultats, _
										 ByVal TypeAnalyse As Enu_TypeAnalyses, _
										 ByVal TypeImperfection As Enu_TypeImperfections, _
										 ByVal MylActorere As Boolean)

		' Every result type other than ELU goes to the elementary-case routine. TypeAnalyse and
		' TypeImperfection are used only for ELU.
		If TypeResultat = Enu_TypeResultats.ELU Then
			AppliquerChargesModeleEF_ELU(MyChargesEF, TypeAnalyse, TypeImperfection, MylActorere)
		Else 'CAS ELEMENTAIRE ELS ET SEISME
			AppliquerChargesModeleEF_CasElementaire(MyChargesEF, MylActorere)
		End If

	End Sub

End Class
