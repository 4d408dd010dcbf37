' Declares public enumerations for selection kinds, languages, wind orientations, analysis order
' and angle units; they hold no logic or shared state.
#Region "ENUMERATIONS"
Public Enum Enu_ElementsSelectionnes
    Indetermine
    Acroteres
    Poteaux
    Bardages
    Travee
    Element
End Enum

Public Enum Enu_Langues
    EN
    ES
    FR
End Enum

Public Enum Enu_OrientationVent
    PignonA
    PignonX
    Longpan1
    LongpanN
End Enum

#End Region

''' <summary>
''' type d'analyse
''' </summary>
Public Enum Enu_TypeAnalyses
    FirstOrder
    SecondOrder
End Enum

Public Enum Enu_UniteAngle
    Degre
    Radian
End Enum
