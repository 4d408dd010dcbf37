''' <summary>
''' Loads and writes the program's text files, splits lines into words, and unpacks BIM archives
''' into a temporary folder. RecupereFile and RecupereBlocFile fill a caller-supplied list, either
''' with a whole file or with one named block of it, and EcrireFile writes such a list back one
''' entry per line. DecomposeLine hands each word it finds to AddWord, which grows a 1-based array
''' shared through ByRef parameters. DecompresseBIM first empties RepPORTAL.BimTemp through
''' SupprimeBIM, then reads the archive's entry table through FileGetString and FileGet on channel
''' 12. It copies each entry's bytes into that folder.
''' </summary>
Module Mod_AccesFichiers
    '=====================================================================================
    'Subroutine que lit un fichier de nom FileName et rend les lignes dans Lines qui doit être VIDE
    '=====================================================================================
    Public Sub RecupereFile(ByVal FileName As String, ByRef Lines As List(Of String))
        '-----------------------
        'Initialisations
        '-----------------------
        Dim Line As String
        Dim ErrTranslate As Boolean
        Dim LinesFile As cls_LinesOfFile
        Dim Translate As Dictionary(Of String, String)

        ' Clearing first means the list only ever holds this file's lines, whatever the caller
        ' passed in.
        Lines.Clear()
        ErrTranslate = False
        Try
            Using MyFile As New System.IO.StreamReader(FileName)
                Do
                    Line = MyFile.ReadLine
                    ' The line read last is Nothing, and it is still added before the loop test
                    ' stops, so the list always ends with one extra entry.
                    Lines.Add(Line)
                Loop Until Line Is Nothing
                MyFile.Close()
            End Using
        Catch
            ErrTranslate = True
        Finally
            ' Removes that trailing Nothing: a file "a","b" gives "a","b",Nothing and then
            ' "a","b". If the file could not be opened, the list is empty and nothing is removed.
            If Lines.Count > 0 Then Lines.RemoveAt(Lines.Count - 1)
        End Try
        If ErrTranslate Then
            ' Langue dans Travail
            LinesFile = New cls_LinesOfFile(FilePORTAL.Langue, "#ERRORMESSAGES")
            Translate = New Dictionary(Of String, String)
            LinesFile.CreationBloc(Translate)
            Dim MsgErr As String = "Error in reading file"
            Try
                ' If the key is absent, Item throws, the exception is swallowed, and the English
                ' default set just above is kept.
                MsgErr = Translate.Item("ERRREADFILE")
            Catch ex As Exception
            Finally
                Translate.Clear()
            End Try
            ' No exception reaches the caller; only this message box and the contents of Lines
            ' show that reading failed.
            MsgBox(MsgErr & " " & FileName, MsgBoxStyle.Critical, InfoPORTAL.Racine)
        End If
    End Sub
    '=====================================================================================
    'Subroutine qui écrit le fichier de nom FileName à partir des lignes de Lines
    '=====================================================================================
    Public Sub EcrireFile(ByVal FileName As String, ByRef Lines As List(Of String))
        Dim MyStreamWriter As System.IO.StreamWriter = Nothing
        Dim i As Integer
        Try
            ' Passing False to OpenTextFileWriter creates the file or overwrites it instead of
            ' appending.
            MyStreamWriter = My.Computer.FileSystem.OpenTextFileWriter(FileName, False)
            For i = 0 To Lines.Count - 1
                ' Each entry is followed by a line break, so reading the file back with
                ' RecupereFile yields the same list.
                MyStreamWriter.WriteLine(Lines.Item(i))
            Next i
            MyStreamWriter.Close()
        Catch
            MessageBox.Show("Erreur Lecture Fichier " & FileName)
        Finally
            ' Close flushes, so after a failed write it can fail again; the error is already shown.
            Try
                If MyStreamWriter IsNot Nothing Then MyStreamWriter.Close()
            Catch
            End Try
        End Try
    End Sub
    '=====================================================================================
    'Fonction qui convertit le code UTF8 en ANSI
    '=====================================================================================
    Private Function ConvertUTF(ByVal S As String) As String
        Dim Lig As String
        Dim A As String
        Dim C As Integer
        Dim i As Integer
        Dim L As Integer
        ' Strings without "Ã" are returned unchanged, without being walked.
        If S.IndexOf("Ã") > -1 Then
            L = Len(S)
            Lig = String.Empty
            For i = 1 To L
                A = Mid(S, i, 1)
                ' Mid is 1-based, and the test i < L guarantees that a character follows the "Ã".
                If A = "Ã" And i < L Then
                    C = Asc(Mid(S, i + 1))
                    ' Asc reads only the first character of the rest of the string. A following
                    ' character with code 169, for example, lies in 106..191 and turns the pair
                    ' into the single character Chr(233).
                    If C > 105 And C < 192 Then
                        A = Chr(C + 64)
                        ' Assigning to the For variable skips the character just merged, so it is
                        ' not appended a second time.
                        i = i + 1
                    End If
                End If
                Lig = Lig & A
            Next i
            ConvertUTF = Lig
        Else
            ConvertUTF = S
        End If
    End Function
    '=====================================================================================
    Public Sub RecupereBlocFile(ByVal FileName As String, ByVal BlocName As String, ByRef Lines As List(Of String))
        '-----------------------
        'Initialisations
        '-----------------------
        Dim Line As String
        Dim Inblock As Boolean
        Dim EndBloc As Boolean
        Dim blocname1 As String
        EndBloc = False
        Inblock = False
        ' The header comparison ignores case and surrounding spaces on both sides.
        blocname1 = BlocName.ToUpper.Trim
        Lines.Clear()
        Try
            Using MyFile As New System.IO.StreamReader(FileName)
                Do
                    Line = MyFile.ReadLine
                    If Not (Line Is Nothing) Then
                        If Inblock Then
                            ' A block ends at its first blank or whitespace-only line, or at a
                            ' line equal to "#ENDBLOC" in any case; this test does not trim. The
                            ' end line is not returned, and EndBloc stops the read, so only the
                            ' first matching block is collected.
                            If Line.Trim = String.Empty OrElse Line.ToUpper = "#ENDBLOC" Then
                                Inblock = False
                                EndBloc = True
                            Else
                                Lines.Add(Line)
                            End If
                        Else
                            ' The header line itself is not added. If no line matches, Lines stays
                            ' empty.
                            If Line.ToUpper.Trim = blocname1.Trim Then
                                Inblock = True
                            End If
                        End If
                    End If
                Loop Until Line Is Nothing OrElse EndBloc
                MyFile.Close()
            End Using
        Catch
            ' Lines keeps whatever was collected before the error.
            MessageBox.Show("Erreur Lecture Fichier " & FileName)
        End Try
    End Sub
    '=====================================================================================
    Public Sub DecomposeLine(ByVal Line As String, ByRef Separateurs() As String, _
                             ByRef Words() As String, ByRef nbWords As Integer)
        '=====================================================================================
        ' Decompose Line in Words taken Separators as indicator
        '=====================================================================================
        Dim i As Integer
        Dim PosS As Integer ' Pos words
        Dim LenS As Integer  ' Length words
        Dim c As String
        Dim Ok As Boolean
        Dim j As Integer


        PosS = 0
        LenS = 0
        ' Words is not cleared here. When the line contains no word, nbWords is 0 and Words keeps
        ' the caller's earlier contents, so callers must rely on nbWords.
        nbWords = 0

        For i = 0 To Line.Length - 1
            c = Line.Substring(i, 1)
            ' Rechercher si la chaine est un separteur ou pas
            Ok = (c = Separateurs(0))
            j = -1
            ' The search stops at the first matching separator; index 0 is tested again on the
            ' first pass, which does not change the result.
            Do While j < Separateurs.GetUpperBound(0) AndAlso Not Ok
                j = j + 1
                Ok = c = Separateurs(j)
            Loop
            ' Controle du separateur
            If Ok Then
                ' Separateur lu
                If LenS > 0 Then
                    ' A separator reached with LenS = 0, as after another separator, adds no empty
                    ' word.
                    AddWord(Line.Substring(PosS, LenS), Words, nbWords)
                    LenS = 0
                End If
                ' Example with separators "," and " " and line "a,,bc ": "a" is added at i=1, PosS
                ' becomes 3 at i=2, and Substring(3,2)="bc" is added at i=5, giving nbWords=2.
                PosS = i + 1
            Else
                LenS = LenS + 1
            End If
        Next i
        'Verifier s'il reste un mot
        If LenS > 0 Then AddWord(Line.Substring(PosS, LenS), Words, nbWords)

    End Sub
    '=====================================================================================
    Public Sub AddWord(ByVal NewWord As String, ByRef Words() As String, ByRef nbWords As Integer)
        '=====================================================================================
        If nbWords = 0 Then
            nbWords = 1
            ' Words is 1-based, and Words(0) is never set. The first word discards any array the
            ' caller passed in.
            ReDim Words(1)
        Else
            nbWords = nbWords + 1
            ' The array grows by one slot per word, so its upper bound always equals nbWords.
            ReDim Preserve Words(nbWords)
        End If
        Words(nbWords) = NewWord
    End Sub
    '=====================================================================================
    Public Sub DecompresseBIM(ByRef NomFichierBIM As String)
        '=====================================================================================
        'Fonction: Décompress les fichier stockés sous un bim

        '=====================================================================================
        ' Déclaration des variables locales 
        Dim NbFich As Short, i As Integer, ind As Integer
        Dim IncFich As Short
        Dim Statut As Boolean
        Dim Adresse As Integer, Taille As Integer
        Dim NomFich As String
        Dim Fichier() As Byte ' contient le BIM
        Dim Resultat() As Byte  ' fichier à générer
        '*****************************************************************************
        ' Tester si le fichier NomFichierBIM existe
        '*****************************************************************************
        If Not My.Computer.FileSystem.FileExists(NomFichierBIM) Then Exit Sub
        'Recreer le rep temp
        SupprimeBIM(RepPORTAL.BimTemp)
        My.Computer.FileSystem.CreateDirectory(RepPORTAL.BimTemp)
        '*****************************************************************************
        ' Charger le fichier NOMFichierBIM
        '*****************************************************************************
        Fichier = My.Computer.FileSystem.ReadAllBytes(NomFichierBIM)
        '*****************************************************************************
        ' Verifier le fichier BIM
        '*****************************************************************************
        FileOpen(12, NomFichierBIM, OpenMode.Binary)
        'Lire le premier octet, code d'acces
        FileGet(12, IncFich, 1)
        'Lire le nombre de fichiers
        FileGet(12, NbFich, 3)

        Statut = False

        For i = 1 To NbFich
            'Lire Nom du fichier dans la table entree
            Adresse = 20 + (i - 1) * 40
            NomFich = FileGetString(12, Adresse, 30)
            'lire la longueur du fichier
            FileGet(12, Taille, Adresse + 30)
            'lire adresse du fichier
            FileGet(12, Adresse, Adresse + 34)
            'Si le nom est non vide, decompresser le fichier
            'et l'ajouter dans le bim
            If Len(NomFich.Trim) > 0 Then
                ' An error in one entry, such as a size or position that falls outside Fichier, is
                ' swallowed, and the loop goes on to the next entry.
                Try
                    ReDim Resultat(Taille - 1)
                    ' Converts the 1-based file position into an index into the 0-based Fichier
                    ' array.
                    Adresse = Adresse - 1
                    For ind = 0 To Taille - 1
                        Resultat(ind) = Fichier(Adresse + ind)
                    Next ind
                    Dim RepBase As String = System.IO.Path.GetFullPath(RepPORTAL.BimTemp & "\")
                    Dim Cible As String = System.IO.Path.GetFullPath(RepPORTAL.BimTemp & "\" & NomFich.Trim)
                    ' An entry whose name resolves to a path outside BimTemp, for example through
                    ' "..", is not written.
                    If Cible.StartsWith(RepBase, StringComparison.OrdinalIgnoreCase) Then
                        My.Computer.FileSystem.WriteAllBytes(Cible, Resultat, False)
                    End If
                Catch ex As Exception
                End Try
            End If
        Next i
        'Fermeture du fichier
        FileClose(12)
    End Sub
    '=====================================================================================
    Public Sub SupprimeBIM(ByRef NomFichierBIM As String)
        '=====================================================================================
        'Effacer le Rep temp contenant les fichiers ext
        Try
            If My.Computer.FileSystem.DirectoryExists(RepPORTAL.BimTemp) Then
                ' Removes the folder with all its contents. Any error, such as a locked file, is
                ' ignored.
                My.Computer.FileSystem.DeleteDirectory(RepPORTAL.BimTemp,
                                                        FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
        Catch ex As Exception
        End Try

    End Sub
    '=====================================================================================
    Public Sub SupprimeLNG()
        '=====================================================================================
        'Effacer tous les fichiers LNG du rep CONFIG

        Dim FileNames() As String
        Dim i As Integer
        ' There is no Try here: a file that cannot be deleted raises an error to the caller, and
        ' the files after it are left in place.
        FileNames = System.IO.Directory.GetFiles(RepPORTAL.Config, "*.LNG")
        For i = 0 To FileNames.GetUpperBound(0)
            System.IO.File.Delete(FileNames(i))
        Next i

    End Sub
    '=====================================================================================
    Public Function FileGetString(ByVal FileAccess As Integer, ByVal Address As Long, ByVal Longueur As Integer) As String
        '=====================================================================================
        'récupère la chaine à la position Address et longueur Longueur 
        Dim Resultat As String = ""
        Dim Octet As Char
        Dim i As Long

        For i = 0 To Longueur - 1
            ' Reads one Char from each consecutive position starting at Address. The result keeps
            ' the field's padding, so callers Trim it.
            FileGet(FileAccess, Octet, Address + i)
            Resultat = Resultat & Octet
        Next i
        Return Resultat
    End Function

End Module
