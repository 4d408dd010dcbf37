' Writes one row of a nodal displacement table (case, node, DX, DY, RZ) into the calculation note.
' When the page passes 56 lines, it also closes the table, breaks the page and reopens the table
' with its legend and three-row header. The ByRef lNewLine flag carries state between successive
' calls, so rows must be written in order through the same variable.
Option Strict Off
Option Explicit On

Imports System
Imports System.Math

Partial Module Mod_NoteCalcul 


#Region "EditeDeplacements_Element"
    Private Sub EditeDeplacements_Element(ByVal iPortique As Integer, ByVal iCasEF As Integer, ByVal wTab2() As Integer, _
                                              ByVal R() As Double, ByVal iNode As Integer, _
                                              ByVal CaseName As String, ByVal SautCond1 As Boolean, ByVal SautCond2 As Boolean, _
                                              ByVal Legende As String, ByVal str_Case As String, ByVal str_Node As String, _
                                              ByRef lNewLine As Boolean)

        ' Width is summed from index 1 on, so index 0 is ignored. It centres the table on a
        ' 100-wide line: widths summing 60 give 50 - 30 = 20, written as "20".
        Dim TlargTableau As Integer = 0
        For i = 1 To wTab2.GetUpperBound(0)
            TlargTableau = TlargTableau + wTab2(i)
        Next

        ' The case name appears only when lNewLine is set, so it shows on the first row of a group
        ' or page and later rows leave the cell blank. The style code differs when this row is the
        ' last before a break: past 56 lines, or both jump conditions true.
        If lNewLine Then
            lNewLine = False
            If MyNote.nbLignes > 56 OrElse (SautCond1 AndAlso SautCond2) Then
                AddCellTableauNdC(wTab2(1), 15, PositionTexteInCell.Centre, CaseName)
            Else
                AddCellTableauNdC(wTab2(1), 7, PositionTexteInCell.Centre, CaseName)
            End If
        Else
            If MyNote.nbLignes > 56 OrElse (SautCond1 AndAlso SautCond2) Then
                AddCellTableauNdC(wTab2(1), 13, PositionTexteInCell.Centre, String.Empty)
            Else
                AddCellTableauNdC(wTab2(1), 5, PositionTexteInCell.Centre, String.Empty)
            End If
        End If
        AddCellTableauNdC(wTab2(2), 15, PositionTexteInCell.Centre, iNode)
        ' DX and DY are divided by kUnitLongueur(2) and shown with one decimal; RZ goes through
        ' GetStringWithUnit as dimensionless.
        AddCellTableauNdC(wTab2(3), 15, PositionTexteInCell.Centre, Format(R(1) / kUnitLongueur(2), "0.0"))
        AddCellTableauNdC(wTab2(4), 15, PositionTexteInCell.Centre, Format(R(2) / kUnitLongueur(2), "0.0"))
        AddCellTableauNdC(wTab2(5), 15, PositionTexteInCell.Centre, GetStringWithUnit(R(3), enu_TypeVariable.SansDimension, False))

        ' SautCond1 suppresses this restart. Setting lNewLine makes the next row repeat the case
        ' name at the top of the new page.
        If MyNote.nbLignes > 56 AndAlso Not SautCond1 Then
            lNewLine = True
            FinTableauNdC()
            SautePageNdC()
            ' Breaks the page again if the legend and header lines would still push it past 56.
            If MyNote.nbLignes + 5 > 56 Then
                SautePageNdC()
            End If

            AddLegendeTableau(50, Legende, True)
            AddLigneNDC("\TABLEAU " & Format((50 - CInt(TlargTableau / 2)), "00"))
            ' Rebuilds the header as three rows: a blank row, the column titles using the passed
            ' case and node labels, then units.
            InitLigneTableauNdC(5, HLIGNETABLE)
            AddCellFondTableauNdC(wTab2(1), 7, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(2), 7, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(3), 7, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(4), 7, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(5), 7, PositionTexteInCell.Centre, String.Empty)
            InitLigneTableauNdC(5, HLIGNETABLE)
            AddCellFondTableauNdC(wTab2(1), 5, PositionTexteInCell.Centre, "\G" & str_Case & "\g")
            AddCellFondTableauNdC(wTab2(2), 5, PositionTexteInCell.Centre, "\G" & str_Node & "\g")
            AddCellFondTableauNdC(wTab2(3), 5, PositionTexteInCell.Centre, "\GDX\g")
            AddCellFondTableauNdC(wTab2(4), 5, PositionTexteInCell.Centre, "\GDY\g")
            AddCellFondTableauNdC(wTab2(5), 5, PositionTexteInCell.Centre, "\GRZ\g")
            InitLigneTableauNdC(5, HLIGNETABLE)
            AddCellFondTableauNdC(wTab2(1), 13, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(2), 13, PositionTexteInCell.Centre, String.Empty)
            AddCellFondTableauNdC(wTab2(3), 13, PositionTexteInCell.Centre, "\Imm\i")
            AddCellFondTableauNdC(wTab2(4), 13, PositionTexteInCell.Centre, "\Imm\i")
            AddCellFondTableauNdC(wTab2(5), 13, PositionTexteInCell.Centre, "\Irad\i")
        End If

    End Sub

#End Region

End Module
