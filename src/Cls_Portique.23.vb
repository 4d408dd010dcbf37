' Appends the restraint section of one portal frame to the caller's list of text lines. It writes
' a header, then a count line for each column, beam, in-bay element and parapet, each followed by
' an X line and a TYPE line per restraint. In every Maintiens list the first and last entries are
' skipped, so only inner entries are written. Columns also skip entries flagged lDefaut, which
' needs a separate counting pass, and a blank line closes the section.
Option Strict Off
Option Explicit On

Partial Public Class Cls_Portique

    ''' <summary>
    ''' iPortique only numbers the header, one-based; all restraint data comes from this instance's
    ''' collections, and Lines is appended to without being cleared.
    ''' </summary>
    Public Sub SavePortique_Maintiens(ByVal iPortique As Integer, ByRef Lines As List(Of String))
        Dim ipot As Integer
        Dim ipou As Integer
        Dim i As Integer
        Dim iNbre As Integer
        Dim k As Integer

        Lines.Add("#PORTALFRAME " & iPortique + 1 & " RESTRAINTS") '1

        For k = 0 To Poteaux.Count - 1
            iNbre = 0
            ' This first pass only counts, because the NBRESTRAINTS line must come before the
            ' restraints it counts; with four entries whose two inner ones are both non-default,
            ' the count is 2.
            For ipot = 1 To Poteaux(k).Maintiens.Count - 2
                If Not Poteaux(k).Maintiens(ipot).lDefaut Then
                    iNbre += 1
                End If
            Next
            Lines.Add("COLUMN " & k + 1 & " NBRESTRAINTS        = " & iNbre) '2
            iNbre = 0
            For ipot = 1 To Poteaux(k).Maintiens.Count - 2
                If Not Poteaux(k).Maintiens(ipot).lDefaut Then
                    ' iNbre restarts at zero, so written restraints are numbered 1 to n over
                    ' non-default entries only, matching the count line.
                    iNbre += 1
                    Lines.Add("COLUMN " & k + 1 & " RESTRAINT " & iNbre & " X       = " & Poteaux(k).Maintiens(ipot).Position) '3*nbre
                    Lines.Add("COLUMN " & k + 1 & " RESTRAINT " & iNbre & " TYPE    = " & Poteaux(k).Maintiens(ipot).Type) '4*nbre
                End If
            Next
        Next k

        'Poutres
        For ipou = 0 To Poutres.Count - 1
            ' Beams have no lDefaut filter, so the count is simply Count - 2 and numbering follows
            ' the list index.
            Lines.Add("BEAM " & ipou + 1 & " NBRESTRAINTS          = " & Poutres(ipou).Maintiens.Count - 2) '5
            For i = 1 To Poutres(ipou).Maintiens.Count - 2
                Lines.Add("BEAM " & ipou + 1 & " RESTRAINT " & i & " X         = " & Poutres(ipou).Maintiens(i).Position)
                Lines.Add("BEAM " & ipou + 1 & " RESTRAINT " & i & " TYPE      = " & Poutres(ipou).Maintiens(i).Type)
            Next i
        Next ipou

        'Poteaux faitage
        For k = 0 To Poteaux.Count - 2
            ' k runs to Poteaux.Count - 2, one slot per gap between adjacent columns;
            ' ElementEnTravee(k) decides whether bay k+1 writes an apex column, a floor beam or
            ' nothing.
            If ElementEnTravee(k) = enu_ElementEnTravee.PoteauFaitage Then
                Lines.Add("APEXCOL " & k + 1 & " NBRESTRAINTS       = " & PoteauxFaitage(k).Maintiens.Count - 2) '5 suivant
                For i = 1 To PoteauxFaitage(k).Maintiens.Count - 2
                    Lines.Add("APEXCOL " & k + 1 & " RESTRAINT " & i & " X      = " & PoteauxFaitage(k).Maintiens(i).Position)
                    Lines.Add("APEXCOL " & k + 1 & " RESTRAINT " & i & " TYPE   = " & PoteauxFaitage(k).Maintiens(i).Type)
                Next i
            End If

            'Poutres plancher
            If ElementEnTravee(k) = enu_ElementEnTravee.PoutrePlancher Then
                Lines.Add("FLOORBEAM " & k + 1 & " NBRESTRAINTS     = " & PoutresPlancher(k).Maintiens.Count - 2) '5 suivant
                For i = 1 To PoutresPlancher(k).Maintiens.Count - 2
                    Lines.Add("FLOORBEAM " & k + 1 & " RESTRAINT " & i & " X    = " & PoutresPlancher(k).Maintiens(i).Position)
                    Lines.Add("FLOORBEAM " & k + 1 & " RESTRAINT " & i & " TYPE = " & PoutresPlancher(k).Maintiens(i).Type)
                Next i
            End If

        Next k
        'Acrotère gauche
        Lines.Add("PARAPET LEFT NBRESTRAINTS    = " & AcrotereGauche.Maintiens.Count - 2) 'suivant
        ' The same inner-entry rule applies as for beams.
        For i = 1 To AcrotereGauche.Maintiens.Count - 2
            Lines.Add("PARAPET LEFT RESTRAINT " & i & " X    = " & AcrotereGauche.Maintiens(i).Position)
            Lines.Add("PARAPET LEFT RESTRAINT " & i & " TYPE        = " & AcrotereGauche.Maintiens(i).Type)
        Next i

        'Acrotère droite
        Lines.Add("PARAPET RIGHT NBRESTRAINTS   = " & AcrotereDroite.Maintiens.Count - 2) 'suivant
        For i = 1 To AcrotereDroite.Maintiens.Count - 2
            Lines.Add("PARAPET RIGHT RESTRAINT " & i & " X   = " & AcrotereDroite.Maintiens(i).Position)
            Lines.Add("PARAPET RIGHT RESTRAINT " & i & " TYPE       = " & AcrotereDroite.Maintiens(i).Type)
        Next i

        ' The empty line ends this frame's restraint section.
        Lines.Add(String.Empty)
    End Sub

End Class
