' Shows a disclaimer on a tabbed form, with one tab for each recognised language file in the
' installation folder. The form's Load handler runs InintialiseWindow while lBuild is set.
' InintialiseWindow builds lst_Langue, chooses the edition, and reads the stored language from a
' per-version INI file. It then creates the tab pages, selects the starting tab and calls
' GestionLangue. GestionLangue fills Mots with built-in English text, overlays translated text
' from the selected tab's .LNG file, and puts the result in a label on that tab. Later tab changes
' store the index in ind_LangueWarning and run GestionLangue again.
Imports System.IO

Public Class Frm_Warning
    Private InstallationDir As String = My.Application.Info.DirectoryPath
    Private Enum enu_Mots
        Warning
        First
        Second
        Third
        Fourth
    End Enum
    ''' <summary>
    ''' Holds the heading at index 0 and four paragraphs at indexes 1 to 4. GestionLangue rebuilds
    ''' it on every call.
    ''' </summary>
    Private Mots() As String
    ''' <summary>
    ''' Display names in the same order as the tab pages, so a tab index also indexes this list.
    ''' Their first two letters give the language code of the .LNG file.
    ''' </summary>
    Private lst_Langue As New List(Of String)
    ''' <summary>
    ''' True while the form loads, so that tab-selection events raised during setup do not redraw
    ''' the text early.
    ''' </summary>
    Private lBuild As Boolean
    Private VersionGarledorOuELNEVIK As Enum_Version_ELNEVIK_PriroNor

    Private Sub GestionLangue()
        ' ind starts at -1 and grows by one for each entry through ReDim Preserve, so Mots always
        ' ends with exactly five slots, 0 to 4.
        Dim ind As Integer = -1
        ind += 1
        ReDim Mots(ind)
        Mots(0) = "WARNING !"
        If VersionGarledorOuELNEVIK = Enum_Version_ELNEVIK_PriroNor.PriroNor Then
            ind += 1 : ReDim Preserve Mots(ind)
            Mots(1) = "This software facilitates the preliminary engineering studies with respect to steel constructions. Based on calculation methods complying with the principles of the applied standards, this software enables to make a certain number of verifications in view of evaluating a solution for a pre-design. It does not enable to analyse all situations and to make in an exhaustive way all relevant calculations needed for a study of execution which requires in every case the advice of an external Engineering Office."
            ind += 1 : ReDim Preserve Mots(ind)
            Mots(2) = "Given the complexity of the calculation methods, this software is only intended for professional users active in the sector of steel constructions (who are fully aware of the possibilities, limits and its adequacy thereof for specific practical cases). The users shall use the software under his own responsibility and at his own risks."
            ind += 1 : ReDim Preserve Mots(ind)
            Mots(3) = "This software may be used free of charge. No right is granted to the user of the software, the property and intellectual rights of which continue to belong exclusively to PriroNor Commercial Sections S.A. (or, depending on the case, to the company of the PriroNor Group who is owner of these rights.) No warranty is granted to the user. PriroNor Commercial Sections S.A. and/or any other subsidiaries of the PriroNor Group cannot be held liable for any loss or damage directly and/or indirectly sustained as a result of the use of the software. The user undertakes to hold PriroNor Commercial Sections S.A. free and harmless from any claim and any direct, indirect and/or consequential damages, in particular those resulting from an incorrect or inappropriate use or a use made for an inadequate or inappropriate purpose of the software."
            ind += 1 : ReDim Preserve Mots(ind)
            Mots(4) = "BY PRESSING THE BUTTON REFERRED TO BELOW AS ''ACCEPT'', THE USER EXPRESSLY DECLARES THAT HE HAS CAREFULLY READ THE ABOVE TEXT AND THAT HE THEREBY ACCEPTS ALL LEGAL CONSEQUENCES AND OBLIGATIONS RESULTING FOR HIM THEREFORE."
        Else
            ind += 1 : ReDim Preserve Mots(ind)
            Mots(1) = "The following software may be used for working out technical solutions during preparatory engineering studies."
            ind += 1 : ReDim Preserve Mots(ind)
            Mots(2) = "Because of the complexity of the calculations involved, the software is only for users who are able to make themselve an accurate idea of its possibilities, its limitations and adequacy to the various practical applications. The user will use it under his own responsibilities at his own risk."
            ind += 1 : ReDim Preserve Mots(ind)
            Mots(3) = "This software is available free of charge. No rights are conferred on the user of the present software. The property and all intellectual rights of the latter continue belonging exclusively to ELNEVIK. The use of this software involves no guarantee for the profit of the user who is committed to keep ELNEVIK released and unharmed from any direct or indirect recourse and damage resulting from an incorrect or improper use or from a use for inadequate or inappropriate ends."
            ind += 1 : ReDim Preserve Mots(ind)
            Mots(4) = "BY PRESSING THE 'ACCEPT' BUTTON, THE USER EXPRESSLY DECLARES THAT HE HAS ATTENTIVELY READ THE ABOVEMENTIONED TEXT AND THAT HE ACCEPTS ALL THE JURIDICAL EFFECTS AND OBLIGATIONS RESULTING FOR HIM."
        End If
        ' Runs only when language files were found. For example, the tab "Français" gives "FR" and
        ' so the file PortalPlus_FR.LNG in the installation folder.
        If lst_Langue.Count > 0 Then
            Dim Lng_File As String = InstallationDir & "\" & "PortalPlus_" & lst_Langue(tab_Warning.SelectedIndex).Substring(0, 2).ToUpper & ".LNG"
            Dim Dic_Tempo As New Dictionary(Of String, String)
            ' Reads the file with the #WARNING tag. The keys looked up below are expected in
            ' Dic_Tempo afterwards.
            Dim lof As New cls_LinesOfFile(Lng_File, "#WARNING")
            lof.CreationBloc(Dic_Tempo)
            ' Item throws on the first missing key and the exception is swallowed. Entries
            ' assigned before that key keep the translated text, and the rest keep the English
            ' defaults.
            Try
                Me.btn_Accept.Text = Dic_Tempo.Item("AGREE")
                Me.btn_Exit.Text = Dic_Tempo.Item("EXIT")
                Mots(0) = Dic_Tempo.Item("WARNING")
                ' Each edition has its own set of keys: the AM suffix for the default edition and
                ' the CTICM suffix for the other.
                If VersionGarledorOuELNEVIK = Enum_Version_ELNEVIK_PriroNor.PriroNor Then
                    Mots(1) = Dic_Tempo.Item("FIRSTAM")
                    Mots(2) = Dic_Tempo.Item("SECONDAM")
                    Mots(3) = Dic_Tempo.Item("THIRDAM")
                    Mots(4) = Dic_Tempo.Item("FOURTHAM")
                Else
                    Mots(1) = Dic_Tempo.Item("FIRSTCTICM")
                    Mots(2) = Dic_Tempo.Item("SECONDCTICM")
                    Mots(3) = Dic_Tempo.Item("THIRDCTICM")
                    Mots(4) = Dic_Tempo.Item("FOURTHCTICM")
                End If
            Catch ex As Exception
            Finally
                Dic_Tempo.Clear()
            End Try
        End If

        ' Heading in capitals, then each paragraph separated by a blank line.
        Dim LBlabel As New System.Windows.Forms.Label
        LBlabel.Text = Mots(0).ToUpper & ControlChars.CrLf & ControlChars.CrLf & _
                       Mots(1) & ControlChars.CrLf & ControlChars.CrLf & _
                       Mots(2) & ControlChars.CrLf & ControlChars.CrLf & _
                       Mots(3) & ControlChars.CrLf & ControlChars.CrLf & _
                       Mots(4)
        LBlabel.Left = 4
        LBlabel.Top = 4
        ' Leaves a 4-pixel margin on every side: it starts at 4,4 and is 8 pixels smaller than the
        ' tab.
        LBlabel.Width = Me.tab_Warning.SelectedTab.Width - 8
        LBlabel.Height = Me.tab_Warning.SelectedTab.Height - 8
        ' Removes the previous label from the selected tab so the texts do not stack.
        Me.tab_Warning.SelectedTab.Controls.Clear()
        Me.tab_Warning.SelectedTab.Controls.Add(LBlabel)

    End Sub

    ''' <summary>
    ''' Must run before GestionLangue, since it fills lst_Langue, sets the edition and creates the
    ''' tab that GestionLangue draws on.
    ''' </summary>
    Private Sub InintialiseWindow()
        Me.Text = "Portal+"
        Dim sVersion As String = Application.ProductVersion
        Dim Version As String()
        ' A version such as "2.1.3" gives Principal 2, Secondaire 1, Revision 3 and Beta 0, and a
        ' fourth part sets Beta. At least three parts are required.
        Version = sVersion.Split(".")
        VersionPORTAL.Principal = Version(0)
        VersionPORTAL.Secondaire = Version(1)
        VersionPORTAL.Revision = Version(2)
        If Version.GetUpperBound(0) > 2 Then
            VersionPORTAL.Beta = Version(3)
        Else
            VersionPORTAL.Beta = 0
        End If
        Dim SousRep As String = String.Empty
        ' SousRep is empty, so the parts join with no separator. For example, 2.1.3 gives "213",
        ' and with Beta 4 gives "213B4", which selects the folder Config213B4.
        Dim seps As String = String.Concat(VersionPORTAL.Principal, SousRep, VersionPORTAL.Secondaire, SousRep, VersionPORTAL.Revision)
        If VersionPORTAL.Beta > 0 Then seps &= "B" & VersionPORTAL.Beta
        Dim IniFic As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\PortalPlus\Config" & seps & "\PortalPlus.INI"
        ' Stays "EN" when the INI file is missing or has no LANGUAGE key, because the lookup
        ' failure is swallowed.
        Dim Langue As String = "EN"
        If System.IO.File.Exists(IniFic) Then
            Dim Dic_Tempo As New Dictionary(Of String, String)
            Dim lof As New cls_LinesOfFile(IniFic)
            lof.CreationBloc(Dic_Tempo)
            Try
                Langue = Dic_Tempo.Item("LANGUAGE")
            Catch ex As Exception
            Finally
                Dic_Tempo.Clear()
            End Try
        End If

        Dim LesFs As New DirectoryInfo(InstallationDir)
        Dim LesLngFs As FileInfo() = LesFs.GetFiles("*.LNG")
        Dim Ind As Integer = -1
        If LesLngFs.GetUpperBound(0) > -1 Then
            For Each LngFs As FileInfo In LesLngFs
                ' Skips names containing "NDC". The code is the two characters after the last
                ' underscore, and only EN, ES and FR add a tab. Other codes are ignored.
                If LngFs.Name.IndexOf("NDC") < 0 Then
                    Ind += 1
                    Select Case LngFs.Name.Substring(LngFs.Name.LastIndexOf("_") + 1, 2).ToUpper
                        Case Is = "EN"
                            lst_Langue.Add("English")
                        Case Is = "ES"
                            lst_Langue.Add("Espanõl")
                        Case Is = "FR"
                            lst_Langue.Add("Français")
                    End Select
                End If
            Next
        End If
        ' The edition defaults to PriroNor. It becomes ELNEVIK only when the first line of the .bin
        ' file is "1001".
        VersionGarledorOuELNEVIK = Enum_Version_ELNEVIK_PriroNor.PriroNor
        If System.IO.File.Exists(InstallationDir & "\" & InfoPORTAL.Racine & ".bin") Then
            Dim Fs As New StreamReader(InstallationDir & "\" & InfoPORTAL.Racine & ".bin")
            Try
                If Fs.ReadLine = "1001" Then VersionGarledorOuELNEVIK = Enum_Version_ELNEVIK_PriroNor.ELNEVIK
            Catch ex As Exception
            Finally
                Fs.Close()
            End Try
        End If

        ' Pages are added in lst_Langue order, so page i shows lst_Langue(i).
        Me.tab_Warning.TabPages.Clear()
        ' With no recognised file there is one English page. GestionLangue then skips translation
        ' because lst_Langue is empty.
        If lst_Langue.Count = 0 Then
            Me.tab_Warning.TabPages.Add("English")
            ind_LangueWarning = Enu_Langues.EN
        Else
            Dim i As Integer
            For i = 0 To lst_Langue.Count - 1
                Me.tab_Warning.TabPages.Add(lst_Langue(i))
                Me.tab_Warning.TabPages(i).BackColor = SystemColors.Window
            Next
            Dim lTrouve As Boolean = False
            For i = 0 To lst_Langue.Count - 1
                ' Matches on the first two letters. For example, LANGUAGE "fr" becomes "FR" and
                ' matches "Français". Langue must have at least two characters.
                If lst_Langue(i).Substring(0, 2).ToUpper = Langue.Substring(0, 2).Trim.ToUpper Then
                    lTrouve = True
                    ind_LangueWarning = i
                    Exit For
                End If
            Next
            ' With no match, Enu_Langues.EN is used directly as the tab index.
            If lTrouve = False Then ind_LangueWarning = Enu_Langues.EN
        End If
        ' Raises SelectedIndexChanged, but the handler exits while lBuild is set, so GestionLangue
        ' is called explicitly on the next line.
        Me.tab_Warning.SelectedIndex = ind_LangueWarning
        GestionLangue()
        ' Spreads the tab headers evenly across the control. For example, a width of 404 with
        ' three tabs gives CInt(400 / 3), which is 133 pixels each.
        Me.tab_Warning.ItemSize = New System.Drawing.Size(CInt((Me.tab_Warning.Width - 4) / Me.tab_Warning.TabCount), Me.tab_Warning.ItemSize.Height)
    End Sub

    ''' <summary>
    ''' lBuild brackets initialisation so the tab events raised while the pages are built are
    ''' ignored.
    ''' </summary>
    Private Sub Frm_Warning_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lBuild = True
        InintialiseWindow()
        lBuild = False
    End Sub

    ''' <summary>
    ''' After loading, switching tabs records the chosen language and redraws the text in it.
    ''' </summary>
    Private Sub tab_Warning_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tab_Warning.SelectedIndexChanged
        If lBuild Then Exit Sub
        ind_LangueWarning = tab_Warning.SelectedIndex
        GestionLangue()
    End Sub

End Class
