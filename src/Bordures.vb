' Single-bit border flags combined with Or; Tous (&HF) sets all four, Aucun none.
Option Strict Off
Option Explicit On

Public Class Bordures

    Public Const Aucun As Integer = &H0
    Public Const Gauche As Integer = &H1
    Public Const Haut As Integer = &H2
    Public Const Droite As Integer = &H4
    Public Const Bas As Integer = &H8
    Public Const Tous As Integer = &HF

End Class
