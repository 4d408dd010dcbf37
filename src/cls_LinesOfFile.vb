''' <summary>
''' Lignes d'un fichier texte (fichier entier ou un bloc "#NOM"), et leur lecture en dictionnaire KEY = value.
''' </summary>
Public Class cls_LinesOfFile

    Public Enum enu_CodeRetour
        Ok = 0
    End Enum

    Public Lines As New List(Of String)

    '=====================================================================================
    'Lecture du fichier entier
    '=====================================================================================
    Public Sub New(ByVal FileName As String)
        RecupereFile(FileName, Lines)
    End Sub
    '=====================================================================================
    'Lecture du bloc BlocName du fichier
    '=====================================================================================
    Public Sub New(ByVal FileName As String, ByVal BlocName As String)
        LireFile(FileName, BlocName)
    End Sub
    Public Sub LireFile(ByVal FileName As String, ByVal BlocName As String)
        RecupereBlocFile(FileName, BlocName, Lines)
    End Sub
    '=====================================================================================
    'Remplit Dico (vidé d'abord) avec les lignes KEY = value du bloc
    '=====================================================================================
    Public Sub CreationBloc(ByVal Dico As Dictionary(Of String, String))
        Dim iEgal As Integer
        Dico.Clear()
        For Each Line As String In Lines
            iEgal = Line.IndexOf("=")
            If iEgal > 0 Then Dico(Line.Substring(0, iEgal).Trim) = Line.Substring(iEgal + 1).Trim
        Next
    End Sub
End Class
