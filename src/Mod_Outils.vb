' Shared helpers for a Windows Forms frame-analysis program, covering unit conversion and number
' formatting, input validation shown through ErrorProvider or grid cells, the settings file, a
' binary section catalogue, a text catalogue of PRS series, progress panels on two forms, tolerant
' number comparisons and load-combination coefficients. Most routines read or write module-level
' state held elsewhere (InfoUnit, InfoPORTAL, RepPORTAL, FILEPORTAL, SEPDECIMAL,
' DefaultParameters, Catalogue, CataloguePRS), so their results depend on what was loaded before
' they run. Values are kept in base units; display paths divide by the current unit factor, and
' ValideSaisieTextBox multiplies entered text by kUnit. Read_INIFile parses what Write_INIFile
' emits, passing every numeric entry through ValideSaisieTextBox and falling back to DEFAULTS when
' a value is rejected.
Imports System.Math
Imports System.Windows.Forms.Control
Imports System.Drawing
Imports System.IO
Imports Cticm_LTBN_PTP

Module Mod_Outils
    ''' <summary>
    ''' Mod on a Double keeps the sign of the dividend, so 370 gives 10 and 720 gives 0, while -30
    ''' comes back as -30.
    ''' </summary>
    Function AngleZero360(ByVal Angle As Double) As Double
        Return (Angle Mod 360)
    End Function

#Region "PROGRESSBAR"
    ''' <summary>
    ''' Puts the error icon to the left or right of the text box, two pixels away, and turns
    ''' blinking off.
    ''' </summary>
    Public Sub PrepareErreurTextBox(ByVal MyErrPo As ErrorProvider, ByVal MyTxtBox As TextBox, Optional ByVal lGauche As Boolean = False)
        If lGauche Then
            MyErrPo.SetIconAlignment(MyTxtBox, ErrorIconAlignment.MiddleLeft)
        Else
            MyErrPo.SetIconAlignment(MyTxtBox, ErrorIconAlignment.MiddleRight)
        End If
        MyErrPo.SetIconPadding(MyTxtBox, 2)
        ' BlinkStyle belongs to the ErrorProvider itself, so this setting applies to every control
        ' that provider serves, not only MyTxtBox.
        MyErrPo.BlinkStyle = ErrorBlinkStyle.NeverBlink
    End Sub
#End Region
    ''' <summary>
    ''' Straight-line interpolation through (X1, F1) and (X2, F2). Example: F1 = 10, F2 = 20, X1 =
    ''' 0, X2 = 4, xX = 1 gives 10 + 10 / 4 × 1 = 12.5. An xX outside [X1, X2] extrapolates along
    ''' the same line, and X1 = X2 makes the Double division yield Infinity or NaN rather than
    ''' throw.
    ''' </summary>
    Public Function InterpoleLineaire(ByVal F1 As Double, ByVal F2 As Double, ByVal X1 As Double, ByVal X2 As Double, ByVal xX As Double) As Double
        Return F1 + ((F2 - F1) / (X2 - X1) * (xX - X1))
    End Function

#Region "GESTION LANGUE"
    ''' <summary>
    ''' Moves the first image whose key begins with the two-letter code of Langue to position Ordre
    ''' by swapping it with whatever image is there. Only the first match is handled. If that match
    ''' already sits at Ordre, or no key matches, the list is left unchanged. Ordre must be a valid
    ''' index of IL.Images.
    ''' </summary>
    Public Sub ChangerOrdreDrapeaux(ByRef IL As ImageList, ByVal Langue As String, ByVal Ordre As Integer)
        Dim i As Integer
        Dim ImgTemp As Image

        For i = 0 To IL.Images.Count - 1
            ' The comparison is case-insensitive on both sides. Langue must have at least two
            ' characters, otherwise Substring throws on the first pass through the loop.
            If IL.Images.Keys(i).ToUpper.StartsWith(Langue.Substring(0, 2).ToUpper) Then
                If i = Ordre Then
                    Exit For
                End If
                ' Three-step swap through ImgTemp, because assigning Item(i) first would otherwise
                ' lose the original image.
                ImgTemp = IL.Images(i)
                IL.Images.Item(i) = IL.Images.Item(Ordre)
                IL.Images.Item(Ordre) = ImgTemp
                ' Les clés suivent les images, sinon un appel suivant retrouve l'ancienne place
                Dim CleTemp As String = IL.Images.Keys(i)
                ' Keys(i) was saved in CleTemp before this line renames slot i, so the two names
                ' swap cleanly.
                IL.Images.SetKeyName(i, IL.Images.Keys(Ordre))
                IL.Images.SetKeyName(Ordre, CleTemp)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Removes only the first '&amp;'. For example "&amp;File" becomes "File", and "A&amp;&amp;B"
    ''' becomes "A&amp;B".
    ''' </summary>
    Public Function SupprimerSymbolAnd(ByVal s As String) As String
        Dim ind As Integer
        ind = s.IndexOf("&")
        If ind >= 0 Then
            Return s.Remove(ind, 1)
        Else
            Return s
        End If
    End Function
#End Region

    ''' <summary>
    ''' Secondaire and Revision are joined with no separator, so 2, 1 and 3 give "v 2.13". The Beta
    ''' suffix appears only when Beta is above zero, for example " Beta 4".
    ''' </summary>
    Public Function GetVersion() As String
        Dim BetaString As String = String.Empty
        If VersionPORTAL.Beta > 0 Then
            BetaString = " Beta " & VersionPORTAL.Beta
        End If
        Return "v " & VersionPORTAL.Principal & "." & VersionPORTAL.Secondaire & VersionPORTAL.Revision & BetaString
    End Function

    ''' <summary>
    ''' Yields the same digits as GetVersion as a number, e.g. 2 + 1/10 + 3/100 = 2.13. The two
    ''' agree only while Secondaire and Revision are single digits; with Secondaire = 12 the tenths
    ''' carry and add 1.2.
    ''' </summary>
    Public Function GetVersionDbl() As Double
        Return (CDbl(VersionPORTAL.Principal) + CDbl(VersionPORTAL.Secondaire) / 10 + CDbl(VersionPORTAL.Revision) / 100)
    End Function

    ''' <summary>
    ''' Converts a value held in base units into the user's display unit by dividing by a factor k
    ''' from the unit tables, then formats it with GetFormatSignificatif so that about nbSign
    ''' significant digits show, capped at nbDigitMax decimals. The unit suffix is appended only
    ''' when lUnite is True.
    ''' </summary>
    Public Function GetStringInUnit(ByVal Valeur As Double, ByVal Type As enu_TypeVariable, ByVal nbSign As Integer, ByVal nbDigitMax As Integer, Optional ByVal lUnite As Boolean = False) As String
        Dim k As Double
        Dim Sfx As String
        Dim res As Boolean = True

        Select Case Type
            Case enu_TypeVariable.Longueur
                ' InfoUnit.indUnitLongueur selects both the factor and the suffix, so
                ' kUnitLongueur and tabUnitLongueur must stay in the same order.
                k = kUnitLongueur(InfoUnit.indUnitLongueur)
                Sfx = " " & tabUnitLongueur(InfoUnit.indUnitLongueur)
            Case enu_TypeVariable.Surface
                ' Areas scale by the square of the length factor. With a factor of 1000 per
                ' displayed unit, 2 000 000 base units display as 2. The suffix is the length
                ' symbol followed by "2".
                k = kUnitLongueur(InfoUnit.indUnitLongueur) ^ 2
                Sfx = " " & tabUnitLongueur(InfoUnit.indUnitLongueur) & "2"
            Case enu_TypeVariable.Millimetres
                ' Index 2 of the length tables is fixed here, so this type ignores the user's
                ' chosen length unit.
                k = kUnitLongueur(2)
                Sfx = " " & tabUnitLongueur(2)
            Case enu_TypeVariable.Dimension
                k = kUnitLongueur(InfoUnit.indUnitDimension)
                Sfx = " " & tabUnitLongueur(InfoUnit.indUnitDimension)
            Case enu_TypeVariable.Force
                k = kUnitForce(InfoUnit.indUnitForce)
                Sfx = " " & tabUnitForce(InfoUnit.indUnitForce)
            Case enu_TypeVariable.Moment
                ' A moment uses force factor × length factor. The suffix joins the two symbols
                ' with no separator, while GetStringWithUnit inserts a "." between them.
                k = kUnitForce(InfoUnit.indUnitForce) * kUnitLongueur(InfoUnit.indUnitLongueur)
                Sfx = " " & tabUnitForce(InfoUnit.indUnitForce) & tabUnitLongueur(InfoUnit.indUnitLongueur)
            Case enu_TypeVariable.SansDimension
                k = 1
                Sfx = ""
            Case enu_TypeVariable.Frequence
                k = 1
                ' This suffix has no leading space, unlike the other units.
                Sfx = "Hz"
            Case enu_TypeVariable.ChargeSurfacique
                k = kUnitChargeSurfacique(InfoUnit.indUnitChargeSurfacique)
                Sfx = " " & tabUnitChargeSurfacique(InfoUnit.indUnitChargeSurfacique)
            ' An unlisted type keeps the value unscaled and marks it with the suffix "??".
            Case Else
                k = 1
                Sfx = "??"
                res = False
        End Select
        ' Dividing by k turns the stored value into display units. The format string is then
        ' chosen from this converted number, not from the stored one.
        Dim Temporaire As Double = Valeur / k

        Dim FormatSignificatif As String = GetFormatSignificatif(Temporaire, nbSign, nbDigitMax)

        ' Without lUnite, only the number is returned, and the caller adds any unit text itself.
        If lUnite Then 'avec unite
            Return Format(Temporaire, FormatSignificatif) & Sfx
        Else
            Return Format(Temporaire, FormatSignificatif)
        End If

    End Function

    ''' <summary>
    ''' Builds a custom .NET format string "0." followed by nbDigit zeros. nbDigit is the number of
    ''' significant digits still missing after the integer digits, with a minimum of 0. A negative
    ''' nbDigitMax means there is no cap on decimals.
    ''' </summary>
    Public Function GetFormatSignificatif(ByVal Valeur As Double, ByVal nbSignificatif As Integer, ByVal nbDigitMax As Integer) As String
        Dim FormatSignificatif As String = ""
        Dim log10, seuil As Double
        Dim logI, nbDigit As Long

        ' Magnitudes below 1e-10 count as zero and get the fixed format "0.0".
        seuil = 10 ^ (-10)

        Try
            ' A NaN or infinite Valeur passes this test, and the later conversion of the logarithm
            ' to Long then throws, which lands in the Catch with FormatSignificatif still empty.
            If Abs(Valeur) - seuil < 0 Then
                FormatSignificatif = "0.0"
            Else
                ' The floor of log10 is the decimal exponent, so logI counts the digits before the
                ' point for |Valeur| ≥ 1. For 123.456, log10 = 2 and logI = 3. For 0.0123, log10 =
                ' -2 and logI = -1.
                log10 = Math.Floor(Math.Log10(Abs(Valeur)))
                logI = (log10 + 1)

                ' Worked example: 123.456 with nbSign 4 gives max(0, 4 − 3) = 1 decimal, shown as
                ' "123.5". For 0.0123 with nbSign 4, nbDigit = 4 − (−1) = 5 before any cap is
                ' applied.
                nbDigit = Math.Max(0, nbSignificatif - logI)
                If nbDigitMax >= 0 Then
                    nbDigit = Math.Min(nbDigitMax, nbDigit)
                    ' With the cap set, 0.0123 and nbDigitMax 3 give min(3, 5) = 3, shown as
                    ' "0.012". A value smaller than one unit of the last allowed decimal, such as
                    ' 0.0005 with cap 3, falls back to a single decimal and so shows as zero.
                    If Abs(Valeur) < 1 / (10 ^ nbDigitMax) Then nbDigit = 1
                End If

                ' Each missing significant digit adds one more "0" after the point.
                FormatSignificatif = "0."
                For i As Long = 1 To nbDigit
                    FormatSignificatif += "0"
                Next i
            End If
        Catch ex As Exception
            ' The error is only displayed. The function still returns whatever format string was
            ' built before the exception, which may be empty.
            MsgBox("Mod_Outils - GetFormatSignificatif - " & ex.Message & " pour la valeur " & Valeur, MsgBoxStyle.OkOnly)
        End Try

        Return FormatSignificatif
    End Function


    ''' <summary>
    ''' Unlike GetStringInUnit, this formats by fixed magnitude bands rather than by significant
    ''' digits, and afterwards strips trailing zeros and a bare decimal separator. The unit suffix
    ''' is appended only when lShowUnit is True.
    ''' </summary>
    Public Function GetStringWithUnit(ByVal Valeur As Double, ByVal Type As enu_TypeVariable, Optional ByVal lShowUnit As Boolean = False) As String
        Dim i As Integer
        Dim MyChaineSortie As String
        Dim strU As String = String.Empty
        Dim k As Double

        ' Types not listed in the Select below, such as Surface or Frequence, keep k = 1 and get
        ' an empty suffix.
        k = 1
        Select Case Type
            Case enu_TypeVariable.Longueur
                k = kUnitLongueur(InfoUnit.indUnitLongueur)
                strU = " " & tabUnitLongueur(InfoUnit.indUnitLongueur)
            Case enu_TypeVariable.Dimension
                k = kUnitLongueur(InfoUnit.indUnitDimension)
                strU = " " & tabUnitLongueur(InfoUnit.indUnitDimension)
            Case enu_TypeVariable.Force
                k = kUnitForce(InfoUnit.indUnitForce)
                strU = " " & tabUnitForce(InfoUnit.indUnitForce)
            Case enu_TypeVariable.Moment
                k = kUnitForce(InfoUnit.indUnitForce) * kUnitLongueur(InfoUnit.indUnitLongueur)
                ' Moment and RigiditeRessort share the same factor. The spring case only adds
                ' "/rad" to the suffix.
                strU = " " & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur)
            Case enu_TypeVariable.RigiditeRessort
                k = kUnitForce(InfoUnit.indUnitForce) * kUnitLongueur(InfoUnit.indUnitLongueur)
                strU = " " & tabUnitForce(InfoUnit.indUnitForce) & "." & tabUnitLongueur(InfoUnit.indUnitLongueur) & "/rad"
            Case enu_TypeVariable.ChargeLineique
                ' A load per length divides the force factor by the length factor, e.g. 1000 /
                ' 1000 = 1 when both factors are 1000.
                k = kUnitForce(InfoUnit.indUnitForce) / kUnitLongueur(InfoUnit.indUnitLongueur)
                strU = " " & tabUnitForce(InfoUnit.indUnitForce) & "/" & tabUnitLongueur(InfoUnit.indUnitLongueur)
            Case enu_TypeVariable.SansDimension
                k = 1
                strU = String.Empty
        End Select
        ' Converts the stored value into display units before a band is picked.
        Dim Temporaire As Double = Valeur / k

        Dim FormatSignificatif As String
        ' An exact zero becomes "0.0", which the stripping step below then reduces to "0".
        If Abs(Temporaire) = 0 Then
            FormatSignificatif = "0.0"
        ElseIf Abs(Temporaire) < 0.001 Then
            FormatSignificatif = "0.00E-0"
        ElseIf Abs(Temporaire) < 10 Then
            FormatSignificatif = "0.000"
        ElseIf Abs(Temporaire) < 100 Then
            FormatSignificatif = "0.00"
        ElseIf Abs(Temporaire) < 100000 Then
            FormatSignificatif = "0.0"
        ElseIf Abs(Temporaire) < 1000000 Then
            FormatSignificatif = "0"
        Else
            FormatSignificatif = "0.00E+0"
        End If

        ' Example: 12.5 is formatted with "0.00" as "12.50", and 3 is formatted with "0.000" as
        ' "3.000".
        MyChaineSortie = Format(Temporaire, FormatSignificatif)

        ' Trimming runs only when the text has a SEPDECIMAL, so integer-band results like "250000"
        ' are left untouched. SEPDECIMAL must match the separator that Format produces under the
        ' current culture for this search to succeed.
        i = MyChaineSortie.LastIndexOf(SEPDECIMAL)
        If i > -1 Then
            ' In scientific output, trimming must stop before the exponent. Index points at the
            ' "E" (upper-casing also catches "e"), or at the end of the text when there is no
            ' exponent.
            Dim Index As Integer = MyChaineSortie.ToUpper.LastIndexOf("E")
            If Index = -1 Then
                Index = MyChaineSortie.Length
            End If
            ' Walks backwards from just before Index to the separator, removing zeros and then the
            ' separator itself, and stops at the first other character. Going backwards means each
            ' removal leaves the positions still to visit unchanged. Trace: "5.00E-4" loses "0",
            ' "0" and "." to become "5E-4"; "12.50" becomes "12.5"; "3.000" becomes "3".
            For j As Integer = Index - 1 To i Step -1
                If MyChaineSortie(j) <> "0" AndAlso MyChaineSortie(j) <> SEPDECIMAL Then Exit For
                MyChaineSortie = MyChaineSortie.Remove(j, 1)
            Next j
        End If

        If lShowUnit Then
            Return MyChaineSortie & strU
        Else
            Return MyChaineSortie
        End If

    End Function

    ''' <summary>
    ''' Swaps the first foreign decimal mark for SEPDECIMAL: with SEPDECIMAL "," the text "1.5"
    ''' becomes "1,5". Only the first occurrence is changed, and for any other SEPDECIMAL value the
    ''' text is returned as it is.
    ''' </summary>
    Public Function TraiteReal(ByVal Chaine As String) As String
        Dim i As Integer
        If SEPDECIMAL = "," Then
            i = InStr(Chaine, ".")
            If i > 0 Then Mid(Chaine, i, 1) = ","
        ElseIf SEPDECIMAL = "." Then
            i = InStr(Chaine, ",")
            If i > 0 Then Mid(Chaine, i, 1) = "."
        End If
        Return Chaine
    End Function
    ''' <summary>
    ''' Produces text with a "." decimal point whatever the local separator is, keeping four
    ''' decimals unless all four are zero.
    ''' </summary>
    Public Function RealPEP(ByVal Number As Double) As String
        ' Format follows the current culture, so the separator at this point may be "," or ".".
        Dim ch As String = Format(Number, "0.0000")
        Dim i As Integer
        ' Only a comma separator is rewritten. The code assumes SEPDECIMAL matches the separator
        ' that Format used.
        If SEPDECIMAL = "," Then
            i = InStr(ch, ",")
            If i > 0 Then Mid(ch, i, 1) = "."
        End If
        ' Example: 2 gives "2.0000", which becomes "2." with the point kept; 2.5 stays "2.5000".
        ' Remove cuts everything after the last ".", so the trailing point remains.
        If ch.Substring(ch.LastIndexOf(".") + 1) = "0000" Then
            ch = ch.Remove(ch.LastIndexOf(".") + 1)
        End If
        Return ch
    End Function

#Region "GET FICHIERS (LANGUE - AIDE)"
    ''' <summary>
    ''' Builds the interface language file path from the installation folder, Racine and the
    ''' upper-cased first two letters of InfoPORTAL.Langue, in the form Installation\Racine_XX.LNG.
    ''' A language name shorter than two characters makes Substring throw.
    ''' </summary>
    Public Function GetFileLNGNameConfig() As String
        'Retourne le nom d'un fichier langues .LNG
        Return RepPORTAL.Installation & "\" & InfoPORTAL.Racine & "_" & InfoPORTAL.Langue.Substring(0, 2).ToUpper & ".LNG"
    End Function

    ''' <summary>
    ''' The stem after "_Help_" is chosen by the VERSION setting. The language code comes from
    ''' LangueHelp, not from the interface language.
    ''' </summary>
    Public Function GetHelpFileName() As String
        If VERSION = Enum_Version_ELNEVIK_PriroNor.ELNEVIK Then
            Return RepPORTAL.Installation & "\" & InfoPORTAL.Racine & "_Help_CTICM_" & InfoPORTAL.LangueHelp.Substring(0, 2).ToUpper & ".chm"
        Else
            Return RepPORTAL.Installation & "\" & InfoPORTAL.Racine & "_Help_PriroNor_" & InfoPORTAL.LangueHelp.Substring(0, 2).ToUpper & ".chm"
        End If
    End Function

    ''' <summary>
    ''' Langue has no declared type, so it is an Object and Substring is late-bound. Any value whose
    ''' text has at least two characters works.
    ''' </summary>
    Public Function GetFileLNGNameConfig(ByVal Langue) As String
        Return RepPORTAL.Installation & "\" & InfoPORTAL.Racine & "_" & Langue.Substring(0, 2).ToUpper & ".LNG"
    End Function
#End Region

    ''' <summary>
    ''' Calculation-sheet language files use the "_NDC_" infix and the code from
    ''' InfoPORTAL.LangueNote.
    ''' </summary>
    Public Function GetNoteLNGNameConfig() As String
        Return RepPORTAL.Installation & "\" & InfoPORTAL.Racine & "_NDC_" & InfoPORTAL.LangueNote.Substring(0, 2).ToUpper & ".LNG"
    End Function

    ''' <summary>
    ''' Same as GetNoteLNGNameConfig, but the language comes from the argument instead of
    ''' InfoPORTAL.
    ''' </summary>
    Public Function GetNoteLNGFromLangue(ByVal LangueNote As String) As String
        Return RepPORTAL.Installation & "\" & InfoPORTAL.Racine & "_NDC_" & LangueNote.Substring(0, 2).ToUpper & ".LNG"
    End Function

#Region "CATALOGUE RESULTATS"
    ''' <summary>
    ''' Loads the binary section catalogue into Catalogue, a dictionary of groups, each mapping
    ''' section labels to cls_Section objects. Positions passed to FileGet are 1-based byte offsets.
    ''' The header count is a Short at byte 21, and a table of Integer group positions starts at
    ''' byte 25 with a 4-byte stride.
    ''' </summary>
    Public Sub InitialiseCatalogue(ByVal NomFichier As String)
        Dim i As Short
        Dim j As Integer
        Dim EnTete As Short
        Dim Etiquette As String
        Dim ChaineLue As String
        Dim BfLu As Single
        Dim TfLu As Single
        Dim RcLu As Single
        Dim TwLu As Single
        Dim AireLue As Single
        Dim Hi As Short
        Dim HW As Short
        Dim EnTetePosition As Integer
        Dim SectionPosition As Long
        Dim EnTeteLength As Short

        ' The catalogue is emptied first, so a read that fails partway leaves only the groups and
        ' sections read before the failure.
        Catalogue.Clear()

        Try
            ' The fixed file number 10 must not be open anywhere else when this runs.
            FileOpen(10, NomFichier, OpenMode.Binary, OpenAccess.Default)

            ' EnTeteLength is the number of groups. Zero or a negative value leaves the catalogue
            ' empty.
            FileGet(10, EnTeteLength, 21)

            If EnTeteLength > 0 Then
                For i = 1 To EnTeteLength
                    ' Group i's record position is read from byte 25 + 4 × (i − 1); for example,
                    ' group 3 is read from byte 33.
                    FileGet(10, EnTetePosition, 25 + 4 * (i - 1))
                    ' Each group record starts with a 16-character name, trimmed, then a Short
                    ' section count at +16. Its section records follow from +25.
                    ChaineLue = FileGetString(10, EnTetePosition, 16).Trim
                    FileGet(10, EnTete, EnTetePosition + 16)
                    Catalogue.Add(ChaineLue, New Dictionary(Of String, cls_Section))

                    For j = 1 To EnTete
                        ' Section records are 44 bytes long: a 20-character label, five Singles at
                        ' +20 to +36, and two Shorts at +40 and +42. Section j = 2 of a group at
                        ' 1000 starts at 1000 + 25 + 44 = 1069.
                        SectionPosition = EnTetePosition + 25 + 44 * (j - 1)
                        Etiquette = FileGetString(10, SectionPosition, 20).Trim
                        FileGet(10, BfLu, SectionPosition + 20)
                        FileGet(10, TfLu, SectionPosition + 24)
                        FileGet(10, RcLu, SectionPosition + 28)
                        FileGet(10, TwLu, SectionPosition + 32)
                        FileGet(10, AireLue, SectionPosition + 36)
                        ' 2 inconnus à 40 et 42
                        FileGet(10, Hi, SectionPosition + 40)
                        FileGet(10, HW, SectionPosition + 42)

                        ' The fourth and fifth arguments are TwLu (read from +32) and then RcLu
                        ' (read from +28). All five values are scaled by 0.001. A repeated group
                        ' name or label makes Dictionary.Add throw, which ends the whole read.
                        Catalogue(ChaineLue).Add(Etiquette, New cls_Section(ChaineLue, Etiquette, BfLu * 0.001F, TfLu * 0.001F, TwLu * 0.001F, RcLu * 0.001F, AireLue * 0.001F))

                    Next j
                Next i
            End If
        Catch
            ' Any failure, including a truncated file or a duplicate key, stops the read and shows
            ' one message with the file name.
            MessageBox.Show("Erreur Lecture Fichier " & NomFichier)
        Finally
            ' Finally releases file number 10 whether or not the read succeeded.
            FileClose(10)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Parses the PRS text catalogue into CataloguePRS. It first finds a line "NBSERIES = n". Each
    ''' series then has a header "Gamme,count,description" followed by count section lines "label,
    ''' Bf, Tf, web height, Tw, Bf, Tf, Rc" in millimetres, which are stored in metres. The first
    ''' invalid field stops all parsing, and a single localized error message follows; series and
    ''' sections already added stay in CataloguePRS.
    ''' </summary>
    Public Sub InitialiseCataloguePRS(ByVal NomFichier As String)
        CataloguePRS.Clear()

        Dim ChaineLue As String
        Dim res As Boolean
        Dim MySec As cls_Section
        Dim val As String
        Dim NBSeries, NbSectionsParSerie As Integer
        Dim valNum As Double
        Dim SeriePRS_ As SeriePRS

        NBSeries = 0
        NbSectionsParSerie = 0
        MySec = New cls_Section
        res = True

        Try
            Using MySR As New System.IO.StreamReader(NomFichier)
                ' Scans forward to the first line longer than eight characters that starts with
                ' "NBSERIES" and contains "=". Reaching the end of the file leaves ChaineLue as
                ' Nothing.
                Do
                    ChaineLue = MySR.ReadLine

                    If ChaineLue Is Nothing Then
                        Exit Do
                    ElseIf ChaineLue.Length <= 8 Then
                        'Continuer
                    ElseIf ChaineLue.Substring(0, 8) <> "NBSERIES" Then
                        'Continuer
                    ElseIf ChaineLue.IndexOf("=") > -1 Then
                        Exit Do
                    End If
                Loop

                ' Nothing here means no NBSERIES line was found, and that counts as a failure.
                If ChaineLue IsNot Nothing Then
                    val = ChaineLue.Remove(0, ChaineLue.IndexOf("=") + 1)
                    res = False
                    ' The count must be numeric and integral. "3.5" fails because CInt rounds it
                    ' to 4, which differs from 3.5.
                    If IsNumeric(val) Then
                        valNum = CDbl(val)
                        NBSeries = CInt(val)
                        res = (NBSeries = valNum)
                    End If

                    ' A zero or negative series count reads nothing more but is not reported as an
                    ' error.
                    If res AndAlso NBSeries > 0 Then
                        For i As Integer = 0 To NBSeries - 1
                            ' Skips empty lines and lines starting with a space or "#", so "#SERIE
                            ' n" markers and indented notes are ignored. End of file gives a
                            ' Nothing line, whose Length throws, and the outer Catch turns that
                            ' into a failure.
                            Do
                                ChaineLue = MySR.ReadLine
                                If ChaineLue.Length <= 0 Then Continue Do
                                If ChaineLue.Substring(0, 1) = " " Then Continue Do
                                If ChaineLue.Substring(0, 1) = "#" Then Continue Do
                                Exit Do
                            Loop

                            ' IndexOf > 0 requires a non-empty range name before the first comma.
                            If ChaineLue.IndexOf(",") > 0 Then
                                MySec.Gamme = ChaineLue.Substring(0, ChaineLue.IndexOf(","))
                            Else
                                res = False
                            End If

                            If res Then
                                ChaineLue = ChaineLue.Remove(0, ChaineLue.IndexOf(",") + 1)
                                ' The second field is the section count. The Substring needs a
                                ' third comma-separated field to follow, otherwise it throws and
                                ' the Catch reports the failure.
                                val = ChaineLue.Substring(0, ChaineLue.IndexOf(",")).Trim
                            End If

                            ' The section count must be a positive integer, judged the same way as
                            ' NBSERIES.
                            If res AndAlso IsNumeric(val) AndAlso CInt(val) > 0 Then
                                valNum = CDbl(val)
                                NbSectionsParSerie = CInt(val)
                                res = (NbSectionsParSerie = valNum)

                            Else
                                res = False
                            End If
                            ' Everything after the second comma becomes the description, so the
                            ' description may itself contain commas.
                            If res Then ChaineLue = ChaineLue.Remove(0, ChaineLue.IndexOf(",") + 1)

                            If Not res Then Exit For

                            ' One SeriePRS_ variable is filled for every series and then added
                            ' under the range name. A repeated range name makes Add throw, which
                            ' is caught as a failure.
                            SeriePRS_.Description = ChaineLue
                            SeriePRS_.PRS = New Dictionary(Of String, cls_Section)

                            ' The series is registered before its sections are read, so a failure
                            ' inside the section loop leaves a partly filled series in the
                            ' catalogue.
                            CataloguePRS.Add(MySec.Gamme, SeriePRS_)

                            ' Section lines are read one after another with no skipping of blank
                            ' or comment lines, so exactly the declared count must follow the
                            ' header.
                            For j As Integer = 0 To NbSectionsParSerie - 1
                                ChaineLue = MySR.ReadLine
                                If ChaineLue.IndexOf(",") > 0 Then
                                    MySec.Etiquette = ChaineLue.Substring(0, ChaineLue.IndexOf(","))
                                    ChaineLue = ChaineLue.Remove(0, ChaineLue.IndexOf(",") + 1)
                                    ' The file uses "." as its decimal mark. Replacing it with
                                    ' SEPDECIMAL lets IsNumeric and CDbl parse the text under the
                                    ' local separator.
                                    val = ChaineLue.Substring(0, ChaineLue.IndexOf(",")).Trim.Replace(".", SEPDECIMAL)
                                Else
                                    res = False
                                End If

                                If res AndAlso ChaineLue.IndexOf(",") > 0 AndAlso IsNumeric(val) Then
                                    MySec.Bf = CDbl(val) / 1000
                                    res = MySec.Bf > 0
                                Else
                                    res = False
                                End If
                                If res Then
                                    ChaineLue = ChaineLue.Remove(0, ChaineLue.IndexOf(",") + 1)
                                    val = ChaineLue.Substring(0, ChaineLue.IndexOf(",")).Trim.Replace(".", SEPDECIMAL)
                                End If

                                If res AndAlso ChaineLue.IndexOf(",") > 0 AndAlso IsNumeric(val) Then
                                    ' Tf is reparsed from the remaining text rather than from val,
                                    ' but both hold the same field. A value of zero or less fails.
                                    MySec.Tf = CDbl(ChaineLue.Substring(0, ChaineLue.IndexOf(",")).Trim.Replace(".", SEPDECIMAL)) / 1000
                                    res = MySec.Tf > 0
                                Else
                                    res = False
                                End If
                                If res Then
                                    ChaineLue = ChaineLue.Remove(0, ChaineLue.IndexOf(",") + 1)
                                    val = ChaineLue.Substring(0, ChaineLue.IndexOf(",")).Trim.Replace(".", SEPDECIMAL)
                                End If

                                If res AndAlso ChaineLue.IndexOf(",") > 0 AndAlso IsNumeric(val) Then
                                    valNum = CDbl(val) / 1000
                                    ' The file stores the web height between flanges, so the full
                                    ' height adds both flanges. For example, fields 200, 10, 380
                                    ' give Bf 0.2, Tf 0.01 and H = 0.38 + 0.02 = 0.40 m.
                                    MySec.H = valNum + 2 * MySec.Tf
                                    res = valNum > 0
                                Else
                                    res = False
                                End If
                                If res Then
                                    ChaineLue = ChaineLue.Remove(0, ChaineLue.IndexOf(",") + 1)
                                    val = ChaineLue.Substring(0, ChaineLue.IndexOf(",")).Trim.Replace(".", SEPDECIMAL)
                                End If

                                If res AndAlso ChaineLue.IndexOf(",") > 0 AndAlso IsNumeric(val) Then
                                    MySec.Tw = CDbl(val) / 1000
                                    res = MySec.Tw > 0
                                Else
                                    res = False
                                End If

                                If res Then
                                    'on n'utilise pas les valeurs étendues de hauteur et de largeur
                                    ChaineLue = ChaineLue.Remove(0, ChaineLue.IndexOf(",") + 1)
                                    val = ChaineLue.Substring(0, ChaineLue.IndexOf(",")).Trim.Replace(".", SEPDECIMAL)
                                End If

                                If res AndAlso ChaineLue.IndexOf(",") > 0 AndAlso IsNumeric(val) Then
                                    valNum = CDbl(val) / 1000
                                    ' The repeated width must equal Bf exactly as a Double after
                                    ' the same /1000 scaling, and likewise the repeated thickness
                                    ' below. Any difference rejects the file.
                                    res = (MySec.Bf = valNum)
                                Else
                                    res = False
                                End If
                                If res Then
                                    ChaineLue = ChaineLue.Remove(0, ChaineLue.IndexOf(",") + 1)
                                    val = ChaineLue.Substring(0, ChaineLue.IndexOf(",")).Trim.Replace(".", SEPDECIMAL)
                                End If

                                If res AndAlso ChaineLue.IndexOf(",") > 0 AndAlso IsNumeric(val) Then
                                    valNum = CDbl(val) / 1000
                                    res = (MySec.Tf = valNum)
                                Else
                                    res = False
                                End If

                                If res Then
                                    ChaineLue = ChaineLue.Remove(0, ChaineLue.IndexOf(",") + 1)
                                    ' Rc is the last field, so it takes the rest of the line with
                                    ' no trailing comma needed.
                                    val = ChaineLue.Trim.Replace(".", SEPDECIMAL)
                                End If

                                If res AndAlso IsNumeric(val) Then
                                    MySec.Rc = CDbl(val) / 1000
                                    ' The root radius must be non-negative and must fit both
                                    ' across the width and within the height. With Bf 0.2, Tw
                                    ' 0.008, Tf 0.01, H 0.4 and Rc 0.02: 0.04 + 0.008 < 0.2 and
                                    ' 0.04 + 0.02 < 0.4, so the section is accepted.
                                    res = ((MySec.Rc >= 0) AndAlso (2 * MySec.Rc + MySec.Tw < MySec.Bf) AndAlso (2 * MySec.Rc + 2 * MySec.Tf < MySec.H))
                                Else
                                    res = False
                                End If

                                If Not res Then
                                    Exit For
                                End If

                                ' Each entry is built with New cls_Section from the working MySec
                                ' object, which is reused for every line. A repeated label within
                                ' a series throws from Add and ends the read.
                                CataloguePRS(MySec.Gamme).PRS.Add(MySec.Etiquette, New cls_Section(MySec))
                            Next j
                            If Not res Then Exit For
                        Next i
                    End If
                Else
                    res = False
                End If
                MySR.Close()
            End Using
        Catch ex As Exception
            res = False
        End Try


        ' Reports a failure with text from the "#ERRORMESSAGES" block of the current language
        ' file. The message names FILEPORTAL.PRS, not the NomFichier argument.
        If Not res Then
            Dim MyLines As New cls_LinesOfFile(FILEPORTAL.Langue, "#ERRORMESSAGES")
            Dim DicoStr As New Dictionary(Of String, String)
            MyLines.CreationBloc(DicoStr)

            Dim ErrorString As String = "Error in reading the PRS catalogue file"
            Try
                ' A missing ERRCATALOGUEPRS key throws KeyNotFoundException, which is swallowed,
                ' so the English default text is kept.
                ErrorString = DicoStr("ERRCATALOGUEPRS")
            Catch ex As Exception
            Finally
                DicoStr.Clear()
            End Try

            MsgBox(ErrorString & " " & FILEPORTAL.PRS, MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Receives numbers that are implicitly converted to text under the local culture. It switches
    ''' SEPDECIMAL to "." and, when no separator is present, appends one, so a value of 200 is
    ''' written as "200.".
    ''' </summary>
    Private Function ModifyDemicalPoint(ByVal str As String) As String

        If str.IndexOf(SEPDECIMAL) > -1 Then
            str = str.Replace(SEPDECIMAL, ".")
        Else
            str += "."
        End If
        Return str
    End Function

    ''' <summary>
    ''' Writes CataloguePRS in exactly the layout InitialiseCataloguePRS reads: a banner, "NBSERIES
    ''' = n", and for each series a "#SERIE" marker line (skipped by the reader), a header line and
    ''' one line per section. Lengths are converted from metres back to millimetres. Range names and
    ''' section labels must not contain commas, or they will not read back the same.
    ''' </summary>
    Public Sub Write_PRSCatalogue()

        Dim ErrorString As String = "Error in writting file"

        Dim DicoStr As New Dictionary(Of String, String)
        Dim MyLines As New cls_LinesOfFile(FILEPORTAL.Langue, "#ERRORMESSAGES")
        MyLines.CreationBloc(DicoStr)

        Try
            ErrorString = DicoStr("WRITE")
        Catch ex As Exception
        Finally
            DicoStr.Clear()
        End Try

        ' The writer is created outside the Try, so a path that cannot be opened throws to the
        ' caller instead of showing the localized message.
        Dim MyWriter As New System.IO.StreamWriter(FILEPORTAL.PRS)
        Try
            MyWriter.WriteLine("+-----------------------+")
            MyWriter.WriteLine("| PRS profiles database |")
            MyWriter.WriteLine("+-----------------------+")
            MyWriter.WriteLine("")
            ' The count written here is the one the reader uses to decide how many series headers
            ' to look for.
            MyWriter.WriteLine("NBSERIES = " & CataloguePRS.Count)
            Dim nSerie As Integer = 0
            For Each kvppair As KeyValuePair(Of String, SeriePRS) In CataloguePRS
                nSerie += 1
                MyWriter.WriteLine("")
                ' Lines starting with "#" are skipped when the reader looks for a series header.
                MyWriter.WriteLine("#SERIE " & nSerie)
                MyWriter.WriteLine(kvppair.Key & "," & CataloguePRS(kvppair.Key).PRS.Count & "," & CataloguePRS(kvppair.Key).Description)

                For Each kvpprofil As KeyValuePair(Of String, cls_Section) In CataloguePRS(kvppair.Key).PRS
                    ' The reader takes the label up to the first comma and trims numeric fields,
                    ' so the space after each comma is harmless.
                    MyWriter.Write(kvpprofil.Key & ", ")
                    MyWriter.Write(ModifyDemicalPoint(kvpprofil.Value.Bf * 1000) & ", ")
                    MyWriter.Write(ModifyDemicalPoint(kvpprofil.Value.Tf * 1000) & ", ")
                    ' The web height is written as H − 2·Tf, which undoes the addition made on
                    ' reading. Bf and Tf are written twice because the reader expects, and checks,
                    ' the repeated pair.
                    MyWriter.Write(ModifyDemicalPoint((kvpprofil.Value.H - 2 * kvpprofil.Value.Tf) * 1000) & ", ")
                    MyWriter.Write(ModifyDemicalPoint(kvpprofil.Value.Tw * 1000) & ", ")
                    MyWriter.Write(ModifyDemicalPoint(kvpprofil.Value.Bf * 1000) & ", ")
                    MyWriter.Write(ModifyDemicalPoint(kvpprofil.Value.Tf * 1000) & ", ")
                    MyWriter.WriteLine(ModifyDemicalPoint(kvpprofil.Value.Rc * 1000))
                Next
            Next
        Catch ex As Exception
            MsgBox(ErrorString & " " & FILEPORTAL.PRS, MsgBoxStyle.Critical)
        Finally
            MyWriter.Close()
        End Try

    End Sub

#Region "STRING REPERTOIRE"
    ''' <summary>
    ''' Returns the path up to and including its last backslash, or an empty string if there is
    ''' none. Only "\" counts as a separator.
    ''' </summary>
    Public Function NomRepertoire(ByVal NomFile As String) As String
        Dim i As Integer
        Dim lTrouve As Boolean
        Dim Longueur As Integer
        Dim Rep As String
        Longueur = Len(NomFile)
        lTrouve = False
        ' Mid is 1-based. Because i is decremented once more after the backslash is found, i + 1
        ' is its position. Trace "ab\c": i goes 4 → 3, the backslash is found at 3, i becomes 2,
        ' and the result is Mid(1, 3) = "ab\".
        i = Longueur
        While Not lTrouve And (i > 0)
            If Mid(NomFile, i, 1) = "\" Then
                lTrouve = True
            End If
            i = i - 1
        End While
        If lTrouve Then
            ' The result keeps the trailing backslash, unlike the Repertoire output of
            ' DecomposeChemin.
            Rep = Mid(NomFile, 1, i + 1)
        Else
            Rep = ""
        End If
        Return Rep
    End Function

    ''' <summary>
    ''' Splits the path at the last backslash, with the backslash itself in neither part: "ab\c"
    ''' gives "ab" and "c". Without a backslash, the folder is empty and the whole text is the file
    ''' name.
    ''' </summary>
    Public Sub DecomposeChemin(ByVal NomChemin As String, ByRef Repertoire As String, ByRef Fichier As String)
        Dim PosSlash As Integer = LastSlash(NomChemin)
        If PosSlash >= 0 Then
            Repertoire = NomChemin.Substring(0, PosSlash)
            Fichier = NomChemin.Substring(PosSlash + 1)
        Else
            Repertoire = ""
            Fichier = NomChemin
        End If
    End Sub

    ''' <summary>
    ''' Returns only the part after the last backslash, using DecomposeChemin.
    ''' </summary>
    Public Function NomFichierSeul(ByVal NomComplet As String) As String
        Dim Repertoire As String = "", NomFichier As String = ""
        DecomposeChemin(NomComplet, Repertoire, NomFichier)
        Return NomFichier
    End Function

    ''' <summary>
    ''' Returns a 0-based index, so "ab\c" gives 2. An empty string gives -1 because the loop never
    ''' runs.
    ''' </summary>
    Public Function LastSlash(ByVal NomChemin As String) As Integer
        ' donne la position du dernier slash si NomChemin
        ' Retourne -1 si aucun slash trouvé
        Dim iPos As Integer, lTrouve As Boolean
        iPos = NomChemin.Length
        lTrouve = False
        While Not lTrouve And iPos > 0
            iPos -= 1
            If NomChemin.Substring(iPos, 1) = "\" Then lTrouve = True
        End While
        If lTrouve Then
            Return iPos
        Else
            Return -1
        End If
    End Function
#End Region

    ''' <summary>
    ''' Fills two parallel lists from the .LNG files in RepRec whose name, without the language
    ''' code, equals Path.Combine(RepRec, Racine). tabAbbrege receives every matching code, but
    ''' tabLangue receives a display name only for the five codes listed below, so the two lists
    ''' lose alignment when another code is present.
    ''' </summary>
    Public Sub RechercheLangue(ByVal RepRec As String, ByVal Racine As String, ByRef tabLangue As List(Of String), ByRef tabAbbrege As List(Of String))
        Dim LangueAbbrege As String
        Dim Prefixe As String
        Dim i As Integer
        Dim ind As Integer
        Dim tabTemp_LNG() As String

        tabAbbrege.Clear()
        tabLangue.Clear()

        Dim StringReq As String = Path.Combine(RepRec, Racine)
        ' IndexOf(".LNG") below is case-sensitive, so every returned name must end in upper-case
        ' ".LNG" for the search to find it.
        tabTemp_LNG = Directory.GetFiles(RepRec, "*.LNG")
        For i = 0 To tabTemp_LNG.GetUpperBound(0)
            ind = tabTemp_LNG(i).IndexOf(".LNG")

            ' With "_" three characters before the extension, the code has two letters:
            ' "dir\R_FR.LNG" gives code "FR" and prefix "dir\R". Otherwise a single character is
            ' taken as the code and the prefix stops two characters before the extension. A name
            ' like "dir\R_NDC_FR.LNG" yields the prefix "dir\R_NDC", which does not equal the
            ' requested prefix, so note files are left out.
            If tabTemp_LNG(i).Substring(ind - 3, 1) = "_" Then
                LangueAbbrege = tabTemp_LNG(i).Substring(ind - 2, 2)
                Prefixe = tabTemp_LNG(i).Substring(0, ind - 3)
            Else
                LangueAbbrege = tabTemp_LNG(i).Substring(ind - 1, 1)
                Prefixe = tabTemp_LNG(i).Substring(0, ind - 2)
            End If

            ' Compared as text with RepRec and Racine joined as GetFiles joins them. RepRec must be in the same form
            ' GetFiles returns, with no trailing backslash, and the match is case-sensitive.
            If Prefixe = StringReq Then
                ' The code is added as found, with no upper-casing.
                tabAbbrege.Add(LangueAbbrege)
                ' Case Select is case-sensitive, so "fr" would be added to tabAbbrege with no
                ' matching display name.
                Select Case LangueAbbrege
                    Case "EN" : tabLangue.Add("English")
                    Case "FR" : tabLangue.Add("Français")
                    Case "ES" : tabLangue.Add("Espanol")
                    Case "IT" : tabLangue.Add("Italiano")
                    Case "DE" : tabLangue.Add("Deutsch")
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same conversion as TraiteReal: the first "." or "," is switched to SEPDECIMAL, and nothing
    ''' else changes.
    ''' </summary>
    Public Function FormatRealNumber(ByVal Chaine As String) As String
        Dim i As Integer
        If SEPDECIMAL = "," Then
            i = InStr(Chaine, ".")
            If i > 0 Then Mid(Chaine, i, 1) = ","
        ElseIf SEPDECIMAL = "." Then
            i = InStr(Chaine, ",")
            If i > 0 Then Mid(Chaine, i, 1) = "."
        End If
        Return Chaine
    End Function

#Region "VALIDE SAISIE "
    ''' <summary>
    ''' Returns 0 when the text is valid, -1 when empty, -2 when not numeric, -5 when lInteger is
    ''' set and the value has a fraction, -3 when below the minimum and -4 when above the maximum.
    ''' ValNum is set to the text value × kUnit once the first three checks pass, so it already
    ''' holds the converted number when -3 or -4 is returned. lEgalMin and lEgalMax make the
    ''' respective bound inclusive.
    ''' </summary>
    Public Function ValideSaisieTextBox(ByRef txtSaisie As String, ByVal lValMin As Boolean, ByVal lEgalMin As Boolean, ByVal ValMin As Double, _
                                  ByVal lValMax As Boolean, ByVal lEgalMax As Boolean, ByVal ValMax As Double, _
                                  ByVal kUnit As Double, ByVal lInteger As Boolean, ByRef ValNum As Double) As Integer
        Dim ChainePE As String

        ' The text is normalized to SEPDECIMAL first, so "2.5" and "2,5" parse alike. txtSaisie
        ' itself is not rewritten.
        ChainePE = FormatRealNumber(txtSaisie)
        If ChainePE = String.Empty Then
            Return -1
        ElseIf Not IsNumeric(ChainePE) Then
            Return -2
        ElseIf lInteger AndAlso CInt(ChainePE) <> CDbl(ChainePE) Then
            Return -5
        Else
            ' kUnit turns display units into stored units: "2.5" with kUnit 1000 gives 2500.
            ValNum = CDbl(ChainePE) * kUnit
            ' The bounds are rounded to three decimals before comparison. They are ByVal, so the
            ' caller's values stay unchanged.
            ValMin = CDbl(Format(ValMin, "0.000"))
            ValMax = CDbl(Format(ValMax, "0.000"))
            If lValMin Then
                ' The comparisons go through the tolerant helpers, so a value equal to the bound
                ' within Constants.ZERO passes an inclusive bound and fails an exclusive one.
                If lEgalMin AndAlso IsSmaller(ValNum, ValMin) Then
                    Return -3
                ElseIf Not lEgalMin AndAlso IsSmallerOrEqual(ValNum, ValMin) Then
                    Return -3
                End If
            End If

            If lValMax Then
                ' Same logic at the upper end: inclusive rejects only values clearly greater,
                ' exclusive also rejects values equal within tolerance.
                If lEgalMax AndAlso IsGreater(ValNum, ValMax) Then
                    Return -4
                ElseIf Not lEgalMax AndAlso IsGreaterOrEqual(ValNum, ValMax) Then
                    Return -4
                End If
            End If

            Return 0
        End If
    End Function

    ''' <summary>
    ''' Validates a text box and attaches the matching message to MyErrorProv. For range errors, it
    ''' builds "strErrValHLim : min &lt;= Symbole &lt;= max Unite" with the bounds in display units.
    ''' Nothing is set on success, so clearing an earlier message is left to the caller, and lOk
    ''' only reports whether the code was 0.
    ''' </summary>
    Public Sub GestionErreurTextBox(ByRef MyTextBox As TextBox, ByRef MyErrorProv As ErrorProvider, ByVal VMin As Double, ByVal lMin As Boolean, ByVal lEgalMin As Boolean, _
                              ByVal VMax As Double, ByVal lMax As Boolean, ByVal lEgalMax As Boolean, _
                              ByVal kUnit As Double, ByVal lInteger As Boolean, ByRef lOk As Boolean, ByVal Symbole As String, _
                              ByVal strErrValeur As String, ByVal strErrValNum As String, ByVal strErrValHLim As String, _
                              ByVal strErrValInt As String, ByVal Unite As String)
        Dim Index, ErreurSaisie As Integer
        Dim ErrStr As String
        Dim valdNum, VMinPE, VMaxPE As Double

        ' The bounds arrive in stored units and are divided by kUnit only for display. Validation
        ' itself still compares against VMin and VMax in stored units.
        VMinPE = VMin / kUnit
        VMaxPE = VMax / kUnit
        ErreurSaisie = ValideSaisieTextBox(MyTextBox.Text, lMin, lEgalMin, VMin, lMax, lEgalMax, VMax, kUnit, lInteger, valdNum)

        Index = ErreurSaisie
        ' An unlisted code cannot occur because ValideSaisieTextBox returns only 0 and -1 to -5.
        Select Case Index
            Case -1 : MyErrorProv.SetError(MyTextBox, strErrValeur)
            Case -2 : MyErrorProv.SetError(MyTextBox, strErrValNum)
            Case -3, -4
                ' Both -3 and -4 produce the full range sentence, whichever bound was broken.
                ' Example: VMin 0, VMax 10000, kUnit 1000, inclusive bounds, Symbole "L", Unite
                ' "m" gives "… : 0.0 m <= L <= 10.00 m", with the separator following the current
                ' culture.
                ErrStr = strErrValHLim & " : "
                If lMin Then
                    If lInteger Then
                        ErrStr = ErrStr & Format(VMinPE, "0") & " " & Unite
                    Else
                        ErrStr = ErrStr & GetStringInUnit(VMinPE, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Unite
                    End If
                    If lEgalMin Then
                        ErrStr = ErrStr & " <= "
                    Else
                        ErrStr = ErrStr & " < "
                    End If
                End If
                ErrStr = ErrStr & Symbole
                If lMax Then
                    If lEgalMax Then
                        ErrStr = ErrStr & " <= "
                    Else
                        ErrStr = ErrStr & " < "
                    End If
                    If lInteger Then
                        ErrStr = ErrStr & Format(VMaxPE, "0") & " " & Unite
                    Else
                        ErrStr = ErrStr & GetStringInUnit(VMaxPE, enu_TypeVariable.SansDimension, 4, 3, False) & " " & Unite
                    End If
                End If
                MyErrorProv.SetError(MyTextBox, ErrStr)
            Case -5 : MyErrorProv.SetError(MyTextBox, strErrValInt)
        End Select

        ' lOk is ByRef, so the caller learns the outcome here. The return code itself is not
        ' passed back.
        lOk = (Index = 0)

    End Sub

    ''' <summary>
    ''' Same flow as GestionErreurTextBox, applied to the combo box text.
    ''' </summary>
    Public Sub GestionErreurComboBox(ByRef MyComboBox As ComboBox, ByRef MyErrorProv As ErrorProvider, ByVal VMin As Double, ByVal lMin As Boolean, ByVal lEgalMin As Boolean, _
                              ByVal VMax As Double, ByVal lMax As Boolean, ByVal lEgalMax As Boolean, _
                              ByVal kUnit As Double, ByVal lInteger As Boolean, ByRef lOk As Boolean, ByVal Symbole As String, _
                              ByVal strErrValeur As String, ByVal strErrValNum As String, ByVal strErrValHLim As String, _
                              ByVal strErrValInt As String, ByVal Unite As String)
        Dim Index, ErreurSaisie As Integer
        Dim ErrStr As String
        Dim valdNum, VMinPE, VMaxPE As Double

        VMinPE = VMin / kUnit
        VMaxPE = VMax / kUnit
        ErreurSaisie = ValideSaisieTextBox(MyComboBox.Text, lMin, lEgalMin, VMin, lMax, lEgalMax, VMax, kUnit, lInteger, valdNum)

        Index = ErreurSaisie
        Select Case Index
            Case -1 : MyErrorProv.SetError(MyComboBox, strErrValeur)
            Case -2 : MyErrorProv.SetError(MyComboBox, strErrValNum)
            Case -3, -4
                ErrStr = strErrValHLim & " : "
                If lMin Then
                    If lInteger Then
                        ErrStr = ErrStr & Format(VMinPE, "0") & " " & Unite
                    Else
                        ' Non-integer bounds here use a fixed three-decimal format instead of
                        ' GetStringInUnit, so 10 shows as "10.000".
                        ErrStr = ErrStr & Format(VMinPE, "0.000") & " " & Unite
                    End If
                    If lEgalMin Then
                        ErrStr = ErrStr & " <= "
                    Else
                        ErrStr = ErrStr & " < "
                    End If
                End If
                ErrStr = ErrStr & Symbole
                If lMax Then
                    If lEgalMax Then
                        ErrStr = ErrStr & " <= "
                    Else
                        ErrStr = ErrStr & " < "
                    End If
                    If lInteger Then
                        ErrStr = ErrStr & Format(VMaxPE, "0") & " " & Unite
                    Else
                        ErrStr = ErrStr & Format(VMaxPE, "0.000") & " " & Unite
                    End If
                End If
                MyErrorProv.SetError(MyComboBox, ErrStr)
            Case -5 : MyErrorProv.SetError(MyComboBox, strErrValInt)
        End Select

        lOk = (Index = 0)

    End Sub

    ''' <summary>
    ''' Grid-cell version: it colours the cell text with ColorError or ColorOK and writes the
    ''' message into the cell's ErrorText. ErrorText is only assigned on failure, so a cell that
    ''' becomes valid keeps any earlier text unless the caller clears it.
    ''' </summary>
    Public Sub GestionErreurDataGridViewCell(ByVal MyCell As DataGridViewCell, ByVal VMin As Double, ByVal lMin As Boolean, ByVal lEgalMin As Boolean, _
                              ByVal VMax As Double, ByVal lMax As Boolean, ByVal lEgalMax As Boolean, _
                              ByVal kUnit As Double, ByVal lInteger As Boolean, ByRef lOk As Boolean, ByVal Symbole As String, _
                              ByVal strErrValeur As String, ByVal strErrValNum As String, ByVal strErrValHLim As String, _
                              ByVal strErrValInt As String, ByVal Unite As String)
        Dim Index, ErreurSaisie As Integer
        Dim ErrStr As String
        Dim valdNum, VMinPE, VMaxPE As Double

        VMinPE = VMin / kUnit
        VMaxPE = VMax / kUnit
        ' The cell's Value is an Object and is converted to String for the ByRef text parameter.
        ErreurSaisie = ValideSaisieTextBox(MyCell.Value, lMin, lEgalMin, VMin, lMax, lEgalMax, VMax, kUnit, lInteger, valdNum)

        ' The colour is decided before the message. Any non-zero code marks the cell as an error.
        If ErreurSaisie <> 0 Then
            MyCell.Style.ForeColor = ColorError
        Else
            MyCell.Style.ForeColor = ColorOK
        End If

        Index = ErreurSaisie
        Select Case Index
            Case -1 : MyCell.ErrorText = strErrValeur
            Case -2 : MyCell.ErrorText = strErrValNum
            Case -3, -4
                ErrStr = strErrValHLim & " : "
                If lMin Then
                    If lInteger Then
                        ErrStr = ErrStr & Format(VMinPE, "0") & " " & Unite
                    Else
                        ErrStr = ErrStr & Format(VMinPE, "0.000") & " " & Unite
                    End If
                    If lEgalMin Then
                        ErrStr = ErrStr & " <= "
                    Else
                        ErrStr = ErrStr & " < "
                    End If
                End If
                ErrStr = ErrStr & Symbole
                If lMax Then
                    If lEgalMax Then
                        ErrStr = ErrStr & " <= "
                    Else
                        ErrStr = ErrStr & " < "
                    End If
                    If lInteger Then
                        ErrStr = ErrStr & Format(VMaxPE, "0") & " " & Unite
                    Else
                        ErrStr = ErrStr & Format(VMaxPE, "0.000") & " " & Unite
                    End If
                End If
                MyCell.ErrorText = ErrStr
            Case -5 : MyCell.ErrorText = strErrValInt
        End Select

        lOk = (Index = 0)

    End Sub
#End Region

#Region "BARRE DE PROGRESSION"
    ''' <summary>
    ''' Centres the progress panel within split_Niveau4.Panel1, sets its title, resets the bar to 0
    ''' and shows it. It is meant to be followed by the UpdateProgressBar overloads and then
    ''' CloseProgressbar.
    ''' </summary>
    Public Sub OpenProgressbar(ByVal WindowTitle As String)
        ' Panel-width minus panel-size halves give a centred position. The Double result is
        ' rounded on assignment to the Integer Left and Top.
        Frm_PortalPlus.panel_Avancement.Left = Frm_PortalPlus.split_Niveau4.Panel1.Width / 2 - Frm_PortalPlus.panel_Avancement.Width / 2
        Frm_PortalPlus.panel_Avancement.Top = Frm_PortalPlus.split_Niveau4.Panel1.Height / 2 - Frm_PortalPlus.panel_Avancement.Height / 2
        Frm_PortalPlus.lbl_panelAvancement_Text.Text = WindowTitle
        Frm_PortalPlus.pbar_Avancement.Value = 0
        Frm_PortalPlus.panel_Avancement.Visible = True
    End Sub

    ''' <summary>
    ''' Value must lie within the bar's Minimum and Maximum, or ProgressBar throws
    ''' ArgumentOutOfRangeException. Refresh repaints the panel immediately instead of waiting for
    ''' the next paint message.
    ''' </summary>
    Public Sub UpdateProgressBar(ByVal BarTitle As String, ByVal Value As Integer)
        Frm_PortalPlus.lbl_panelAvancement_Task.Text = BarTitle
        Frm_PortalPlus.pbar_Avancement.Value = Value
        Frm_PortalPlus.panel_Avancement.Refresh()
    End Sub

    ''' <summary>
    ''' Same as the overload above, but the task label is left unchanged.
    ''' </summary>
    Public Sub UpdateProgressBar(ByVal Value As Integer)
        Frm_PortalPlus.pbar_Avancement.Value = Value
        Frm_PortalPlus.panel_Avancement.Refresh()
    End Sub

    ''' <summary>
    ''' The task label is cleared, so the next OpenProgressbar starts without stale text.
    ''' </summary>
    Public Sub CloseProgressbar()
        Frm_PortalPlus.lbl_panelAvancement_Task.Text = String.Empty
        Frm_PortalPlus.panel_Avancement.Visible = False
    End Sub

    ''' <summary>
    ''' Centres against the whole Frm_NoteCalcul size rather than against a child panel, then resets
    ''' and shows the bar as OpenProgressbar does.
    ''' </summary>
    Public Sub OpenProgressbarNDC(ByVal WindowTitle As String)
        Frm_NoteCalcul.panel_Avancement.Left = Frm_NoteCalcul.Width / 2 - Frm_NoteCalcul.panel_Avancement.Width / 2
        Frm_NoteCalcul.panel_Avancement.Top = Frm_NoteCalcul.Height / 2 - Frm_NoteCalcul.panel_Avancement.Height / 2

        Frm_NoteCalcul.lbl_panelAvancement_Text.Text = WindowTitle
        Frm_NoteCalcul.pbar_Avancement.Value = 0
        Frm_NoteCalcul.panel_Avancement.Visible = True
    End Sub

    Public Sub UpdateProgressBarNDC(ByVal BarTitle As String, ByVal Value As Integer)
        Frm_NoteCalcul.lbl_panelAvancement_Task.Text = BarTitle
        Frm_NoteCalcul.pbar_Avancement.Value = Value
        Frm_NoteCalcul.panel_Avancement.Refresh()
    End Sub

    Public Sub UpdateProgressBarNDC(ByVal Value As Integer)
        Frm_NoteCalcul.pbar_Avancement.Value = Value
        Frm_NoteCalcul.panel_Avancement.Refresh()
    End Sub

    ''' <summary>
    ''' Unlike CloseProgressbar, this leaves the task label text in place.
    ''' </summary>
    Public Sub CloseProgressbarNDC()
        Frm_NoteCalcul.panel_Avancement.Visible = False
    End Sub
#End Region

#Region "ECRITURE / LECTURE INI"
    ''' <summary>
    ''' Writes every setting as "KEY = value" lines through EcrireFile. Read_INIFile recognizes a
    ''' line by the first five characters of its key only, so every key here must stay unique in
    ''' those five characters. Numbers are joined as text under the current culture, and the reader
    ''' normalizes the separator.
    ''' </summary>
    Public Sub Write_INIFile()
        Dim tabLigne As New List(Of String)
        Dim str As String = ""

        ' Répertoire de travail
        tabLigne.Add("WORKING_DIR       = " & RepPORTAL.WorkData)
        ' Langue
        tabLigne.Add("LANGUAGE          = " & InfoPORTAL.Langue.Substring(0, 2).ToUpper)
        ' Language pour l'aide
        tabLigne.Add("HELPLANGUAGE      = " & InfoPORTAL.LangueHelp.Substring(0, 2).ToUpper)
        ' AfficherNDC
        tabLigne.Add("AFFICHAGENDC      = " & InfoPORTAL.AffichageNDC)
        ' Langue des notes de calcul
        tabLigne.Add("S_LANGUAGE        = " & InfoPORTAL.LangueNote.Substring(0, 2).ToUpper)
        ' Detail reglement note de calcul
        tabLigne.Add("S_DETAIL          = " & InfoPORTAL.DetailNDC)
        ' Unité de longueur
        tabLigne.Add("U_LENGTH          = " & tabUnitLongueur(InfoUnit.indUnitLongueur))
        ' Unité de dimension
        tabLigne.Add("U_DIMENSION       = " & tabUnitLongueur(InfoUnit.indUnitDimension))
        ' Unité d'effort
        tabLigne.Add("U_FORCE           = " & tabUnitForce(InfoUnit.indUnitForce))

        ' WEBVERSION
        If lControlWebVersion Then
            ' The reader turns off this option only on the exact value "NO", in any case.
            tabLigne.Add("WEBVERSION        = YES")
        Else
            tabLigne.Add("WEBVERSION        = NO")
        End If
        ' WEBSECTION
        If lControlWebFichier Then
            tabLigne.Add("WEBSECTION        = YES")
        Else
            tabLigne.Add("WEBSECTION        = NO")
        End If
        ' WEBADDRESS : adresse du serveur de mise à jour
        tabLigne.Add("WEBADDRESS        = " & AdresseInternetMAJ)

        ' DATASECTION
        tabLigne.Add("DATASECTION       = " & VersionPORTAL.DataSection)

        ' liste des fichiers récemment utilisés
        For i As Integer = 0 To lstRecentFiles.Count - 1
            ' Every file name is followed by ";", so two files give "a;b;". The reader drops the
            ' last, empty, piece. A file name containing ";" would be split in two on reading.
            str = str & lstRecentFiles(i) & ";"
        Next
        tabLigne.Add("RECENTFILES       = " & str)

        ' Barre standard
        tabLigne.Add("STANDARD_BAR      = " & -CInt(lShowBStandard))
        ' Barre graphique
        tabLigne.Add("GRAPHIC_BAR       = " & -CInt(lShowBGraphic))
        ' Barre de status
        tabLigne.Add("STATUS_BAR        = " & -CInt(lShowBStatus))

        ' Cas General

        ' Coefficient de sécurité - poids propre - charges permanentes - supérieur -  défaut
        tabLigne.Add("D_GSUPGAMMA       = " & DefaultParameters.GammaGSup)
        ' Coefficient de sécurité - poids propre - charges permanentes - inférieur -  défaut
        tabLigne.Add("D_GINFGAMMA       = " & DefaultParameters.GammaGInf)
        ' Coefficient de sécurité - charges d'exploitation - défaut
        tabLigne.Add("D_QGAMMA          = " & DefaultParameters.GammaQ)
        ' Coefficient de sécurité - section - défaut
        tabLigne.Add("D_M0GAMMA         = " & DefaultParameters.GammaM0)
        ' Coefficient de sécurité - instabilité - défaut
        tabLigne.Add("D_M1GAMMA         = " & DefaultParameters.GammaM1)
        ' Coefficient de réduction de la limite élastique - défaut
        tabLigne.Add("D_ETA             = " & DefaultParameters.Eta)
        ' Réglementation à utiliser - défaut
        tabLigne.Add("D_STANDARDS       = " & CInt(DefaultParameters.Standard))
        ' Evaluation du moment résistant, défaut
        tabLigne.Add("D_PLASTICMOMENT   = " & CInt(DefaultParameters.PlasticMoment))
        ' Enumerations are written as integers. The reader accepts only 0 or 1 for these keys.
        tabLigne.Add("D_LTBUCKLING      = " & CInt(DefaultParameters.LTBuckling))
        tabLigne.Add("D_KIJFACTOR       = " & CInt(DefaultParameters.FactorsKij))


        ' CInt(True) is -1 in Visual Basic, so negating it stores True as 1 and False as 0. That
        ' is the form the reader compares with 1.
        tabLigne.Add("D_FFACTOR         = " & -CInt(DefaultParameters.lFactorF))

        ' Portique

        ' Charge horizontale - défaut
        tabLigne.Add("D_FHORIZONTAL     = " & DefaultParameters.Fh)
        ' Charge verticale au sommet - action globale - défaut
        tabLigne.Add("D_AGQFVERTICAL    = " & DefaultParameters.Fv_apex_GQ)
        ' Charge verticale au sommet - action - défaut
        tabLigne.Add("D_AQFVERTICAL     = " & DefaultParameters.Fv_apex_Q)
        ' Charge verticale au pied - action globale - défaut
        tabLigne.Add("D_FGQFVERTICAL    = " & DefaultParameters.Fv_floor_GQ)
        ' Charge verticale au pied - action - défaut
        tabLigne.Add("D_FQFVERTICAL     = " & DefaultParameters.Fv_floor_Q)

        ' Facteur Psi0 pour la neige - H <= 1000 m - défaut
        tabLigne.Add("D_0ISNOWPSI       = " & DefaultParameters.SnowPsi0_inf1000)
        ' Facteur Psi1 pour la neige - H <= 1000 m - défaut
        tabLigne.Add("D_1ISNOWPSI       = " & DefaultParameters.SnowPsi1_inf1000)
        ' Facteur Psi2 pour la neige - H <= 1000 m - défaut
        tabLigne.Add("D_2ISNOWPSI       = " & DefaultParameters.SnowPsi2_inf1000)
        ' Facteur Psi0 pour la neige - H > 1000 m - défaut
        tabLigne.Add("D_0SSNOWPSI       = " & DefaultParameters.SnowPsi0_sup1000)
        ' Facteur Psi1 pour la neige - H > 1000 m - défaut
        tabLigne.Add("D_1SSNOWPSI       = " & DefaultParameters.SnowPsi1_sup1000)
        ' Facteur Psi2 pour la neige - H > 1000 m - défaut
        tabLigne.Add("D_2SSNOWPSI       = " & DefaultParameters.SnowPsi2_sup1000)
        ' Facteur Psi0 pour le vent - défaut
        tabLigne.Add("D_0WINDPSI        = " & DefaultParameters.WindPsi0)
        ' Facteur Psi1 pour le vent - défaut
        tabLigne.Add("D_1WINDPSI        = " & DefaultParameters.WindPsi1)
        ' Facteur Psi2 pour le vent - défaut
        tabLigne.Add("D_2WINDPSI        = " & DefaultParameters.WindPsi2)

        ' Distance maximum entre noeuds / Longueur de flambement - défaut
        tabLigne.Add("D_DMIN2NODES      = " & DefaultParameters.dmin2nodes)
        ' Nombre de sections par élément - défaut
        tabLigne.Add("D_NBSECTIONS      = " & DefaultParameters.nbSections)
        ' Nombre d'itérations maximum - défaut
        tabLigne.Add("D_NBITERMAX       = " & DefaultParameters.nbIterMax)
        ' Tolerance 2D - défaut
        tabLigne.Add("D_T2DTOLERANCE    = " & DefaultParameters.tolerance2D)
        ' Nombre d'elements pour le calcul LTB - défaut
        tabLigne.Add("D_NBELEMENTSLTB   = " & DefaultParameters.nbElementsLTB)
        ' Tolerance LTB - défaut
        tabLigne.Add("D_TLTBTOLERANCE   = " & DefaultParameters.toleranceLTB)

        ' Combinaisons - ELU - défaut
        tabLigne.Add("D_ULSCOMB         = " & -CInt(DefaultParameters.lULSCombinations))
        ' Combinaisons - ELS - défaut
        tabLigne.Add("D_SLSCOMB         = " & -CInt(DefaultParameters.lSLSCombinations))

        ' Nombre d'éléments par travée - défaut
        tabLigne.Add("D_FENBELEMENTS    = " & DefaultParameters.nbElements)

        'Ecriture du fichier
        EcrireFile(FILEPORTAL.INI, tabLigne)

    End Sub

    ''' <summary>
    ''' Applies each "KEY = value" line of the settings file to the shared settings. Unknown keys
    ''' are ignored, and keys missing from the file leave their current values, so defaults must be
    ''' in place before this runs. Numeric entries go through ValideSaisieTextBox with kUnit 1 and
    ''' their Limits range; a rejected value is replaced by the matching DEFAULTS member.
    ''' </summary>
    Public Sub Read_INIFile()
        Dim prx As cls_LinesOfFile
        Dim DefaultRepertoire As String
        Dim Foreign As Boolean
        Dim tabStr() As String
        Dim StrLue As String
        Dim j As Integer
        Dim i As Integer
        Dim Success As Boolean
        Dim iStandardBar, iGraphicBar, iStatusBar As Integer
        Dim iFactorF, iULS, iSLS As Short

        ' cls_LinesOfFile provides the file's lines through Lines.
        prx = New cls_LinesOfFile(FILEPORTAL.INI)

        For i = 0 To prx.Lines.Count - 1
            StrLue = prx.Lines(i)
            ' The line is split at its first "=" only, so a value may itself contain "=". A line
            ' starting with "=" is skipped.
            If StrLue.IndexOf("=") > 0 Then
                tabStr = New String() {StrLue.Substring(0, StrLue.IndexOf("=")), StrLue.Substring(StrLue.IndexOf("=") + 1)}
                StrLue = tabStr(1).Trim
                ' Only the first five characters, upper-cased, choose the case. A key shorter than
                ' five characters is compared whole and matches none of the cases below.
                j = Min(5, tabStr(0).Length)

                Select Case tabStr(0).Substring(0, j).ToUpper
                    ' A working folder that no longer exists is replaced by a WorkData folder
                    ' under a subfolder of the user's application-data directory. This code does
                    ' not create that folder.
                    Case "WORKI"                ' Répertoire de travail.
                        If Not Directory.Exists(StrLue) Then
                            DefaultRepertoire = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\PortalPlus"
                            RepPORTAL.WorkData = DefaultRepertoire & "\WorkData"
                        Else
                            RepPORTAL.WorkData = StrLue
                        End If

                    ' Looks for an available interface language whose first two letters match the
                    ' value. The enum values of Enu_Langues are used directly as indexes into
                    ' tab_Langue, so that list must follow the enumeration's order.
                    Case "LANGU"    ' Langue.
                        Foreign = False
                        If StrLue.Length >= 2 Then
                            For j = 0 To tab_Langue.Count - 1
                                If tab_Langue(j).Substring(0, 2).ToUpper = StrLue.Trim.Substring(0, 2).ToUpper Then
                                    Foreign = True
                                    ind_Langue = CType(j, Enu_Langues)
                                    Exit For
                                End If
                            Next
                        End If

                        ' With no languages available, the language file path is cleared.
                        If tab_Langue.Count > 0 Then
                            If Not Foreign Then
                                ind_Langue = Enu_Langues.EN
                                ' Falls back to the entry at Enu_Langues.EN and tells the user
                                ' which language will be used.
                                InfoPORTAL.Langue = tab_Langue.Item(ind_Langue)
                                MsgBox("Language files PortalPlus_" & StrLue.Trim.Substring(0, 2).ToUpper & ".LNG for interface cannot be found in " & RepPORTAL.Installation & vbNewLine & InfoPORTAL.Langue & " will be the default language.", MsgBoxStyle.Critical, InfoPORTAL.Titre)
                            ElseIf ind_LangueWarning > tab_Langue.Count - 1 Then
                                ind_Langue = Enu_Langues.EN
                                InfoPORTAL.Langue = tab_Langue.Item(ind_Langue)
                            Else
                                ind_Langue = CType(ind_LangueWarning, Enu_Langues)
                                InfoPORTAL.Langue = tab_Langue.Item(ind_LangueWarning)
                            End If

                            ' The file path is rebuilt from the language name just stored.
                            FILEPORTAL.Langue = GetFileLNGNameConfig()
                        Else
                            FILEPORTAL.Langue = String.Empty
                        End If

                    ' Same selection logic as LANGU, applied to tab_LangueHelp. The help path is
                    ' then rebuilt with GetHelpFileName.
                    Case "HELPL"    ' Langue pour l'aide.
                        Foreign = False
                        If StrLue.Length >= 2 Then
                            For j = 0 To tab_LangueHelp.Count - 1
                                If tab_LangueHelp(j).Substring(0, 2).ToUpper = StrLue.Trim.Substring(0, 2).ToUpper Then
                                    Foreign = True
                                    ind_LangueHelp = CType(j, Enu_Langues)
                                    Exit For
                                End If
                            Next
                        End If

                        If tab_LangueHelp.Count > 0 Then
                            If Not Foreign Then
                                ind_LangueHelp = Enu_Langues.EN
                                InfoPORTAL.LangueHelp = tab_LangueHelp.Item(ind_LangueHelp)
                                MsgBox("Language files PortalPlus_Help_" & StrLue.Trim.Substring(0, 2).ToUpper & ".LNG for help cannot be found in " & RepPORTAL.Installation & vbNewLine & InfoPORTAL.LangueHelp & " will be the default language.", MsgBoxStyle.Critical, InfoPORTAL.Titre)
                            ElseIf ind_LangueWarning > tab_LangueHelp.Count - 1 Then
                                ind_LangueHelp = Enu_Langues.EN
                                InfoPORTAL.LangueHelp = tab_LangueHelp.Item(ind_LangueHelp)
                            Else
                                ind_LangueHelp = CType(ind_LangueWarning, Enu_Langues)
                                InfoPORTAL.LangueHelp = tab_LangueHelp.Item(ind_LangueHelp)
                            End If

                            FILEPORTAL.Help = GetHelpFileName()
                        Else
                            FILEPORTAL.Help = String.Empty
                        End If

                    ' Same selection logic for the calculation-sheet language, using tab_LangueNDC
                    ' and GetNoteLNGNameConfig.
                    Case "S_LAN"    ' Langue pour les notes de calcul
                        Foreign = False
                        If StrLue.Length >= 2 Then
                            For j = 0 To tab_LangueNDC.Count - 1
                                If tab_LangueNDC(j).Substring(0, 2).ToUpper = StrLue.Trim.Substring(0, 2).ToUpper Then
                                    Foreign = True
                                    ind_LangueNDC = CType(j, Enu_Langues)
                                    Exit For
                                End If
                            Next
                        End If

                        If tab_LangueNDC.Count > 0 Then
                            If Not Foreign Then
                                ind_LangueNDC = Enu_Langues.EN
                                InfoPORTAL.LangueNote = tab_LangueNDC.Item(ind_LangueNDC)
                                MsgBox("Language files PortalPlus_" & StrLue.Trim.Substring(0, 2).ToUpper & ".LNG for calculation sheets cannot be found in " & RepPORTAL.Installation & vbNewLine & InfoPORTAL.LangueNote & " will be the default language", MsgBoxStyle.Critical, InfoPORTAL.Titre)
                            ElseIf ind_LangueWarning > tab_LangueNDC.Count - 1 Then
                                ind_LangueNDC = Enu_Langues.EN
                                InfoPORTAL.LangueNote = tab_LangueNDC.Item(ind_LangueNDC)
                            Else
                                ind_LangueNDC = CType(ind_LangueWarning, Enu_Langues)
                                InfoPORTAL.LangueNote = tab_LangueNDC.Item(ind_LangueNDC)
                            End If

                            FILEPORTAL.LangueNote = GetNoteLNGNameConfig()
                        Else
                            FILEPORTAL.LangueNote = String.Empty
                        End If

                    Case "S_DET"    ' Details de la note de calcul
                        ' Accepts an integer from 0 to 3 inclusive. The ByRef Double result is
                        ' written back into InfoPORTAL.DetailNDC, and any rejection resets it to
                        ' Synthese.
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 3, 1, True, InfoPORTAL.DetailNDC) = 0)
                        If Not Success Then InfoPORTAL.DetailNDC = Enum_NiveauDetailNDC.Synthese

                    Case "AFFIC"    ' Affichage des phases de calcul
                        ' Accepts only 0 or 1, and any rejection resets the field to
                        ' CritereParCritere.
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, InfoPORTAL.AffichageNDC) = 0)
                        If Not Success Then InfoPORTAL.AffichageNDC = enu_AffichageNDC.CritereParCritere

                    ' The writer stores tabUnitLongueur text, so those table entries must
                    ' upper-case to "M", "CM" or "MM" to read back. Anything else becomes metres.
                    Case "U_LEN"    ' Unites de longueur
                        Select Case StrLue.ToUpper
                            Case "M" : InfoUnit.indUnitLongueur = enu_UnitLongueur.m
                            Case "CM" : InfoUnit.indUnitLongueur = enu_UnitLongueur.cm
                            Case "MM" : InfoUnit.indUnitLongueur = enu_UnitLongueur.mm
                            Case Else : InfoUnit.indUnitLongueur = enu_UnitLongueur.m
                        End Select

                    Case "U_DIM"    ' Unites de dimension
                        Select Case StrLue.ToUpper
                            Case "M" : InfoUnit.indUnitDimension = enu_UnitLongueur.m
                            Case "CM" : InfoUnit.indUnitDimension = enu_UnitLongueur.cm
                            Case "MM" : InfoUnit.indUnitDimension = enu_UnitLongueur.mm
                            Case Else : InfoUnit.indUnitDimension = enu_UnitLongueur.m
                        End Select

                    Case "U_FOR"    ' Unites de force
                        ' Force units round-trip the same way, through "KN", "DAN" or "N".
                        ' Anything else becomes kN.
                        Select Case StrLue.ToUpper
                            Case "KN" : InfoUnit.indUnitForce = enu_UnitForce.kN
                            Case "DAN" : InfoUnit.indUnitForce = enu_UnitForce.daN
                            Case "N" : InfoUnit.indUnitForce = enu_UnitForce.N
                            Case Else : InfoUnit.indUnitForce = enu_UnitForce.kN
                        End Select

                    ' Any value other than "NO", including an empty one, turns the option on.
                    Case "WEBVE"    ' Utilisation versions web XXXX à la place de XXXX pour le W36
                        If StrLue.ToUpper = "NO" Then
                            lControlWebVersion = False
                        Else
                            lControlWebVersion = True
                        End If

                    Case "WEBSE"    ' Utilisation des fichiers XXXX.sec pour Section Designer
                        If StrLue.ToUpper = "NO" Then
                            lControlWebFichier = False
                        Else
                            lControlWebFichier = True
                        End If

                    Case "WEBAD"    ' Adresse du serveur de mise à jour
                        ' An empty value keeps the address already set.
                        If StrLue <> String.Empty Then AdresseInternetMAJ = StrLue

                    Case "DATAS"    ' Section Designer version 3
                        ' Requires an integer of at least 1 with no upper bound, and falls back to
                        ' 1.
                        Success = (ValideSaisieTextBox(StrLue, True, True, 1, False, False, 0, 1, True, VersionPORTAL.DataSection) = 0)
                        If Not Success Then VersionPORTAL.DataSection = 1

                    ' Splits the recent-file list on ";" and drops the last piece. "a;b;" yields a
                    ' and b. An empty value yields nothing. A list without the final ";" loses its
                    ' last name.
                    Case "RECEN"    ' Liste des fichiers récemment utilisés.
                        Dim tabStrs() As String

                        lstRecentFiles.Clear()
                        tabStrs = StrLue.Split(";"c)
                        ' GetUpperBound(0) - 1 is the last index before the empty piece that the
                        ' writer's trailing ";" leaves.
                        For j = 0 To tabStrs.GetUpperBound(0) - 1 ' le dernier élément est vide
                            lstRecentFiles.Add(tabStrs(j))
                        Next j

                    ' Toolbar flags accept 0 or 1. Any non-zero accepted value shows the bar, and
                    ' a rejected value also shows it.
                    Case "STAND"    ' Barre standard
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, iStandardBar) = 0)
                        If Success Then
                            lShowBStandard = (iStandardBar <> 0)
                        Else
                            lShowBStandard = True
                        End If
                    Case "GRAPH"    ' Barre graphique
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, iGraphicBar) = 0)
                        If Success Then
                            lShowBGraphic = (iGraphicBar <> 0)
                        Else
                            lShowBGraphic = True
                        End If
                    Case "STATU"    ' Barre de statut
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, iStatusBar) = 0)
                        If Success Then
                            lShowBStatus = (iStatusBar <> 0)
                        Else
                            lShowBStatus = True
                        End If

                    ' Safety factors accept non-integer values within GAMMAMIN to GAMMAMAX, both
                    ' inclusive.
                    Case "D_GSU" 'Coef S Gsup
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1, False, DefaultParameters.GammaGSup) = 0)
                        If Not Success Then DefaultParameters.GammaGSup = DEFAULTS.GammaGSup
                    Case "D_GIN" 'Coef S Ginf
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1, False, DefaultParameters.GammaGInf) = 0)
                        If Not Success Then DefaultParameters.GammaGInf = DEFAULTS.GammaGInf
                    Case "D_QGA" 'Coef S Q
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1, False, DefaultParameters.GammaQ) = 0)
                        If Not Success Then DefaultParameters.GammaQ = DEFAULTS.GammaQ
                    Case "D_M0G"
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1, False, DefaultParameters.GammaM0) = 0)
                        If Not Success Then DefaultParameters.GammaM0 = DEFAULTS.GammaM0
                    Case "D_M1G"
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.GAMMAMIN, True, True, Limits.GAMMAMAX, 1, False, DefaultParameters.GammaM1) = 0)
                        If Not Success Then DefaultParameters.GammaM1 = DEFAULTS.GammaM1
                    Case "D_ETA"
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.ETAMIN, True, True, Limits.ETAMAX, 1, False, DefaultParameters.Eta) = 0)
                        If Not Success Then DefaultParameters.Eta = DEFAULTS.Eta
                    Case "D_STA" ' Regulation
                        ' The standard, moment, lateral-torsional and kij options are stored as 0
                        ' or 1. Any other value falls back to DEFAULTS.
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, DefaultParameters.Standard) = 0)
                        If Not Success Then DefaultParameters.Standard = DEFAULTS.Standard
                    Case "D_PLA"
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, DefaultParameters.PlasticMoment) = 0)
                        If Not Success Then DefaultParameters.PlasticMoment = DEFAULTS.PlasticMoment
                    Case "D_LTB"
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, DefaultParameters.LTBuckling) = 0)
                        If Not Success Then DefaultParameters.LTBuckling = DEFAULTS.LTBuckling
                    Case "D_KIJ"
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, DefaultParameters.FactorsKij) = 0)
                        If Not Success Then DefaultParameters.FactorsKij = DEFAULTS.FactorsKij
                    Case "D_FFA"
                        ' Converted back to a Boolean: 1 gives True and 0 gives False, mirroring
                        ' the -CInt the writer uses.
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, iFactorF) = 0)
                        If Not Success Then
                            DefaultParameters.lFactorF = DEFAULTS.lFactorF
                        Else
                            DefaultParameters.lFactorF = (iFactorF = 1)
                        End If
                    Case "D_FHO" ' Fh
                        ' The loads at the frame head and foot must be whole numbers within their
                        ' Limits ranges.
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.FHMIN, True, True, Limits.FHMAX, 1, True, DefaultParameters.Fh) = 0)
                        If Not Success Then DefaultParameters.Fh = DEFAULTS.Fh
                    Case "D_AGQ" ' Fv apex GQ
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.FV_APEX_GQ_MIN, True, True, Limits.FV_APEX_GQ_MAX, 1, True, DefaultParameters.Fv_apex_GQ) = 0)
                        If Not Success Then DefaultParameters.Fv_apex_GQ = DEFAULTS.Fv_apex_GQ
                    Case "D_AQF" ' Fv apex Q
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.FV_APEX_Q_MIN, True, True, Limits.FV_APEX_Q_MAX, 1, True, DefaultParameters.Fv_apex_Q) = 0)
                        If Not Success Then DefaultParameters.Fv_apex_Q = DEFAULTS.Fv_apex_Q
                    Case "D_FGQ" ' Fv floor GQ
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.FV_FLOOR_GQ_MIN, True, True, Limits.FV_FLOOR_GQ_MAX, 1, True, DefaultParameters.Fv_floor_GQ) = 0)
                        If Not Success Then DefaultParameters.Fv_floor_GQ = DEFAULTS.Fv_floor_GQ
                    Case "D_FQF" ' Fv floor Q
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.FV_FLOOR_Q_MIN, True, True, Limits.FV_FLOOR_Q_MAX, 1, True, DefaultParameters.Fv_floor_Q) = 0)
                        If Not Success Then DefaultParameters.Fv_floor_Q = DEFAULTS.Fv_floor_Q

                    Case "D_0IS" 'Neige - Psi0 DOM < 1000 m
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, DefaultParameters.SnowPsi0_inf1000) = 0)
                        If Not Success Then DefaultParameters.SnowPsi0_inf1000 = DEFAULTS.SnowPsi0_inf1000
                    Case "D_1IS" 'Neige - Psi1 DOM < 1000 m
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, DefaultParameters.SnowPsi1_inf1000) = 0)
                        If Not Success Then DefaultParameters.SnowPsi1_inf1000 = DEFAULTS.SnowPsi1_inf1000
                    Case "D_2IS" 'Neige - Psi2 DOM < 1000 m
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, DefaultParameters.SnowPsi2_inf1000) = 0)
                        If Not Success Then DefaultParameters.SnowPsi2_inf1000 = DEFAULTS.SnowPsi2_inf1000
                    Case "D_0SS" 'Neige - Psi0 DOM > 1000 m
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, DefaultParameters.SnowPsi0_sup1000) = 0)
                        If Not Success Then DefaultParameters.SnowPsi0_sup1000 = DEFAULTS.SnowPsi0_sup1000
                    Case "D_1SS" 'Neige - Psi1 DOM > 1000 m
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, DefaultParameters.SnowPsi1_sup1000) = 0)
                        If Not Success Then DefaultParameters.SnowPsi1_sup1000 = DEFAULTS.SnowPsi1_sup1000
                    Case "D_2SS" 'Neige - Psi2 DOM > 1000 m
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, DefaultParameters.SnowPsi2_sup1000) = 0)
                        If Not Success Then DefaultParameters.SnowPsi2_sup1000 = DEFAULTS.SnowPsi2_sup1000
                    Case "D_0WI" 'Vent - Psi0
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, DefaultParameters.WindPsi0) = 0)
                        If Not Success Then DefaultParameters.WindPsi0 = DEFAULTS.WindPsi0
                    Case "D_1WI" 'Vent - Psi1
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, DefaultParameters.WindPsi1) = 0)
                        If Not Success Then DefaultParameters.WindPsi1 = DEFAULTS.WindPsi1
                    Case "D_2WI" 'Vent - Psi2
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.PSIMIN, True, True, Limits.PSIMAX, 1, False, DefaultParameters.WindPsi2) = 0)
                        If Not Success Then DefaultParameters.WindPsi2 = DEFAULTS.WindPsi2
                    Case "D_DMI" ' D2NODESMAX
                        ' An exclusive lower bound: a value equal to D2NODESMIN within tolerance
                        ' is rejected. The tolerances below use the same rule.
                        Success = (ValideSaisieTextBox(StrLue, True, False, Limits.D2NODESMIN, True, True, Limits.D2NODESMAX, 1, False, DefaultParameters.dmin2nodes) = 0)
                        If Not Success Then DefaultParameters.dmin2nodes = DEFAULTS.dmin2nodes
                    Case "D_NBS" ' nbSections
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.NBSECTIONSMIN, True, True, Limits.NBSECTIONSMAX, 1, True, DefaultParameters.nbSections) = 0)
                        If Not Success Then DefaultParameters.nbSections = DEFAULTS.nbSections
                    Case "D_NBI" ' nbIterMax
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.NBITERMIN, True, True, Limits.NBITERMAX, 1, True, DefaultParameters.nbIterMax) = 0)
                        If Not Success Then DefaultParameters.nbIterMax = DEFAULTS.nbIterMax
                    Case "D_T2D" 'Tolerance
                        Success = (ValideSaisieTextBox(StrLue, True, False, Limits.TOLERANCEMIN, True, True, Limits.TOLERANCEMAX, 1, False, DefaultParameters.tolerance2D) = 0)
                        If Not Success Then DefaultParameters.tolerance2D = DEFAULTS.tolerance2D
                    Case "D_FEN" ' NbElements search
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.NBELEMENTSMIN, True, True, Limits.NBELEMENTSMAX, 1, True, DefaultParameters.nbElements) = 0)
                        If Not Success Then DefaultParameters.nbElements = DEFAULTS.nbElements
                    Case "D_NBE" ' nbElementsLTB
                        Success = (ValideSaisieTextBox(StrLue, True, True, Limits.NBELEMENTSLTBMIN, True, True, Limits.NBELEMENTSLTBMAX, 1, True, DefaultParameters.nbElementsLTB) = 0)
                        If Not Success Then DefaultParameters.nbElementsLTB = DEFAULTS.nbElementsLTB
                    Case "D_TLT" 'Tolerance LTB
                        Success = (ValideSaisieTextBox(StrLue, True, False, Limits.TOLERANCEMIN, True, True, Limits.TOLERANCEMAX, 1, False, DefaultParameters.toleranceLTB) = 0)
                        If Not Success Then DefaultParameters.toleranceLTB = DEFAULTS.toleranceLTB
                    ' The ULS and SLS flags follow the same 0 / 1 convention as D_FFACTOR.
                    Case "D_ULS"
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, iULS) = 0)
                        If Not Success Then
                            DefaultParameters.lULSCombinations = DEFAULTS.lULSCombinations
                        Else
                            DefaultParameters.lULSCombinations = (iULS = 1)
                        End If
                    Case "D_SLS"
                        Success = (ValideSaisieTextBox(StrLue, True, True, 0, True, True, 1, 1, True, iSLS) = 0)
                        If Not Success Then
                            DefaultParameters.lSLSCombinations = DEFAULTS.lSLSCombinations
                        Else
                            DefaultParameters.lSLSCombinations = (iSLS = 1)
                        End If
                End Select
            End If
        Next

    End Sub
#End Region

    ''' <summary>
    ''' Maps a tab to a frame index from the last word of its caption, read as letters: "A" to "Z"
    ''' give 0 to 25, and "AB" gives (1 + 1 − 1) × 26 + 1 = 27. This is the inverse of NomPortique.
    ''' Letters must be upper-case ASCII, and only the first two letters are used.
    ''' </summary>
    Public Function Convert_IndexTab_To_IndexFrame(ByVal iTab As Integer) As Integer
        Dim str As String
        ' Tab 0 has no frame and returns -1.
        If iTab > 0 Then
            str = Frm_PortalPlus.tab_PortalPlus.TabPages(iTab).Text
            str = str.Substring(str.LastIndexOf(" ") + 1, str.Length - str.LastIndexOf(" ") - 1)
            If str.Length > 1 Then
                ' Subtracting 65 ("A") turns a letter into 0–25. The first letter is counted from
                ' 1, so "AA" gives 26, directly after "Z" at 25.
                Return (Asc(str.Substring(0, 1)) + 1 - 65) * 26 + (Asc(str.Substring(1, 1)) - 65)
            Else
                Return Asc(str) - 65
            End If
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Example: 300 and 400 give √(90 000 + 160 000) / 15 = 500 / 15 ≈ 33.33.
    ''' </summary>
    Public Function dCaracteristique(ByVal Dimension1 As Double, ByVal Dimension2 As Double) As Double
        '+-------------------------------------------------------------+
        '| Retourne la valeur de la dimension caractéristique telle qu|
        '|Elle est définie dans EC3 1-1 cl 6.2.5(2)                    |
        '+-------------------------------------------------------------+

        Return Math.Sqrt(Dimension1 ^ 2 + Dimension2 ^ 2) / 15
    End Function

    ''' <summary>
    ''' A curve value not listed falls through without a Return, so the function gives the Double
    ''' default of 0.
    ''' </summary>
    Public Function ImperfectionFactor(ByVal BucklingCurve As Enu_BucklingCurves) As Double
        '+------------------------------------------------------------------------+
        '|Retourne le facteur d'imperfection                                      |
        '+------------------------------------------------------------------------+
        Select Case BucklingCurve
            Case Enu_BucklingCurves.a0 : Return 0.13
            Case Enu_BucklingCurves.a : Return 0.21
            Case Enu_BucklingCurves.b : Return 0.34
            Case Enu_BucklingCurves.c : Return 0.49
            Case Enu_BucklingCurves.d : Return 0.76
        End Select
    End Function

    ''' <summary>
    ''' Turns a 0-based frame index into letters: 0 to 25 give "A" to "Z", 26 gives "AA" and 27
    ''' gives "AB".
    ''' </summary>
    Public Function NomPortique(ByVal iPortique As Integer) As String
        ' For indexes below 26 this is negative (27 gives floor(1.04 − 1) = 0, 25 gives
        ' floor(−0.04) = −1), and a negative value means no leading letter.
        Dim iPremiereLettre As Integer = Math.Floor((iPortique / 26) - 1)
        Dim iDerniereLettre As Integer = iPortique Mod 26
        Dim Portique As String = String.Empty

        If iPremiereLettre >= 0 Then Portique = Chr(iPremiereLettre + 65)
        Portique = Portique & Chr(iDerniereLettre + 65)

        Return Portique

    End Function

    ''' <summary>
    ''' Returns the multiplier for load case iCasCharges in MyCombination. Without lAutoCombination
    ''' it is the stored coefficient as is. With it, the coefficient is scaled by the partial factor
    ''' for the permanent case, by Psi values for the accompanying variable cases, and by GammaQ for
    ''' variable cases unless TypeG is G.
    ''' </summary>
    Function CoefCombination(ByVal MyCombination As Cls_Combinaison, ByVal MyCasCharges As List(Of Cls_CasDeCharges), ByVal iCasCharges As Integer, ByVal lPhiPourBilanMasse As Boolean) As Double
        Dim QCoef As Double

        ' This stored coefficient is the result for manual combinations and the starting point for
        ' the automatic branches.
        QCoef = MyCombination.Coefficients(iCasCharges)
        ' MyBatiment.Parameters supplies the factors, so the building must be loaded before this
        ' is called.
        If MyCombination.lAutoCombination Then
            Select Case iCasCharges
                Case 0 'Case action
                    ' Case 0 is the permanent action. Its factor depends on whether the
                    ' combination takes the upper or lower value, and other TypeG values leave the
                    ' coefficient unscaled.
                    Select Case MyCombination.TypeG
                        Case enu_TypeG.Gsup
                            QCoef = MyCombination.Coefficients(0) * MyBatiment.Parameters.GammaGSup

                        Case enu_TypeG.Ginf
                            QCoef = MyCombination.Coefficients(0) * MyBatiment.Parameters.GammaGInf

                        Case Else
                            QCoef = MyCombination.Coefficients(0)
                    End Select

                ' Case 0 is tested first, so this branch only catches a leading variable case with
                ' an index above 0. It receives GammaQ but no Psi factor.
                Case MyCombination.iBasicLiveLoad 'Case action de base
                    If MyCombination.iBasicLiveLoad > 0 Then
                        QCoef = MyCombination.Coefficients(iCasCharges)
                        If MyCombination.TypeG <> enu_TypeG.G Then
                            QCoef *= MyBatiment.Parameters.GammaQ
                        End If
                    End If

                ' Example: coefficient 1, Psi0 0.6, GammaQ 1.5 and TypeG Gsup give 1 × 0.6 × 1.5 =
                ' 0.9. Accidental snow uses Psi2, and seismic cases use Psi2, also multiplied by
                ' phi when lPhiPourBilanMasse asks for the mass balance.
                Case Else 'Case variables
                    Select Case MyCasCharges(iCasCharges).Type
                        Case enu_TypeCasCharges.NeigeAccidentelle
                            QCoef = MyCombination.Coefficients(iCasCharges) * MyCasCharges(iCasCharges).Psi2

                        Case enu_TypeCasCharges.Seisme
                            If lPhiPourBilanMasse Then
                                QCoef = MyCombination.Coefficients(iCasCharges) * MyCasCharges(iCasCharges).Psi2 * MyCasCharges(iCasCharges).phi
                            Else
                                QCoef = MyCombination.Coefficients(iCasCharges) * MyCasCharges(iCasCharges).Psi2
                            End If

                        Case Else
                            QCoef = MyCombination.Coefficients(iCasCharges) * MyCasCharges(iCasCharges).Psi0
                    End Select
                    ' Combinations of type G leave the accompanying variable cases without the
                    ' partial factor.
                    If MyCombination.TypeG <> enu_TypeG.G Then
                        QCoef *= MyBatiment.Parameters.GammaQ
                    End If
            End Select
        End If
        Return QCoef
    End Function

    ''' <summary>
    ''' Only the first "$" is replaced: "Load $ kN" with "5" gives "Load 5 kN". Text without "$" is
    ''' returned unchanged.
    ''' </summary>
    Function RemplaceDollar(ByVal Chaine As String, ByVal Argument1 As String) As String
        ' +-------------------------------------------------+
        ' | Remplace le caractère '$' par la chaine donnée  |
        ' +-------------------------------------------------+

        Dim i As Integer
        Dim NouvelleChaine As String = ""
        i = InStr(Chaine, "$")
        If Not i > 0 Then Return Chaine
        ' InStr is 1-based, so the text before the "$" is Substring(0, i − 1) and the text after
        ' it is Substring(i).
        NouvelleChaine = Chaine.Substring(0, i - 1) & Argument1 & Chaine.Substring(i)
        Return NouvelleChaine
    End Function

    ''' <summary>
    ''' A fixed joint returns -1 and a pinned one returns 0. These are markers, not stiffness
    ''' values, so callers must test for them before using the result as a stiffness; every other
    ''' type returns its stored Rigidite.
    ''' </summary>
    Public Function RigiditeAssemblage(ByVal Assemblage As struc_Assemblage) As Double
        '+-------------------------------------------------------------------------+
        '| Retourne la rigidité de l'assemblage passé en argument                  |
        '+-------------------------------------------------------------------------+
        Select Case Assemblage.Type
            Case enu_TypeAssemblage.Encastre
                Return -1
            Case enu_TypeAssemblage.Articule
                Return 0
            Case Else
                Return Assemblage.Rigidite
        End Select
    End Function

    ''' <summary>
    ''' The arctangent of the slope lies in −π/2 to π/2, so direction is lost: (0,0)→(1,1) and
    ''' (0,0)→(−1,−1) both give π/4. A vertical element divides by zero, giving ±π/2, or NaN when
    ''' the two nodes coincide.
    ''' </summary>
    Public Function AngleElement(ByVal Node1 As PointF, ByVal Node2 As PointF) As Double
        '+-------------------------------------------------------------------------+
        '|Retourne l'angle élémentaire formé par 2 noeuds en radians dans le sens |
        '|trigonométrique direct (angle formé par rapport à un axe x horizontal)  |
        '+-------------------------------------------------------------------------+

        Return Atan((Node2.Y - Node1.Y) / (Node2.X - Node1.X))

    End Function

    ''' <summary>
    ''' Euclidean distance between the nodes, e.g. (0,0) to (3,4) gives 5.
    ''' </summary>
    Public Function LengthElement(ByVal Node1 As PointF, ByVal Node2 As PointF) As Double
        '+-------------------------------------------------------------------------+
        '| Retourne la longueur de l'élément formé par les deux noeuds passés     |
        '| en argument                                                            |
        '+-------------------------------------------------------------------------+

        Return Math.Sqrt((Node2.Y - Node1.Y) ^ 2 + (Node2.X - Node1.X) ^ 2)

    End Function

    ''' <summary>
    ''' An acroteres element is modelled with one node, and every other type uses nbElements.
    ''' </summary>
    Public Function nbNodesFE(ByVal iElement As enu_Elements, ByVal nbElements As Integer) As Integer
        '+-------------------------------------------------------------+
        '| Retourne le nombre de noeuds nécessaires pour modéliser un  |
        '| élément pour l'analyse EF suivant son type                  |
        '+-------------------------------------------------------------+

        Select Case iElement
            Case enu_Elements.Acroteres
                Return 1
            Case Else
                Return nbElements
        End Select
    End Function

    ''' <summary>
    ''' Converts 0 to 3999 to Roman numerals, one digit at a time, after padding to four digits. For
    ''' example, 1994 becomes "MCMXCIV" (M, CM, XC, IV), and 0 gives an empty string.
    ''' </summary>
    Function ChiffresRomains(ByVal Nombre As Integer) As String
        Dim chIn = CStr(Nombre).Trim
        ' Padding to four characters lets the fixed positions below address thousands, hundreds,
        ' tens and units. A number with more than four digits makes the padding count negative,
        ' and New String then throws.
        Dim chCmp As String = New String("0"c, (4 - chIn.Length))
        chIn = chCmp & chIn

        Dim Milliers As String = String.Empty
        Dim Centaines As String = String.Empty
        Dim Dizaines As String = String.Empty
        Dim Unites As String = String.Empty

        Dim U As String = String.Empty
        Dim C As String = String.Empty
        Dim D As String = String.Empty
        Dim M As String = String.Empty

        ChiffresRomains = String.Empty

        Unites = Microsoft.VisualBasic.Right(chIn, 1)
        Dizaines = Mid(chIn, 3, 1)
        Centaines = Mid(chIn, 2, 1)
        Milliers = Microsoft.VisualBasic.Left(chIn, 1)

        'Pour les unités
        If Unites = "0" Then U = String.Empty
        ' 1 to 3 repeat the symbol, 4 uses the subtractive pair, 5 to 8 put the five-symbol first
        ' and then 0 to 3 ones, and 9 uses the next subtractive pair. The tens and hundreds blocks
        ' below follow the same pattern.
        If Val(Unites) <= 3 And Val(Unites) >= 1 Then U = New String("I"c, Val(Unites))
        If CDbl(Unites) = 4 Then U = "IV"
        If Val(Unites) <= 8 And Val(Unites) >= 5 Then
            ' Once this statement has run, any later runtime error in this procedure is skipped
            ' silently rather than raised.
            On Error Resume Next
            U = "V" & New String("I"c, Val(Unites) - 5)
        End If
        If Val(Unites) = 9 Then U = "IX"


        'Pour les dizaines
        If Dizaines = "0" Then C = ""
        If Val(Dizaines) <= 3 And Val(Dizaines) >= 1 Then C = New String("X"c, Val(Dizaines))
        If CDbl(Dizaines) = 4 Then C = "XL"
        If Val(Dizaines) <= 8 And Val(Dizaines) >= 5 Then
            On Error Resume Next
            C = "L" & New String("X"c, Val(Dizaines) - 5)
        End If
        If Val(Dizaines) = 9 Then C = "XC"


        'Pour les centaines
        If Centaines = "0" Then D = ""
        If Val(Centaines) <= 3 And Val(Centaines) >= 1 Then D = New String("C"c, Val(Centaines))
        If CDbl(Centaines) = 4 Then D = "CD"
        If Val(Centaines) <= 8 And Val(Centaines) >= 5 Then
            On Error Resume Next
            D = "D" & New String("C"c, Val(Centaines) - 5)
        End If
        If Val(Centaines) = 9 Then D = "CM"


        'Pour les milliers
        If Milliers = "0" Then M = ""
        If Val(Milliers) <= 3 And Val(Milliers) >= 1 Then M = New String("M"c, Val(Milliers))
        ' Thousands above 3 only trigger the "Overflow." box. M stays empty, so the result omits
        ' the thousands.
        If CDbl(Milliers) > 3 Then MsgBox("Overflow.", MsgBoxStyle.Critical, "Error")

        ChiffresRomains = M & D & C & U

    End Function

    ''' <summary>
    ''' Rewrites the expert settings file as a Boolean followed by one option set: a String, two
    ''' Booleans and an Int32, in the order OpenExpertParameters reads them. The set written is
    ''' OptionsDataBase when its lSaveConfig flag is raised, and OptionsDataBaseExpert otherwise;
    ''' that set's flag is lowered after writing.
    ''' </summary>
    Public Sub SaveExpertParameters()
        Dim MyFileStream As FileStream
        Dim MyFileWriter As BinaryWriter
        Dim res As Boolean = True

        ' FileMode.Create empties an existing file. It is opened before the Try, so an open
        ' failure goes to the caller.
        MyFileStream = New FileStream(FILEPORTAL.ExpertMode, FileMode.Create)
        MyFileWriter = New BinaryWriter(MyFileStream)

        Try
            MyFileWriter.Write(InfoPORTAL.lExpert)
            ' BinaryWriter writes a String with a length prefix, which ReadString expects on
            ' reading.
            If OptionsDataBase.lSaveConfig Then
                MyFileWriter.Write(OptionsDataBase.FiltreSoft)
                MyFileWriter.Write(OptionsDataBase.lSoftLimited)
                MyFileWriter.Write(OptionsDataBase.lNoSteelLowThick)
                MyFileWriter.Write(CInt(OptionsDataBase.ChoiceSteel))
                OptionsDataBase.lSaveConfig = False
            Else
                MyFileWriter.Write(OptionsDataBaseExpert.FiltreSoft)
                MyFileWriter.Write(OptionsDataBaseExpert.lSoftLimited)
                MyFileWriter.Write(OptionsDataBaseExpert.lNoSteelLowThick)
                MyFileWriter.Write(CInt(OptionsDataBaseExpert.ChoiceSteel))
                OptionsDataBaseExpert.lSaveConfig = False
            End If
        Catch ex As Exception
            res = False
        End Try

        ' Error text comes from the "WRITE" key of the "#MESSAGEERREURS" block, and only if the
        ' language file exists. Otherwise the English default is kept.
        If Not res Then
            Dim ErrorString As String = "Error in writting file"
            If IO.File.Exists(FILEPORTAL.Langue) Then
                Dim DicoStr As New Dictionary(Of String, String)
                Dim MyLines As New cls_LinesOfFile(FILEPORTAL.Langue, "#MESSAGEERREURS")
                MyLines.CreationBloc(DicoStr)
                Try
                    ErrorString = DicoStr("WRITE")
                Catch ex As Exception
                Finally
                    DicoStr.Clear()
                End Try
            End If

            MsgBox(ErrorString & " " & FILEPORTAL.ExpertMode, MsgBoxStyle.Critical, InfoPORTAL.Titre)
        End If

        MyFileWriter.Close()
        MyFileStream.Close()

    End Sub

    ''' <summary>
    ''' Reads the expert settings in the same order SaveExpertParameters writes them, always into
    ''' OptionsDataBaseExpert. A missing file throws from FileMode.Open before the Try.
    ''' </summary>
    Public Sub OpenExpertParameters()
        Dim MyFileStream As FileStream
        Dim MyFileReader As BinaryReader
        Dim res As Boolean = True

        MyFileStream = New FileStream(FILEPORTAL.ExpertMode, FileMode.Open)
        MyFileReader = New BinaryReader(MyFileStream)

        Try
            ' A short or malformed file throws partway through. Fields read before the failure
            ' keep their new values until the reset below.
            InfoPORTAL.lExpert = MyFileReader.ReadBoolean
            OptionsDataBaseExpert.FiltreSoft = MyFileReader.ReadString
            OptionsDataBaseExpert.lSoftLimited = MyFileReader.ReadBoolean
            OptionsDataBaseExpert.lNoSteelLowThick = MyFileReader.ReadBoolean
            OptionsDataBaseExpert.ChoiceSteel = MyFileReader.ReadInt32
        Catch ex As Exception
            res = False
        End Try

        MyFileStream.Close()
        MyFileReader.Close()

        ' On a read failure, defaults are restored through InitialiseExpertParameters and saved,
        ' which rewrites the file in the expected layout.
        If Not res Then
            InitialiseExpertParameters()
            SaveExpertParameters()
        End If
    End Sub

    ''' <summary>
    ''' The tolerance Constants.ZERO is relative to b, and absolute only when b is itself within it
    ''' of zero. The test is therefore not symmetric: IsEqual(0, b) fails for any b beyond the
    ''' tolerance, while IsEqual(a, 0) accepts any a within it.
    ''' </summary>
    Function IsEqual(ByVal a As Double, ByVal b As Double) As Boolean
        'égal
        If Math.Abs(b) <= Constants.ZERO Then
            Return Math.Abs(a) <= Constants.ZERO
        Else
            Return Math.Abs(a / b - 1) <= Constants.ZERO
        End If
    End Function

    ''' <summary>
    ''' Strictly greater means clearly above b: values equal within tolerance return False.
    ''' </summary>
    Function IsGreater(ByVal a As Double, ByVal b As Double) As Boolean
        'strictement supérieur
        If IsEqual(a, b) OrElse a <= b Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Values equal within tolerance count as greater or equal, even when a is slightly below b.
    ''' </summary>
    Function IsGreaterOrEqual(ByVal a As Double, ByVal b As Double) As Boolean
        'supérieur ou égal
        If IsEqual(a, b) OrElse a > b Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The tolerant counterpart of a &lt; b: values equal within tolerance are not smaller.
    ''' </summary>
    Function IsSmaller(ByVal a As Double, ByVal b As Double) As Boolean
        'strictement inférieur
        Return Not IsEqual(a, b) AndAlso a < b
    End Function

    ''' <summary>
    ''' Values equal within tolerance count as smaller or equal, even when a is slightly above b.
    ''' </summary>
    Function IsSmallerOrEqual(ByVal a As Double, ByVal b As Double) As Boolean
        'inférieur ou égal
        If IsEqual(a, b) OrElse a < b Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Any value other than A to D, including an out-of-range one, gives "E".
    ''' </summary>
    Public Function STRTypedeSol(ByVal MySol As enu_TypedeSol) As String
        Select Case MySol
            Case enu_TypedeSol.A : Return "A"
            Case enu_TypedeSol.B : Return "B"
            Case enu_TypedeSol.C : Return "C"
            Case enu_TypedeSol.D : Return "D"
            Case Else : Return "E"
        End Select
    End Function

    Function STRClasseImportance(ByVal MyClasse As enu_ClasseImportance) As String
        Select Case MyClasse
            Case enu_ClasseImportance.I : Return "I"
            Case enu_ClasseImportance.II : Return "II"
            Case enu_ClasseImportance.III : Return "III"
            Case Else : Return "IV"
        End Select
    End Function
End Module
