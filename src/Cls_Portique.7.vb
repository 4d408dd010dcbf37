' Draws text labels on a Graphics surface that state a verification result for each member of the
' portal frame. The members are the columns, the two beam halves of every span, a floor beam or
' ridge post where a span has one, and optionally the two parapets. Under ELU each label's text
' and colour come from ULSCriterionValue. Under ELS the label is a length-over-deflection ratio
' followed by the governing SLS combination number. Member geometry and results are read from
' class state (Poteaux, Poutres, PoutresPlancher, PoteauxFaitage, the parapets, ModeleEF), and one
' Txt string and one flag are reused for every member in turn.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Collections.Generic

Partial Public Class Cls_Portique

    ''' <summary>
    ''' Under ELU, Critere is passed straight to ULSCriterionValue. Under ELS, Critere 1 selects
    ''' u_wmax and 2 selects w3max; columns handle only 1 and ridge posts neither. MylAcrotere adds
    ''' the parapet labels.
    ''' </summary>
    Private Sub DrawCriteria(ByRef MyGr As Graphics, ByVal MyParAff As struc_Affichage, ByVal TypeCombinaison As Enu_TypeCombinaison, ByVal Critere As Integer, ByVal MylAcrotere As Boolean)
        Dim haut As Double
        Dim FilePortique As cls_LinesOfFile
        Const sEtatLimiteService As String = "SLS"
        Dim Langue As String
        Dim i As Integer
        Dim MyStringBlock As Dictionary(Of String, String)

        ' Reads the localized #CLSPORTIQUE block and looks up the "SLS" key. A missing key throws,
        ' the exception is swallowed, and Finally clears the dictionary either way.
        FilePortique = New cls_LinesOfFile(FilePORTAL.Langue, "#CLSPORTIQUE")
        MyStringBlock = New Dictionary(Of String, String)
        FilePortique.CreationBloc(MyStringBlock)
        Try
            Langue = MyStringBlock(sEtatLimiteService)
        Catch ex As Exception
        Finally
            MyStringBlock.Clear()
        End Try
        '--------------------
        Dim bEspacementMax As Boolean
        ' Blue is the normal label colour and red marks a member whose ULSCriterionValue call set
        ' bEspacementMax. Both brushes are disposed at the end of the method.
        Dim maBrush1 As New SolidBrush(Color.Blue)
        Dim maBrush2 As New SolidBrush(Color.Red)
        Dim kColorBrush As SolidBrush
        Dim NbSpan As Integer
        Dim Txt As String
        ' NbSpan is the index of the last column, so columns run 0..NbSpan and spans run
        ' 0..NbSpan-1. With 3 columns, NbSpan is 2 and there are two spans.
        NbSpan = Poteaux.Count - 1
        Txt = String.Empty
        ' Txt and bEspacementMax are shared by all members. Each ULSCriterionValue call supplies
        ' both before they are read, and each ELS branch assigns Txt before drawing.
        bEspacementMax = False
        With ModeleEF
            '-------------
            'Poteaux
            '-------------
            For i = 0 To NbSpan
                Select Case TypeCombinaison
                    Case Enu_TypeCombinaison.ELU
                        ' The label text and the red/blue choice both come back through the
                        ' ByRef-style arguments Txt and bEspacementMax.
                        ULSCriterionValue(Poteaux(i), Critere, Txt, bEspacementMax)
                        If bEspacementMax Then
                            kColorBrush = maBrush2
                        Else
                            kColorBrush = maBrush1
                        End If
                        ' AndAlso tests i < NbSpan first, so ElementEnTravee, which is indexed by
                        ' span, is not consulted for the last column.
                        If i < NbSpan AndAlso ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                            Dim YPotelet As Double
                            Dim YPoutre As Double
                            ' Where a floor beam meets column i, the column has two finite
                            ' elements. YPotelet is the y of node 1 of the lower element, and
                            ' YPoutre is the rise from there to node 1 of the upper element. The
                            ' label goes at mid-height of the longer part, measured from y = 0:
                            ' YPotelet 3 and an upper end at 5 give YPoutre 2, so the label is
                            ' placed at y = 1.5.
                            YPotelet = .yNode(.ConnecElem(Poteaux(i).ElementsEF(0), 1))
                            YPoutre = .yNode(.ConnecElem(Poteaux(i).ElementsEF(1), 1)) - YPotelet
                            If YPotelet > YPoutre Then
                                AddTexte(MyGr, kColorBrush, Txt, MyFontBold, (Poteaux(i).Noeud(0).X + Poteaux(i).Noeud(1).X) / 2, YPotelet / 2, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Middle)
                            Else
                                AddTexte(MyGr, kColorBrush, Txt, MyFontBold, (Poteaux(i).Noeud(0).X + Poteaux(i).Noeud(1).X) / 2, YPotelet + YPoutre / 2, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Middle)
                            End If
                        Else
                            ' Without a floor beam, the label sits at the midpoint between the
                            ' column's two nodes.
                            AddTexte(MyGr, kColorBrush, Txt, MyFontBold, (Poteaux(i).Noeud(0).X + Poteaux(i).Noeud(1).X) / 2, (Poteaux(i).Noeud(0).Y + Poteaux(i).Noeud(1).Y) / 2, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Middle)
                        End If
                    Case Enu_TypeCombinaison.ELS
                        Select Case Critere
                            Case 1
                                ' Deflections smaller than Constants.ZERO print as zero, so the
                                ' ratio below never divides by zero.
                                If Math.Abs(Poteaux(i).u_wmax.Valeur) < Constants.ZERO Then
                                    Txt = Chr(124) & " u" & Chr(124) & " = 0"
                                Else
                                    ' Format "0" rounds the length-over-deflection ratio to a
                                    ' whole number, and the combination's iName is padded to three
                                    ' digits. Length 6, u_wmax -0.02 and combination 7 give " H /
                                    ' 300 (SLS007)".
                                    Txt = " H / " & _
                                          Format((Poteaux(i).Longueur / Math.Abs(Poteaux(i).u_wmax.Valeur)), "0") & _
                                          " (" & sEtatLimiteService & Format(CombinaisonsELS.Item(Poteaux(i).u_wmax.iComb).iName, "000") & ")"
                                End If
                                ' ELS column labels are anchored at node 1, not at the column's
                                ' midpoint.
                                AddTexte(MyGr, maBrush1, Txt, MyFontNormal, Poteaux(i).Noeud(1).X, Poteaux(i).Noeud(1).Y, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                        End Select
                End Select
            Next i
            '-------------
            'Poutres
            '-------------
            For i = 0 To NbSpan - 1
                Select Case TypeCombinaison
                    Case Enu_TypeCombinaison.ELU
                        ULSCriterionValue(Poutres(2 * i), Critere, Txt, bEspacementMax)
                        If bEspacementMax Then
                            kColorBrush = maBrush2
                        Else
                            kColorBrush = maBrush1
                        End If
                        ' The first half's label is left-aligned at its midpoint.
                        AddTexte(MyGr, kColorBrush, Txt, MyFontBold, (Poutres(2 * i).Noeud(0).X + Poutres(2 * i).Noeud(1).X) / 2, (Poutres(2 * i).Noeud(0).Y + Poutres(2 * i).Noeud(1).Y) / 2, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                        ULSCriterionValue(Poutres(2 * i + 1), Critere, Txt, bEspacementMax)

                        If bEspacementMax Then
                            kColorBrush = maBrush2
                        Else
                            kColorBrush = maBrush1
                        End If
                        ' The second half's label is right-aligned, mirroring the first.
                        AddTexte(MyGr, kColorBrush, Txt, MyFontBold, (Poutres(2 * i + 1).Noeud(0).X + Poutres(2 * i + 1).Noeud(1).X) / 2, (Poutres(2 * i + 1).Noeud(0).Y + Poutres(2 * i + 1).Noeud(1).Y) / 2, 0, MyParAff, HorizontalAlignment.Right, VerticalAlignement.Top)

                    Case Enu_TypeCombinaison.ELS
                        ' For ELS beams, the numerator is the difference between yPoteau for
                        ' columns i+1 and i, not the beam's Longueur. Only the first half,
                        ' Poutres(2*i), is checked.
                        haut = yPoteau(i + 1, MyBatiment) - yPoteau(i, MyBatiment)

                        Select Case Critere
                            Case 1
                                If Math.Abs(Poutres(2 * i).u_wmax.Valeur) < Constants.ZERO Then
                                    Txt = Chr(124) & " w" & Chr(124) & " = 0"
                                Else
                                    ' + binds tighter than &, so i + 1 is summed before
                                    ' concatenation; span 0 prints " L1".
                                    Txt = " L" & i + 1 & " / " & _
                                          Format((haut / Math.Abs(Poutres(2 * i).u_wmax.Valeur)), "0") & _
                                          " (" & sEtatLimiteService & Format(CombinaisonsELS.Item(Poutres(2 * i).u_wmax.iComb).iName, "000") & ")"
                                End If
                            Case 2
                                If Math.Abs(Poutres(2 * i).w3max.Valeur) < Constants.ZERO Then
                                    Txt = Chr(124) & " w3" & Chr(124) & " = 0"
                                Else
                                    Txt = " L" & i + 1 & " / " & _
                                          Format((haut / Math.Abs(Poutres(2 * i).w3max.Valeur)), "0") & _
                                          " (" & sEtatLimiteService & Format(CombinaisonsELS.Item(Poutres(2 * i).w3max.iComb).iName, "000") & ")"
                                End If
                        End Select
                        ' This AddTexte sits after the inner Select and is reached for every
                        ' Critere value. It anchors at node 1 of the first half, bottom-aligned.
                        AddTexte(MyGr, maBrush1, Txt, MyFontNormal, Poutres(2 * i).Noeud(1).X, Poutres(2 * i).Noeud(1).Y, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Bottom)
                End Select
            Next i
            '-------------
            'Poutres Plancher et Poteau Faitage en charpente
            '-------------
            For i = 0 To NbSpan - 1
                ' Only spans flagged PoutrePlancher or PoteauFaitage get an extra label.
                ' PoutresPlancher and PoteauxFaitage are indexed by span.
                If ElementEnTravee(i) = enu_ElementEnTravee.PoutrePlancher Then
                    Select Case TypeCombinaison
                        Case Enu_TypeCombinaison.ELU
                            ULSCriterionValue(PoutresPlancher(i), Critere, Txt, bEspacementMax)
                            If bEspacementMax Then
                                kColorBrush = maBrush2
                            Else
                                kColorBrush = maBrush1
                            End If
                            ' Floor beam ULS labels are centred horizontally on the beam's
                            ' midpoint.
                            AddTexte(MyGr, kColorBrush, Txt, MyFontBold, (PoutresPlancher(i).Noeud(0).X + PoutresPlancher(i).Noeud(1).X) / 2, (PoutresPlancher(i).Noeud(0).Y + PoutresPlancher(i).Noeud(1).Y) / 2, 0, MyParAff, HorizontalAlignment.Center, VerticalAlignement.Top)
                        Case Enu_TypeCombinaison.ELS
                            Select Case Critere
                                Case 1
                                    If Math.Abs(PoutresPlancher(i).u_wmax.Valeur) < Constants.ZERO Then
                                        Txt = Chr(124) & " w" & Chr(124) & " = 0"
                                    Else
                                        ' Floor beams use their own Longueur as the ratio
                                        ' numerator, unlike the rafters above.
                                        Txt = " L" & i + 1 & " / " & _
                                              Format((PoutresPlancher(i).Longueur / Math.Abs(PoutresPlancher(i).u_wmax.Valeur)), "0") & _
                                              " (" & sEtatLimiteService & Format(CombinaisonsELS.Item(PoutresPlancher(i).u_wmax.iComb).iName, "000") & ")"
                                    End If
                                Case 2
                                    If Math.Abs(PoutresPlancher(i).w3max.Valeur) < Constants.ZERO Then
                                        Txt = Chr(124) & " w3" & Chr(124) & " = 0"
                                    Else
                                        Txt = " L" & i + 1 & " / " & _
                                              Format((PoutresPlancher(i).Longueur / Math.Abs(PoutresPlancher(i).w3max.Valeur)), "0") & _
                                              " (" & sEtatLimiteService & Format(CombinaisonsELS.Item(PoutresPlancher(i).w3max.iComb).iName, "000") & ")"
                                    End If
                            End Select
                            ' The floor beam's ELS label sits at its midpoint, bottom-aligned, for
                            ' both Critere values.
                            AddTexte(MyGr, maBrush1, Txt, MyFontNormal, (PoutresPlancher(i).Noeud(0).X + PoutresPlancher(i).Noeud(1).X) / 2, (PoutresPlancher(i).Noeud(0).Y + PoutresPlancher(i).Noeud(1).Y) / 2, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Bottom)
                    End Select

                ElseIf Me.ElementEnTravee(i) = enu_ElementEnTravee.PoteauFaitage Then
                    'Poteau Faitage en charpente
                    Select Case TypeCombinaison
                        Case Enu_TypeCombinaison.ELU
                            ULSCriterionValue(PoteauxFaitage(i), Critere, Txt, bEspacementMax)
                            If bEspacementMax Then
                                kColorBrush = maBrush2
                            Else
                                kColorBrush = maBrush1
                            End If
                            AddTexte(MyGr, kColorBrush, Txt, MyFontBold, (PoteauxFaitage(i).Noeud(0).X + PoteauxFaitage(i).Noeud(1).X) / 2, (PoteauxFaitage(i).Noeud(0).Y + PoteauxFaitage(i).Noeud(1).Y) / 2, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Middle)
                        ' This ELS branch has no body, so ridge posts get no label under ELS.
                        Case Enu_TypeCombinaison.ELS

                    End Select
                End If
            Next i
            '-------------
            'Acrotère Gauche et droit
            '-------------
            If MylAcrotere Then
                ' Parapets are labelled only under ELU, left then right, each recomputing Txt and
                ' the colour.
                If TypeCombinaison = Enu_TypeCombinaison.ELU Then
                    ULSCriterionValue(AcrotereGauche, Critere, Txt, bEspacementMax)
                    If bEspacementMax Then
                        kColorBrush = maBrush2
                    Else
                        kColorBrush = maBrush1
                    End If
                    AddTexte(MyGr, kColorBrush, Txt, MyFontBold, (AcrotereGauche.Noeud(0).X + AcrotereGauche.Noeud(1).X) / 2, (AcrotereGauche.Noeud(0).Y + AcrotereGauche.Noeud(1).Y) / 2, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                    ULSCriterionValue(AcrotereDroite, Critere, Txt, bEspacementMax)
                    If bEspacementMax Then
                        kColorBrush = maBrush2
                    Else
                        kColorBrush = maBrush1
                    End If
                    AddTexte(MyGr, kColorBrush, Txt, MyFontBold, (AcrotereDroite.Noeud(0).X + AcrotereDroite.Noeud(1).X) / 2, (AcrotereDroite.Noeud(0).Y + AcrotereDroite.Noeud(1).Y) / 2, 0, MyParAff, HorizontalAlignment.Left, VerticalAlignement.Top)
                End If
            End If
        End With
        ' Both brushes are released after the last AddTexte call that uses them.
        maBrush1.Dispose()
        maBrush2.Dispose()
    End Sub

End Class
