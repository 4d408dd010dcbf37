' Declares the designer half of a form whose fields hold unit labels, a units button, a
' longitudinal picture box, a help provider and grid columns for span and frame data. The
' constructor creates the controls and Dispose releases the component container. The remaining
' fields hold form-level state and fixed English message texts.
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_Geometry
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base Dispose still runs even if disposing the container
        ' throws.
        Try
            ' When disposing is False, managed components are left alone, and the Nothing check
            ' covers a form that never created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields, and assigning a new control to a field
    ''' moves its handlers to that control.
    ''' </summary>
    Friend WithEvents lbl_ThicknessRoofUnit As System.Windows.Forms.Label
    Friend WithEvents lbl_ColumnHeightUnit As System.Windows.Forms.Label
    Friend WithEvents lbl_ParapetHeightUnit As System.Windows.Forms.Label
    Friend WithEvents lbl_TotalLengthUnit As System.Windows.Forms.Label
    Friend WithEvents lbl_TotalWidthUnit As System.Windows.Forms.Label
    Friend WithEvents lbl_ThicknessGableUnit As System.Windows.Forms.Label
    Friend WithEvents lbl_ThicknessLongpanUnit As System.Windows.Forms.Label
    Friend WithEvents btn_Units As System.Windows.Forms.Button
    Friend WithEvents pic_Longitudinal As System.Windows.Forms.PictureBox
    Friend WithEvents hlp_Geometry As System.Windows.Forms.HelpProvider
    Friend WithEvents col_SpanID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_SpanLength As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_LeftColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_HeightApex As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ApexPosition As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ApexRelativePos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Frame As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_DFrames As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_PosFrame As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_ContinuityFactor As System.Windows.Forms.DataGridViewTextBoxColumn

    ''' <summary>
    ''' Class-level Dim makes this and the fields below Private to the form.
    ''' </summary>
    Dim MyBuilding As Cls_Batiment
    'String gestion messages erreur pour tous les Forms

    Dim lBuild As Boolean = True
    Dim MyParAff As struc_Affichage
    Dim ElementsSelectionnes As Enu_ElementsSelectionnes
    ''' <summary>
    ''' Both grid flags start False, unlike lBuild, which starts True.
    ''' </summary>
    Dim lGridPortalFrames As Boolean
    Dim lGridSpans As Boolean
    ''' <summary>
    ''' Both edit indexes start at 0 until assigned.
    ''' </summary>
    Dim rCellEdit As Integer
    Dim cCellEdit As Integer
    ''' <summary>
    ''' These texts are set by initializers, so they already hold their values when the constructor
    ''' body runs.
    ''' </summary>
    Dim str_AutoValue As String = "This value will be automatically calculated when the section is known"
    Dim str_NoSaved As String = "Attention, data of all the spans will be modified. Do you want to continue ?"
    Dim str_ERRVALEUR As String = "Enter a value"
    Dim str_ERRVALNUM As String = "Enter a numerical value"
    Dim str_ERRVALHLIM As String = "Value out of limits "
    Dim str_ERRVALINT As String = "Enter an integer value"

    ''' <summary>
    ''' Field initializers run before this body, so InitializeComponent already sees lBuild as True
    ''' and the message strings filled.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
