' Holds the mass data for a modal analysis in one MAS_BARRES record and fills its arrays, which
' are indexed by load case and element. The copy constructor duplicates each array the source has
' allocated. The two Appliquer methods append one mass to an element: each bumps that element's
' counter and writes into the slot the counter now names. The arrays must therefore already be
' allocated large enough before any mass is applied.
Imports System.Math
Imports DllNET_Modal2D.Modal2D

Public Class Cls_ChargesModal

    Public MASSES As MAS_BARRES


    Public Sub New()

    End Sub

    Public Sub New(ByVal MyChargesModal As Cls_ChargesModal)
        With MyChargesModal

            'masses ponctuelles
            If .MASSES.NMC IsNot Nothing Then
                ' Each array is cloned only when the source has one; Clone of a value-type array
                ' gives a separate copy, so later edits to either object do not reach the other.
                MASSES.NMC = CType(.MASSES.NMC.Clone(), Integer(,))
            End If
            If .MASSES.XMC IsNot Nothing Then
                MASSES.XMC = CType(.MASSES.XMC.Clone(), Double(,,))
            End If
            If .MASSES.MC IsNot Nothing Then
                MASSES.MC = CType(.MASSES.MC.Clone(), Double(,,))
            End If

            'masses r?parties
            If .MASSES.NMR IsNot Nothing Then
                MASSES.NMR = CType(.MASSES.NMR.Clone(), Integer(,))
            End If
            If .MASSES.XMR1 IsNot Nothing Then
                MASSES.XMR1 = CType(.MASSES.XMR1.Clone(), Double(,,))
            End If
            If .MASSES.XMR2 IsNot Nothing Then
                MASSES.XMR2 = CType(.MASSES.XMR2.Clone(), Double(,,))
            End If
            If .MASSES.MR1 IsNot Nothing Then
                MASSES.MR1 = CType(.MASSES.MR1.Clone(), Double(,,))
            End If
            If .MASSES.MR2 IsNot Nothing Then
                MASSES.MR2 = CType(.MASSES.MR2.Clone(), Double(,,))
            End If
        End With
    End Sub

    Public Sub AppliquerMasseConcentreeSurBarre(ByVal iCas As Integer, ByVal iElement As Integer, ByVal MyMasse As Cls_MasseConcentree)

        ' The counter is incremented before use, so with NMC at 2 the new mass goes to slot 3 of
        ' XMC and MC; if counts start at zero, slot 0 is never written here.
        MASSES.NMC(iCas, iElement) += 1
        MASSES.XMC(iCas, MASSES.NMC(iCas, iElement), iElement) = MyMasse.x
        MASSES.MC(iCas, MASSES.NMC(iCas, iElement), iElement) = MyMasse.M

    End Sub

    Public Sub AppliquerMasseRepartieSurBarre(ByVal iCas As Integer, ByVal iElement As Integer, ByVal MyMasse As Cls_MasseRepartie)

        ' Same append pattern as for concentrated masses: the one NMR value indexes all four
        ' arrays, so both ends of a distributed mass share a slot.
        MASSES.NMR(iCas, iElement) += 1
        MASSES.XMR1(iCas, MASSES.NMR(iCas, iElement), iElement) = MyMasse.x1
        MASSES.MR1(iCas, MASSES.NMR(iCas, iElement), iElement) = MyMasse.m1
        MASSES.XMR2(iCas, MASSES.NMR(iCas, iElement), iElement) = MyMasse.x2
        MASSES.MR2(iCas, MASSES.NMR(iCas, iElement), iElement) = MyMasse.m2

    End Sub

End Class
