' Partial designer form class that holds the state behind a loads editor. It keeps the portal
' frame and element being edited, the selected rows and scroll positions of the load grids, and
' the English labels and messages shown to the user. Its Dispose frees the designer's components
' before the base form's resources.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Frm_Loads
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers run before this body, so Mod_Declarations.MyBatiment must already be set
    ''' when the form is created, or the str_Orientation initializer fails.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form surcharge la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if components.Dispose throws.
        Try
            ' The designer components are released only on an explicit dispose, not during
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

#Region "Attributes"
  Private MyPortique As Cls_Portique
  Private lBuilding As Boolean = True
  Private iTravee As Integer
  Private MyElement As Cls_Element

  'LANGUAGE
  Private str_SHOW As String = "Show"
  Private str_HIDE As String = "Hide"
  Private str_DIMENSIONS As String = "Dimensions"
  Private str_INTENSITY As String = "Loads intensity"
  Private str_RESTRAINTS As String = "Lateral restraints"
  ''' <summary>
  ''' Array order matters: index 0 is Global, 1 is Local and 2 is Projected.
  ''' </summary>
  Private str_System As String() = New String() {"Global", "Local", "Projected"}
  Private str_PermanentLoads As String = "Permanent loads"
  Private str_LiveLoads As String = "Live loads"
  Private str_Exist As String = "This notation already exists."
  Private msg_Remove As String = "Do you really want to remove"
  Private msg_NoElement As String = "There is no element with the same type"
  Private str_LoadCase As String = "Load case"
  Private str_ThisLoadCase As String = "this load case"
  Private str_ConLoad As String = "this concentrated load"
  Private str_DisLoad As String = "this distributed load"
  Private str_CentreG As String = "Gravity centre"
  Private str_VerticalFlanges As String() = New String() {"Left flange", "Right flange"}
  Private str_HorizontalFlanges As String() = New String() {"Superior flange", "Inferior flange"}
  Private str_Wind As String = "Wind on"
  ''' <summary>
  ''' Labels are built once from the building's counts at creation. For example, with nbTravees = 3
  ''' the last entry reads "Longpan 4", and later count changes do not update it.
  ''' </summary>
  Private str_Orientation As String() = New String() {"Gable A", _
                                                      "Gable " + Mod_Outils.NomPortique(Mod_Declarations.MyBatiment.nbPortiques - 1), _
                                                      "Longpan 1", _
                                                      "Longpan " + CStr(Mod_Declarations.MyBatiment.nbTravees + 1)}
  Private str_Neige As String() = New String() {"Snow without drift", "Snow with drift"}
  Private str_Accidental As String = "Accidental"
  Private str_Case As String = "Case"
  Private str_Seisme As String = "Earthquake"

  'LOADS
  Private Const NBLINESMAX As Integer = 4
  Private Const NotationLiveLoad As Char = "Q"c

  'Grids
  Private iSelectedLoadCase As Integer = -1
  Private cCell As Integer = -1

  ''' <summary>
  ''' Both start at -1, outside any zero-based grid row.
  ''' </summary>
  Private iSelectedConLoad As Integer = -1
  Private iSelectedDisLoad As Integer = -1

  Private str_ErrVal As String = "Enter a value"
  Private str_ErrValNum As String = "Enter a numerical value"
  Private str_ErrValLim As String = "Value out of limits"
  Private str_ErrValInt As String = "Enter an integer"

  '----- Double value taken fo default is not a possible value for a force (not a number) -----
  Private Const DefaultForce As Double = -1

  '----- The position of the scrollbar in the grids
  Private MyScollPosConLoads As Integer = 0
  ''' <summary>
  ''' Both grid scroll positions start at the top (0).
  ''' </summary>
  Private MyScollPosDisLoads As Integer = 0

  '----- HLINE : default distance between each line for the picturesbox -----
  Private HLINE As Integer = 22
#End Region

End Class
