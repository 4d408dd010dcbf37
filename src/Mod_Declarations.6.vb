Option Strict Off
Option Explicit On

Imports PortalPlus.Mod_Declarations
Imports System.Drawing

Partial Module Mod_Declarations

#Region "Variables"

    Private Const TAILLEPOLICEECRAN As Integer = 8
    Private Const POLICEECRAN As String = "Arial"
    '
    Public MyFontNormal As New System.Drawing.Font(POLICEECRAN, TAILLEPOLICEECRAN)                          ' Police de dessin des textes
    Public MyFontBold As New System.Drawing.Font(POLICEECRAN, TAILLEPOLICEECRAN, System.Drawing.FontStyle.Bold)    ' Police de dessin des textes
    Public MyFontCotation As New System.Drawing.Font(POLICEECRAN, TAILLEPOLICEECRAN)                          ' Police de dessin des textes
    ''' <summary>
    ''' If the Symbol family is not installed, System.Drawing substitutes a default family rather
    ''' than failing.
    ''' </summary>
    Public MyFontSymbol As New System.Drawing.Font("Symbol", TAILLEPOLICEECRAN)                          ' Police de dessin des textes
    ''' <summary>
    ''' 8 − 2 = 6 pt.
    ''' </summary>
    Public MyFontSubscript As New System.Drawing.Font(POLICEECRAN, TAILLEPOLICEECRAN - 2)
    '
    Public MyPenCotationActive As Pen = New Pen(ColorCotationActive)                     ' Pinceau de dessin des traits de cotation active
    Public MyPenBrushCotationActive As SolidBrush = New SolidBrush(ColorCotationActive)
    '
    Public MyPenBrushCotationInactive As SolidBrush = New SolidBrush(ColorCotationInactive)
    Public MyPenCotationInactive As Pen = New Pen(ColorCotationInactive)
    '
    Public MyPenInactive As Pen = New Pen(Color.LightGray)
    Public MyBrushInactive As SolidBrush = New SolidBrush(Color.LightGray)
    '
#End Region

End Module
