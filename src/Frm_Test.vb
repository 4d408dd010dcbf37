''' <summary>
''' Loads the department map from a geographic data file and per-canton zone codes from a second
''' file, draws the map in img_Geo coloured by the chosen fill mode, and lets the user hover, click
''' and inspect a department and its cantons. Loading runs in a fixed order: departments and regions
''' are parsed, then the Id-to-index map Correspondance is built, and only then can cantons be
''' attached through it. Mouse moves set iSelect and a click copies it into iClick, which the info
''' panel, the note and the contour tools all read. In contour mode the clicked department is drawn
''' alone, and the user builds a polyline in ContProv, splits the outline into two closed contours
''' in MesContours and writes them to FileTMP. Each repaint recomputes MyParAff, and mouse handling
''' reuses it to turn pixels back into map coordinates.
''' </summary>
Public Class Frm_Test
    ''' <summary>
    ''' Passed unchanged to every Draw and Remplir call on a department.
    ''' </summary>
    Const iMeth As Integer = 0

    ''' <summary>
    ''' Together with kSigne this maps a file Y value y to 1000 - y on load: 320 becomes 680.
    ''' Btn_Ecrire_Click applies the same formula again, which gives back the file value because the
    ''' mapping is its own inverse (680 returns to 320).
    ''' </summary>
    Const DecDept As Double = 1000
    Const kSigne As Double = -1

    'Indicateurs fenetre fille
    Dim lFermetureOK As Boolean

    ''' <summary>
    ''' True when the Split option is chosen. In split mode the first click and cmd_Fin add outline
    ''' vertices taken from txt_SplitI1 and txt_SplitI2, and Btn_CouperDpt is enabled only in this
    ''' mode.
    ''' </summary>
    Dim lSplit As Boolean = True

    ''' <summary>
    ''' Filled only by Btn_CouperDpt_Click, which clears it and adds exactly the keys C1 and C2,
    ''' each a closed polyline. DrawContourDepartement overlays it and Btn_Ecrire_Click writes it.
    ''' </summary>
    Dim MesContours As New Generic.Dictionary(Of String, Generic.List(Of struc_PointsLoc))
    ''' <summary>
    ''' The polyline being built in contour mode. An entry either points to a vertex of
    ''' Departements(iClick).Contour (lContour True, iContour is the 0-based index) or holds a
    ''' clicked point in map coordinates.
    ''' </summary>
    Dim ContProv As New Generic.List(Of struc_PointsLoc)
    ''' <summary>
    ''' The last mouse position in map coordinates, set by WhereIsTheMouse; img_Geo_Click appends it
    ''' to ContProv as a free point.
    ''' </summary>
    Dim xReel, yReel As Single
    Dim lBuild As Boolean
    ''' <summary>
    ''' Mirrors chk_Contour. When it is True and a department is clicked, the paint handler draws
    ''' only that department, with numbered vertices.
    ''' </summary>
    Dim lContour As Boolean = False
    ''' <summary>
    ''' Set by cmd_Commencer and cleared by cmd_Fin. While it and lContour are both True, clicks add
    ''' points instead of changing the clicked department.
    ''' </summary>
    Dim lCreationContour As Boolean = False
    Dim FileFrance As String
    Dim FileCantons As String
    Dim Regions As New Generic.List(Of struc_Region)
    ''' <summary>
    ''' Indices into Departements, with -1 meaning none. iSelect follows the mouse on every move;
    ''' iClick changes only on a click made outside contour creation.
    ''' </summary>
    Dim iSelect As Integer = -1, iClick As Integer = -1

    ''' <summary>
    ''' View transform rebuilt by ParametresAffichage on every paint. WhereIsTheMouse inverts the
    ''' most recent one, so hit testing matches whatever was drawn last.
    ''' </summary>
    Dim MyParAff As struc_Affichage

    ''' <summary>
    ''' Maps a department Id to its index in Departements. TraitementDonnees builds it, and it must
    ''' exist before TraitementFichierCantons runs.
    ''' </summary>
    Dim Correspondance As New Generic.Dictionary(Of String, Integer)
    ''' <summary>
    ''' Base colour per region index; DrawDepartements copies it into LocalColor at each paint, so
    ''' the brightening of shades restarts from these colours every time.
    ''' </summary>
    Dim tabColorRegion() As Color = _
        {Color.BlueViolet, Color.Blue, Color.SlateBlue, Color.Orange, Color.Green, Color.Goldenrod, _
            Color.Chocolate, Color.Teal, Color.Peru, Color.LimeGreen, Color.Salmon, Color.Brown, Color.DarkOrchid, Color.CornflowerBlue, Color.Olive, _
            Color.MediumVioletRed, Color.DeepPink, Color.SaddleBrown, Color.Sienna, Color.Indigo, Color.Crimson}
    ''' <summary>
    ''' Working copy of tabColorRegion. RemplirDepartement brightens the entry for a region each
    ''' time it fills a department of that region, so departments in the same region get slightly
    ''' different shades.
    ''' </summary>
    Dim LocalColor() As Color

    ''' <summary>
    ''' Amount added to each RGB channel in one brightening step; each channel is capped at 255.
    ''' </summary>
    Const DecCol As Integer = 5
    ''' <summary>
    ''' Current fill mode. It selects the colour rule in RemplirDepartement, the dictionary passed
    ''' to Remplir and the legend that is drawn.
    ''' </summary>
    Dim Remplissage As Enu_Remplissage = Enu_Remplissage.Region

    ''' <summary>
    ''' Legend colour per zone code, one dictionary per fill mode, filled once by InitialiseColors.
    ''' Keys are matched against canton zone strings, so a homogeneous department whose code is
    ''' missing here is left unfilled in that mode.
    ''' </summary>
    Dim DicoColorThermique As New Generic.Dictionary(Of String, Color)
    Dim DicoColorNeige As New Generic.Dictionary(Of String, Color)
    Dim DicoColorVent As New Generic.Dictionary(Of String, Color)
    Dim DicoColorPS92 As New Generic.Dictionary(Of String, Color)
    Dim DicoColorCDir As New Generic.Dictionary(Of String, Color)
    Dim DicoColorCSaison As New Generic.Dictionary(Of String, Color)
    ''' <summary>
    ''' Shared by the department id labels and the legend text.
    ''' </summary>
    Dim MyFont As New Font("Tahoma", 7)
    ''' <summary>
    ''' Output path for Btn_Ecrire_Click, under the same installation folder as the map file.
    ''' </summary>
    Dim FileTMP As String


    Private Sub Frm_Test_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitialisationFenetre()
    End Sub
    ''' <summary>
    ''' Runs once, at load. It parses the map, links departments to regions, then reads cantons,
    ''' which need Correspondance, and finally syncs the option buttons with Remplissage and lSplit.
    ''' Setting Checked raises the CheckedChanged handlers, which write back the same values and
    ''' request a repaint.
    ''' </summary>
    Private Sub InitialisationFenetre()
        lBuild = True

        FileFrance = RepPORTAL.Installation & "\Cartographie.dgp"
        FileTMP = RepPORTAL.Installation & "\DecoupeTMP.dgp"

        ' Only shows a message; loading continues on the next line regardless.
        If Not My.Computer.FileSystem.FileExists(FileFrance) Then
            MessageBox.Show(FileFrance & " Absent du disque")
        End If

        Dim MyLignesCartoGeo As New cls_LinesOfFile(FileFrance)
        TraiteFichierGeographique(MyLignesCartoGeo.Lines)
        TraitementDonnees()
        ' Must follow TraitementDonnees, because canton lines are attached through Correspondance.
        GenereCantons()
        Select Case Remplissage
            Case Enu_Remplissage.Rien
                opt_Rien.Checked = True
            Case Enu_Remplissage.Region
                opt_Region.Checked = True
            Case Enu_Remplissage.Thermique
                opt_Thermique.Checked = True
        End Select

        InitialiseColors()

        img_Geo.Invalidate()
        EffacerPanelInfo()

        chk_Contour.Checked = lContour
        ' The contour checkbox is offered only once a department has been clicked; at load iClick
        ' is -1, so it starts hidden.
        chk_Contour.Visible = Not (iClick = -1)
        MAJ_Panels()

        ' Checking either option raises opt_Split_CheckedChanged, which reads lSplit back from
        ' opt_Split and enables Btn_CouperDpt to match.
        If lSplit Then
            opt_Split.Checked = True
        Else
            opt_Liste.Checked = True
        End If
        lBuild = False
    End Sub

    ''' <summary>
    ''' Must run only once per form: Dictionary.Add throws on a repeated key, so a second call would
    ''' fail on the first entry.
    ''' </summary>
    Private Sub InitialiseColors()
        DicoColorThermique.Add("H1a", Color.Green)
        DicoColorThermique.Add("H1b", Color.Blue)
        DicoColorThermique.Add("H2a", Color.Orange)
        DicoColorThermique.Add("H2b", Color.DarkSlateBlue)
        DicoColorThermique.Add("H2c", Color.Firebrick)
        DicoColorThermique.Add("H2d", Color.DodgerBlue)
        DicoColorThermique.Add("H1c", Color.Goldenrod)
        DicoColorThermique.Add("H3", Color.IndianRed)
        '---------------------------------------------------------
        DicoColorNeige.Add("A1", Color.Green)
        DicoColorNeige.Add("A2", Color.Blue)
        DicoColorNeige.Add("B1", Color.Orange)
        DicoColorNeige.Add("B2", Color.DarkSlateBlue)
        DicoColorNeige.Add("C1", Color.Firebrick)
        DicoColorNeige.Add("C2", Color.DodgerBlue)
        DicoColorNeige.Add("D", Color.Goldenrod)
        DicoColorNeige.Add("E", Color.IndianRed)
        '---------------------------------------------------------
        DicoColorVent.Add("1", Color.Green)
        DicoColorVent.Add("2", Color.Blue)
        DicoColorVent.Add("3", Color.Orange)
        DicoColorVent.Add("4", Color.DarkRed)
        '---------------------------------------------------------
        DicoColorCDir.Add("1", Color.SlateBlue)
        DicoColorCDir.Add("2", Color.Orange)
        DicoColorCDir.Add("3", Color.Green)
        '---------------------------------------------------------
        DicoColorCSaison.Add("1", Color.SpringGreen)
        DicoColorCSaison.Add("2", Color.SteelBlue)
        '---------------------------------------------------------
        DicoColorPS92.Add("0", Color.LightGray)
        DicoColorPS92.Add("IA", Color.SkyBlue)
        DicoColorPS92.Add("IB", Color.DarkGreen)
        DicoColorPS92.Add("II", Color.OrangeRed)

    End Sub
    ''' <summary>
    ''' Resets the info panel to its no-department state: the label is emptied and the canton list
    ''' is hidden.
    ''' </summary>
    Private Sub EffacerPanelInfo()
        etq_Departement.Text = ""
        etq_Cantons.Visible = False
        lst_Cantons.Visible = False
    End Sub
    ''' <summary>
    ''' Reads InfoGeo.dbb from the installation folder and hands its lines to
    ''' TraitementFichierCantons.
    ''' </summary>
    Private Sub GenereCantons()
        FileCantons = RepPORTAL.Installation & "\InfoGeo.dbb"
        Dim MyLigCanton As New cls_LinesOfFile(FileCantons)
        TraitementFichierCantons(MyLigCanton.Lines)
    End Sub
    ''' <summary>
    ''' Each line is split on '|' and fields 1 to 9 are read: canton id, department id, the snow,
    ''' wind, season, direction, PS92 and thermal codes, and the label. Reste(0) is not used. A
    ''' canton is attached to its department only when the padded department id is a key of
    ''' Correspondance.
    ''' </summary>
    Private Sub TraitementFichierCantons(ByVal Lines As Generic.List(Of String))
        Dim Id As Integer, Commune As String
        Dim i As Integer
        Dim Reste() As String = Nothing
        Dim Nb_Reste As Integer
        Dim sIdDep As String, sRegionNeige As String, sRegionVent As String, sZoneDir As String, sZS As String
        Dim sZonePS As String, sZoneRT As String, sLabel As String
        Dim SEP As String() = {"|"}
        '
        For i = 0 To Lines.Count - 1
            DecomposeLine(Lines(i), SEP, Reste, Nb_Reste)
            sIdDep = Reste(2).Trim()
            ' Implicit conversion from text: a field that is not numeric raises an exception, and
            ' loading stops there.
            Id = Reste(1).Trim()
            sRegionNeige = Reste(3).Trim()
            sRegionVent = Reste(4).Trim()
            sZS = Reste(5).Trim()
            sZoneDir = Reste(6).Trim()
            sZonePS = Reste(7).Trim()
            sZoneRT = Reste(8).Trim()
            sLabel = Reste(9).Trim()
            ' Pads a one-character id to two characters so that it matches the department keys:
            ' "5" becomes "05".
            If sIdDep.Length = 1 Then
                sIdDep = "0" & sIdDep
            End If
            ' Ids of three or more characters, and ids with no loaded department, are skipped
            ' without a message.
            If sIdDep.Length < 3 AndAlso Correspondance.ContainsKey(sIdDep) Then
                Departements(Correspondance(sIdDep)).Cantons.Add(New Cls_Canton(Id, sLabel, sRegionNeige, sRegionVent, sZS, sZoneDir, sZonePS, sZoneRT))
            End If
        Next


    End Sub

    ''' <summary>
    ''' An argument of -1 clears the panel. Otherwise it shows the department label and fills the
    ''' canton list.
    ''' </summary>
    Private Sub MAJPanelDepartement(ByVal iDep As Integer)
        If iDep = -1 Then
            EffacerPanelInfo()
            Exit Sub
        End If
        '
        Dim sLabel As String = Departements(iDep).Label
        etq_Departement.Text = sLabel
        '
        etq_Cantons.Visible = True
        lst_Cantons.Visible = True
        RemplirListeCanton(iDep)
    End Sub
    ''' <summary>
    ''' Setting SelectedIndex to 0 raises lst_Cantons_SelectedIndexChanged, which fills the zone
    ''' labels for the first canton of Departements(iClick). This routine is only called with
    ''' iClick's index, so the two agree.
    ''' </summary>
    Private Sub RemplirListeCanton(ByVal iDep As Integer)
        lst_Cantons.Items.Clear()
        For i As Integer = 0 To Departements(iDep).Cantons.Count - 1
            lst_Cantons.Items.Add(Departements(iDep).Cantons(i).Label)
        Next
        lst_Cantons.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Scans for blocks that start with #DEP or #REG, case-insensitive and after trimming. Other
    ''' lines, and lines shorter than four characters, are skipped one at a time. A #DEP block has
    ''' an outline line, a line whose text after '=' is the constructor's second argument, a line
    ''' whose text after '=' is the first argument, then keyword lines up to a blank line. A #REG
    ''' block has a line of member department ids and a label line.
    ''' </summary>
    Private Sub TraiteFichierGeographique(ByVal Lines As Generic.List(Of String))
        Dim PosCrochet As Integer
        Dim ligneD As String, Depart As String() = Nothing
        Dim ligneC As String, Contour As String() = Nothing
        Dim ligneP As String, Region As String() = Nothing
        Dim i As Integer
        Dim MyPosEgal As Integer, Nb_resteD As Integer, Nb_resteC As Integer, Nb_resteR As Integer
        Dim ligneEgal As String, Mot_Cle As String, Application As String
        Dim Ligne As String
        Dim iZones As Integer
        Dim iNbZone As Integer
        Dim MyPoint As struc_PointG
        Dim bTestMotCle As Boolean
        Dim MyCouple As String, valeur As String
        Dim SEP As String() = {"|"}
        '
        Dim lPB As Boolean = False
        '
        Dim ligneReg As String
        '
        Dim lignePonct As String

        Dim iDep As Integer
        'Traite les Régions
        '
        Regions.Clear()
        Departements.Clear()
        i = 0
        Do While i < Lines.Count - 1
            If Lines(i).Trim.Length() < 4 Then
                i += 1
                Continue Do
            End If
            ' The length check just above ensures the trimmed line has at least four characters
            ' for this Substring.
            If Lines(i).ToUpper.Trim.Substring(0, 4) = "#DEP" Then
                ligneD = Lines(i + 1)
                ligneP = Lines(i + 2)
                ligneReg = Lines(i + 3)
                ligneEgal = Lines(i + 4)
                '
                MyPosEgal = ligneP.IndexOf("=")
                Application = ligneP.Substring(MyPosEgal + 1)
                MyPosEgal = ligneReg.IndexOf("=")
                Ligne = ligneReg.Substring(MyPosEgal + 1)
                Departements.Add(New Cls_Departement(Ligne, Application))
                MyPosEgal = ligneD.IndexOf("=")
                Ligne = ligneD.Substring(MyPosEgal + 1)
                ' Each token should be an "x,y" pair; a token without a comma is ignored, and the
                ' department simply gets fewer vertices.
                Call DecomposeLine(Ligne, SEPARATEURS_2, Depart, Nb_resteD)
                For iZones = 1 To Nb_resteD
                    MyPosEgal = Depart(iZones).IndexOf(",")
                    If MyPosEgal <> -1 Then
                        ligneD = Depart(iZones).Substring(0, MyPosEgal)
                        ligneC = Depart(iZones).Substring(MyPosEgal + 1)
                        MyPoint.X = TraiteReal(ligneD)
                        ' Stored as 1000 - y, so a file value of 250 gives 750.
                        MyPoint.Y = DecDept + kSigne * TraiteReal(ligneC)
                        Departements(Departements.Count - 1).Contour.Add(MyPoint)
                    End If
                Next
                ' i now points at the first keyword line held in ligneEgal. The keyword loop below
                ' moves i forward past every line it consumes.
                i += 4
                'on stocke les contours des zones vent/neige/PS92
                bTestMotCle = ligneEgal.Trim <> ""
                Do While bTestMotCle
                    'La region est decoupee en zones Vent, Neige, PS92, ....
                    'Lecture et stockage des contours
                    MyPosEgal = ligneEgal.IndexOf("=")
                    If MyPosEgal > -1 Then
                        Mot_Cle = ligneEgal.Substring(0, MyPosEgal).Trim
                        MyCouple = ligneEgal.Substring(MyPosEgal + 1)
                        iDep = Departements.Count - 1
                        Select Case Mot_Cle
                            Case "VZONE"
                                ' The count after '=' is converted implicitly. A count of n reads
                                ' the next n lines as zone outlines: with VZONE=2, Labels and
                                ' Contours are sized for indices 0 and 1, and two lines are read.
                                iNbZone = MyCouple
                                Departements(iDep).ZonesVent.NbZones = iNbZone
                                ' ReDim to -1 for a count of 0 gives empty arrays, and the loop
                                ' below reads no lines.
                                ReDim Departements(iDep).ZonesVent.Labels(iNbZone - 1)
                                ReDim Departements(iDep).ZonesVent.Contours(iNbZone - 1)
                                For iZones = 1 To iNbZone
                                    i += 1
                                    lignePonct = Lines(i)
                                    TransfereLigneContour(lignePonct, Departements(iDep).ZonesVent.Labels(iZones - 1), Departements(iDep).ZonesVent.Contours(iZones - 1))
                                Next
                            Case "NZONE"
                                iNbZone = MyCouple
                                Departements(iDep).ZonesNeige.NbZones = iNbZone
                                ReDim Departements(iDep).ZonesNeige.Labels(iNbZone - 1)
                                ReDim Departements(iDep).ZonesNeige.Contours(iNbZone - 1)
                                For iZones = 1 To iNbZone
                                    i += 1
                                    lignePonct = Lines(i)
                                    TransfereLigneContour(lignePonct, Departements(iDep).ZonesNeige.Labels(iZones - 1), Departements(iDep).ZonesNeige.Contours(iZones - 1))
                                Next
                            Case "PSZONE"
                                iNbZone = MyCouple
                                Departements(iDep).ZonesPS92.NbZones = iNbZone
                                ReDim Departements(iDep).ZonesPS92.Labels(iNbZone - 1)
                                ReDim Departements(iDep).ZonesPS92.Contours(iNbZone - 1)
                                For iZones = 1 To iNbZone
                                    i += 1
                                    lignePonct = Lines(i)
                                    TransfereLigneContour(lignePonct, Departements(iDep).ZonesPS92.Labels(iZones - 1), Departements(iDep).ZonesPS92.Contours(iZones - 1))
                                Next
                        End Select
                    End If
                    ' Moves past the keyword line, or past its last zone line. A blank line ends
                    ' the block; the outer loop then starts again at that blank line and skips it.
                    ' Unknown keywords are passed over here.
                    i += 1
                    ligneEgal = Lines(i)
                    bTestMotCle = ligneEgal.Trim <> ""
                Loop
            ElseIf Lines(i).ToUpper.Trim.Substring(0, 4) = "#REG" Then
                'Transfert des donnees pour les regions natur=Orages ou Givre ...
                ligneC = Lines(i + 1)
                ligneReg = Lines(i + 2)
                MyPosEgal = ligneReg.IndexOf("=")
                Ligne = ligneReg.Substring(MyPosEgal + 1)
                MyPosEgal = ligneC.IndexOf("=")
                valeur = ligneC.Substring(MyPosEgal + 1)
                DecomposeLine(valeur, SEPARATEURS_2, Contour, Nb_resteC)
                'Creation d'une nouvelle region
                Dim MyReg As New struc_Region
                MyReg.Label = Ligne
                MyReg.Liste = New Generic.List(Of String)
                MyReg.Liste.Clear()
                'Remplissage de la liste des val des regions
                For iZones = 1 To Nb_resteC
                    MyReg.Liste.Add(Contour(iZones).Trim)
                Next
                Regions.Add(MyReg)
                ' Skips the header and its two data lines.
                i += 3
            Else
                i += 1
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Parses one "label = x,y x,y ..." zone line into the array slots the caller passes ByRef. The
    ''' label is the trimmed text before '=' and the outline is always a new list. The line must
    ''' contain '=', because Substring(0, -1) raises an exception otherwise. Points follow the
    ''' department rules: tokens without a comma are dropped and Y is stored as 1000 - y.
    ''' </summary>
    Private Sub TransfereLigneContour( _
                ByVal Ligne As String, _
                ByRef Label As String, _
                ByRef MyContour As Generic.List(Of struc_PointG))
        Dim iPos As Integer
        Dim point(), Ch As String, MyPoint As struc_PointG
        Dim x, y As String
        Dim Nb_reste As Integer
        Dim iZones As Integer

        Dim Reste As String() = Nothing
        iPos = Ligne.IndexOf("=")
        Label = Ligne.Substring(0, iPos).Trim
        MyContour = New Generic.List(Of struc_PointG)
        'Decomposition de la ligne de points
        Ch = Ligne.Substring(iPos + 1)
        DecomposeLine(Ch, SEPARATEURS_2, Reste, Nb_reste)
        For iZones = 1 To Nb_reste
            iPos = Reste(iZones).IndexOf(",")
            If iPos <> -1 Then
                x = Reste(iZones).Substring(0, iPos)
                y = Reste(iZones).Substring(iPos + 1)
                MyPoint.X = TraiteReal(x)
                MyPoint.Y = DecDept + kSigne * TraiteReal(y)
                MyContour.Add(MyPoint)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Computes each barycentre and resets every region index to -1. It then maps Ids to indices,
    ''' where Add throws if two departments share an Id. Finally it marks each region member with
    ''' its region index. A member id that was never loaded raises KeyNotFoundException, and a
    ''' department listed in two regions keeps the later one.
    ''' </summary>
    Private Sub TraitementDonnees()
        Dim i As Integer, iter As Integer, iDep As Integer
        'KeyVal: Cle : Identifiant géographique de la zone  et VAL : valeur regionale
        For i = 0 To Departements.Count - 1
            Departements(i).CalculBarycentre()
            Departements(i).IndiceRegion = -1
        Next
        '--------------------------------------------------------Code
        'Recherche rapide d'un Dep connnaissant son ID
        Correspondance.Clear()
        For i = 0 To Departements.Count - 1
            Correspondance.Add(Departements(i).Id, i)
        Next
        '
        'Pour chaque Region: trouver l'indice du Dep
        For iReg As Integer = 0 To Regions.Count - 1
            For iter = 0 To Regions(iReg).Liste.Count - 1
                iDep = Correspondance(Regions(iReg).Liste(iter))
                Departements(iDep).IndiceRegion = iReg
            Next
        Next
    End Sub
    ''' <summary>
    ''' The single-department view needs both contour mode and a clicked department; otherwise the
    ''' whole map is drawn.
    ''' </summary>
    Private Sub img_Geo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles img_Geo.Paint
        If lContour AndAlso iClick <> -1 Then
            DrawContourDepartement(e.Graphics, img_Geo.ClientRectangle.Width, img_Geo.ClientRectangle.Height, iClick)
        Else
            DrawDepartements(e.Graphics, img_Geo.ClientRectangle.Width, img_Geo.ClientRectangle.Height)
        End If
    End Sub
    ''' <summary>
    ''' Zooms to the bounding box of the clicked outline, so that it fills the picture box. It draws
    ''' the outline, the Id and label at the centre, and a circle with a 1-based number at each
    ''' vertex. These numbers are what the user types into the index boxes; the handlers subtract 1.
    ''' It then overlays ContProv in red and the split contours.
    ''' </summary>
    Private Sub DrawContourDepartement(ByVal MyGr As Graphics, ByVal sWI As Single, ByVal sHI As Single, ByVal iDep As Integer)
        Dim iContour As Integer
        Dim Texte As String
        Dim i As Integer
        Dim Font As Font
        Dim Pen As Pen, MyPen As Pen
        Dim xMin, xMax, yMin, yMax As Single
        Dim nb As Integer
        Dim Couleur As Color()

        ' Seeds the box with vertex 0; the outline is expected to have at least one vertex.
        xMin = Departements(iDep).Contour(0).X
        xMax = Departements(iDep).Contour(0).X
        yMin = Departements(iDep).Contour(0).Y
        yMax = Departements(iDep).Contour(0).Y
        For i = 1 To Departements(iDep).Contour.Count - 1
            xMin = Math.Min(xMin, Departements(iDep).Contour(i).X)
            xMax = Math.Max(xMax, Departements(iDep).Contour(i).X)
            yMin = Math.Min(yMin, Departements(iDep).Contour(i).Y)
            yMax = Math.Max(yMax, Departements(iDep).Contour(i).Y)
        Next

        ParametresAffichage(MyParAff, xMin, yMin, xMax - xMin, yMax - yMin, sWI, sHI)
        '------------------------------------------------------------------------------------------------
        Pen = New Pen(Color.DarkBlue, 2)
        '
        Font = New Font("Arial", 10)
        Departements(iDep).Draw(MyGr, MyParAff, Pen, iMeth)
        '------------------------------------------------------------------------------------------------
        'Ajout de l'Id
        Texte = Departements(iDep).Id & " - " & Departements(iDep).Label
        Using Brosse As New SolidBrush(Pen.Color)
            Call AddTexte(MyGr, Brosse, Texte, Font, _
                          Departements(iDep).Centre.X, Departements(iDep).Centre.Y, 0, MyParAff, _
                            HorizontalAlignment.Center, VerticalAlignement.Middle)
        End Using
        '--------------------------------------------------------------------------------------------------------
        MyPen = New Pen(Color.DarkRed, 1)
        With Departements(iDep)
            Using BrossePoint As New SolidBrush(MyPen.Color)
                For i = 0 To .Contour.Count - 1
                    ' Circle radius and label offset are both a fifth of RayonG, so the markers
                    ' scale with the department.
                    Call AddCercle(MyGr, MyPen, .Contour(i).X, .Contour(i).Y, .RayonG / 5, MyParAff)
                    'Ajout du label de chaque point
                    Call AddTexte(MyGr, BrossePoint, CType(i + 1, String), Font, _
                                  .Contour(i).X + .RayonG / 5, .Contour(i).Y, 0, MyParAff, _
                                    HorizontalAlignment.Left, VerticalAlignement.Middle)
                Next
            End Using
        End With
        '-------------------------------------------------------------------------------------------------
        Pen.Dispose()
        MyPen.Dispose()
        Font.Dispose()
        '-------------------------------------------------------------------------------------------------
        nb = 0
        Call AddContour(MyGr, ContProv, MyParAff, Color.Red)
        Couleur = New Color() {Color.DarkOrange, Color.DarkGreen}

        ' MesContours holds at most C1 and C2, so nb stays at 0 or 1 and matches the two colours
        ' of Couleur.
        For Each ct As Generic.KeyValuePair(Of String, Generic.List(Of struc_PointsLoc)) In MesContours
            AddContour(MyGr, MesContours(ct.Key), MyParAff, Couleur(nb))
            nb += 1
        Next

    End Sub
    ''' <summary>
    ''' Draws a segment between entries i and i+1, so n entries give n-1 segments and a list of 0 or
    ''' 1 entries draws nothing. Vertex entries are looked up in Departements(iClick) at draw time,
    ''' so the list must have been built on that same department.
    ''' </summary>
    Private Sub AddContour(ByVal MyGr As Graphics, ByVal Contour As Generic.List(Of struc_PointsLoc), ByVal MyParAff As struc_Affichage, ByVal MyColor As Color)
        Dim i, iP As Integer
        Dim xR(1), yR(1) As Double
        Dim MyPen As Pen
        Dim MyPoint As struc_PointsLoc

        MyPen = New Pen(MyColor, 2)
        For i = 0 To Contour.Count - 2
            For iP = 0 To 1
                If Contour(i + iP).lContour Then
                    xR(iP) = Departements(iClick).Contour(Contour(i + iP).iContour).X
                    yR(iP) = Departements(iClick).Contour(Contour(i + iP).iContour).Y
                Else
                    xR(iP) = Contour(i + iP).Point.X
                    yR(iP) = Contour(i + iP).Point.Y
                End If


            Next
            Call AddLigne(MyGr, MyPen, xR(0), yR(0), xR(1), yR(1), MyParAff)
        Next
        MyPen.Dispose()
    End Sub

    ''' <summary>
    ''' Fits the whole map by taking the bounding box over every vertex of every department. It then
    ''' fills or outlines each department and refills the clicked one on top. Hovered and clicked
    ''' departments get orange and red outlines. Ids are written in a colour that contrasts with the
    ''' fill, and the legend for the current mode comes last.
    ''' </summary>
    Private Sub DrawDepartements(ByVal MyGr As Graphics, _
                                 ByVal sWI As Single, _
                                 ByVal sHI As Single)

        Dim iDep As Integer, i As Integer, iCD As Integer
        Dim lRemplir As Boolean, lSelect As Boolean, lClick As Boolean, lVent As Boolean, lNeige As Boolean
        Dim MyColor As Color, VisuColor As Color
        Dim MyPen, PenSelect, PenClick As Pen
        Dim xMin, xMax, yMin, yMax As Single
        Dim MyDico As Generic.Dictionary(Of String, Color)

        ' LocalColor is reset on every paint, so the region shades depend only on the order in
        ' which departments are visited, and each repaint gives the same shades.
        ReDim LocalColor(tabColorRegion.GetUpperBound(0))
        For i = 0 To tabColorRegion.GetUpperBound(0)
            LocalColor(i) = tabColorRegion(i)
        Next
        xMin = Departements(0).Contour(0).X
        xMax = Departements(0).Contour(0).X
        yMin = Departements(0).Contour(0).Y
        yMax = Departements(0).Contour(0).Y
        For iDep = 0 To Departements.Count - 1
            ' Vertex 0 of department 0 already seeded the min and max values, so it is skipped
            ' once.
            If iDep = 0 Then
                iCD = 1
            Else
                iCD = 0
            End If

            For i = iCD To Departements(iDep).Contour.Count - 1
                xMin = Math.Min(xMin, Departements(iDep).Contour(i).X)
                xMax = Math.Max(xMax, Departements(iDep).Contour(i).X)
                yMin = Math.Min(yMin, Departements(iDep).Contour(i).Y)
                yMax = Math.Max(yMax, Departements(iDep).Contour(i).Y)
            Next
        Next
        ParametresAffichage(MyParAff, xMin, yMin, xMax - xMin, yMax - yMin, sWI, sHI)
        '------------------------------------------------------------------------------------------------
        MyPen = New Pen(Color.Black, 1)
        PenSelect = New Pen(Color.DarkOrange, 2)
        PenClick = New Pen(Color.Red, 2)
        '
        lVent = Remplissage = Enu_Remplissage.Vent
        lNeige = Remplissage = Enu_Remplissage.Neige
        '
        MyDico = New Generic.Dictionary(Of String, Color)
        Select Case Remplissage
            Case Enu_Remplissage.Neige
                MyDico = DicoColorNeige
            Case Enu_Remplissage.Vent
                MyDico = DicoColorVent
            Case Enu_Remplissage.PS92
                MyDico = DicoColorPS92
        End Select

        For iDep = 0 To Departements.Count - 1
            lRemplir = RemplirDepartement(iDep, MyColor)
            lSelect = iDep = iSelect
            lClick = iDep = iClick
            If lRemplir Then
                Departements(iDep).Remplir(MyGr, MyParAff, MyColor, iMeth, lSelect, lClick, Remplissage, MyDico)
            Else
                Departements(iDep).Draw(MyGr, MyParAff, MyPen, iMeth)
            End If
        Next
        'Si last Click Division noire : on l'affiche noire
        If iClick <> -1 Then
            lRemplir = RemplirDepartement(iClick, MyColor)
            If Not lRemplir Then
                MyColor = img_Geo.BackColor
            End If
            Departements(iClick).Remplir(MyGr, MyParAff, MyColor, iMeth, False, True, Remplissage, MyDico)
        End If
        'Si Select on affiche en orange
        If iSelect <> -1 Then
            Departements(iSelect).Draw(MyGr, MyParAff, PenSelect, iMeth)
        End If
        'Si click on affiche en rouge
        If iClick <> -1 Then
            Departements(iClick).Draw(MyGr, MyParAff, PenClick, iMeth)
        End If
        '----------------------------------------------------------------------------------------------
        For iDep = 0 To Departements.Count - 1
            If iDep = iSelect Then
                VisuColor = Color.DarkOrange
            ElseIf iDep = iClick Then
                VisuColor = Color.Red
            Else
                Select Case Remplissage
                    Case Enu_Remplissage.Rien
                        VisuColor = Color.Black
                    Case Else
                        VisuColor = Color.White

                End Select
            End If
            Departements(iDep).AfficheId(MyGr, MyParAff, MyFont, VisuColor)
        Next
        'Fin de la boucle Affichage : Liberation objet
        PenClick.Dispose()
        MyPen.Dispose()
        PenSelect.Dispose()
        ' Region and Rien modes draw no legend.
        Select Case Remplissage
            Case Enu_Remplissage.Vent
                DrawLegende(MyGr, sWI, sHI, DicoColorVent)
            Case Enu_Remplissage.Neige
                DrawLegende(MyGr, sWI, sHI, DicoColorNeige)
            Case Enu_Remplissage.Thermique
                DrawLegende(MyGr, sWI, sHI, DicoColorThermique)
            Case Enu_Remplissage.VentCDir
                DrawLegende(MyGr, sWI, sHI, DicoColorCDir)
            Case Enu_Remplissage.VentCSaison
                DrawLegende(MyGr, sWI, sHI, DicoColorCSaison)
            Case Enu_Remplissage.PS92
                DrawLegende(MyGr, sWI, sHI, DicoColorPS92)
        End Select
    End Sub
    ''' <summary>
    ''' The square size is the picture diagonal divided by 30. For 600×400 the diagonal is about
    ''' 721.1, giving a 24.04 square, a 12.02 margin and a first square at y = 400 - 36.06 = 363.94.
    ''' Each following entry is placed one square higher, and its text starts 1.2 squares to the
    ''' right of the margin.
    ''' </summary>
    Private Sub DrawLegende(ByVal MyGr As Graphics, ByVal sWI As Single, ByVal sHI As Single, ByVal MyDico As Generic.Dictionary(Of String, Color))
        Dim rRectangle As Single
        Dim rMarge As Single
        Dim rKey As Single
        Dim i As Integer

        rRectangle = CType(Math.Sqrt(Math.Pow(sWI, 2) + Math.Pow(sHI, 2)) / 30, Single)
        rMarge = rRectangle / 2
        rKey = sHI - rRectangle - rRectangle / 2
        For Each kv As Generic.KeyValuePair(Of String, Color) In MyDico
            Using BrosseLegende As New SolidBrush(kv.Value)
                MyGr.FillRectangle(BrosseLegende, rMarge, rKey, rRectangle, rRectangle)
            End Using
            MyGr.DrawRectangle(Pens.Black, rMarge, rKey, rRectangle, rRectangle)
            MyGr.DrawString(kv.Key, MyFont, Brushes.Black, CType(rMarge + rRectangle * 1.2, Single), rKey + rRectangle / 2)
            rKey = rKey - rRectangle
        Next

    End Sub
    ''' <summary>
    ''' Adds DecCol to each channel, caps at 255 and keeps alpha: (200, 252, 100) becomes (205, 255,
    ''' 105). Repeated calls push a colour towards white.
    ''' </summary>
    Private Sub DecaleColor(ByRef MyColor As Color)
        Dim dec As Integer = DecCol
        MyColor = Color.FromArgb(MyColor.A, Math.Min(MyColor.R + dec, 255), Math.Min(MyColor.G + dec, 255), Math.Min(MyColor.B + dec, 255))
    End Sub
    ''' <summary>
    ''' Returns True when the department should be filled, and then sets MyColor. Region mode fills
    ''' only departments that belong to a region and brightens that region's colour as a side
    ''' effect. The other modes read Cantons(0), so the department needs at least one canton. In
    ''' Neige, Vent and PS92, a non-homogeneous department returns True without touching MyColor, so
    ''' the caller's previous colour is passed on with MyDico. VentCDir and VentCSaison leave such
    ''' departments unfilled, and Rien never fills.
    ''' </summary>
    Private Function RemplirDepartement(ByVal iDep As Integer, ByRef MyColor As Color) As Boolean
        Dim lok As Boolean = False
        Select Case Remplissage
            Case Enu_Remplissage.Region
                If Departements(iDep).IndiceRegion <> -1 Then
                    lok = True
                    DecaleColor(LocalColor(Departements(iDep).IndiceRegion))
                    MyColor = LocalColor(Departements(iDep).IndiceRegion)
                End If
            Case Enu_Remplissage.Thermique
                ' Thermal mode does not check homogeneity; the first canton's code decides the
                ' colour for the whole department.
                Dim Region As String = Departements(iDep).Cantons(0).ZoneRT2005
                If DicoColorThermique.ContainsKey(Region) Then lok = True : MyColor = DicoColorThermique(Region)
            Case Enu_Remplissage.Neige
                If Departements(iDep).HomogeneNeige Then
                    Dim Region As String = Departements(iDep).Cantons(0).RegionNeige
                    If DicoColorNeige.ContainsKey(Region) Then lok = True : MyColor = DicoColorNeige(Region)
                Else
                    lok = True
                End If
            Case Enu_Remplissage.Vent
                If Departements(iDep).HomogeneVent Then
                    Dim Region As String = Departements(iDep).Cantons(0).RegionVent
                    If DicoColorVent.ContainsKey(Region) Then lok = True : MyColor = DicoColorVent(Region)
                Else
                    lok = True
                End If
            Case Enu_Remplissage.VentCDir
                If Departements(iDep).HomogeneCDir Then
                    Dim Region As String = Departements(iDep).Cantons(0).ZoneDirection
                    If DicoColorCDir.ContainsKey(Region) Then lok = True : MyColor = DicoColorCDir(Region)
                End If
            Case Enu_Remplissage.VentCSaison
                If Departements(iDep).HomogeneCSaison Then
                    Dim Region As String = Departements(iDep).Cantons(0).ZoneSaison
                    If DicoColorCSaison.ContainsKey(Region) Then lok = True : MyColor = DicoColorCSaison(Region)
                End If
            Case Enu_Remplissage.PS92
                If Departements(iDep).HomogenePS92 Then
                    Dim Region As String = Departements(iDep).Cantons(0).RegionSeismePS92
                    If DicoColorPS92.ContainsKey(Region) Then lok = True : MyColor = DicoColorPS92(Region)
                Else
                    lok = True
                End If
        End Select
        Return lok

    End Function


    ''' <summary>
    ''' During contour creation, the click appends (xReel, yReel) to ContProv. In split mode the
    ''' first click of a new polyline first adds the outline vertex numbered in txt_SplitI1, so "1"
    ''' means vertex 0. Outside creation, the click makes the hovered department the clicked one, or
    ''' clears it when nothing is hovered, and refreshes the panel.
    ''' </summary>
    Private Sub img_Geo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles img_Geo.Click
        If lContour AndAlso lCreationContour Then
            Dim MyPoint As struc_PointsLoc
            If lSplit AndAlso ContProv.Count = 0 Then
                Dim iP As Integer
                Dim sIdP As String
                sIdP = String.Empty
                ' Implicit conversion of the box text; text that is not numeric raises an
                ' exception before anything is added.
                iP = CType(txt_SplitI1.Text, Integer)
                lst_Contour.Items.Add("C_" & sIdP & " " & GetStringInUnit(Departements(iClick).Contour(iP - 1).X, enu_TypeVariable.SansDimension, 3, 2, False) & " - " & GetStringInUnit(Departements(iClick).Contour(iP - 1).Y, enu_TypeVariable.SansDimension, 3, 2, False))
                MyPoint.lContour = True
                MyPoint.iContour = iP - 1
                ContProv.Add(MyPoint)
            End If
            ' List entries start with "N_" for free points and "C_" for outline vertices.
            lst_Contour.Items.Add("N_" & GetStringInUnit(xReel, enu_TypeVariable.SansDimension, 3, 2, False) & " ; " & GetStringInUnit(yReel, enu_TypeVariable.SansDimension, 3, 2, False))
            MyPoint.lContour = False
            MyPoint.Point.X = xReel
            MyPoint.Point.Y = yReel
            ContProv.Add(MyPoint)
            img_Geo.Invalidate()
        Else
            iClick = iSelect
            img_Geo.Invalidate()
            MAJPanelDepartement(iSelect)
            chk_Contour.Visible = Not (iClick = -1)
        End If
    End Sub

    ''' <summary>
    ''' Hit testing and a full repaint happen on every mouse move, so the orange hover outline
    ''' follows the cursor.
    ''' </summary>
    Private Sub img_Geo_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles img_Geo.MouseMove
        Dim xSouris, ySouris As Single

        xSouris = e.X
        ySouris = e.Y

        Call WhereIsTheMouse(xSouris, ySouris)


        img_Geo.Invalidate()
    End Sub
    ''' <summary>
    ''' Converts the pixel position to map coordinates with the last MyParAff. It records every
    ''' department whose EstTouche reports a hit, together with its distance d, and keeps the
    ''' smallest d. Hits {3: 0.8, 7: 0.5} select 7. With the strict comparison, the first-enumerated
    ''' hit is kept on equal distances.
    ''' </summary>
    Private Sub WhereIsTheMouse(ByVal xSouris As Single, ByVal ySouris As Single)
        Dim d As Double
        xReel = xUnivers(MyParAff, xSouris)
        yReel = yUnivers(MyParAff, ySouris)
        etq_Test.Text = "X = " & CType(xReel, String) & "   -   Y = " & CType(yReel, String)
        Dim Mydico As New Generic.Dictionary(Of Integer, Double)
        Dim MybestD As Double, Iter As Integer
        Dim MyBestI As Integer
        '
        Mydico.Clear()
        For i = 0 To Departements.Count - 1
            If Departements(i).EstTouche(xReel, yReel, d) Then
                Mydico.Add(i, d)
            End If
            ' Extra readouts appear only for the department whose Id is "13", using whatever d its
            ' EstTouche call just produced.
            If Departements(i).Id = "13" Then
                etq_Distance.Text = "D = " & CType(d, String) & " - R = " & CType(Departements(i).RayonG, String)
                etq_Barycentre.Text = "CX = " & CType(Departements(i).Centre.X, String) & _
                    "   -   CY = " & CType(Departements(i).Centre.Y, String)
            End If
        Next
        If Mydico.Count < 1 Then
            iSelect = -1
        Else
            iSelect = -1
            For Each KeyVal As Generic.KeyValuePair(Of Integer, Double) In Mydico
                If iSelect = -1 Then
                    iSelect = KeyVal.Key
                    MybestD = KeyVal.Value
                Else
                    If MybestD > KeyVal.Value Then
                        iSelect = KeyVal.Key
                        MybestD = KeyVal.Value
                    End If
                End If

            Next
        End If
        If iSelect > -1 Then
            etq_LabelDepartement.Text = Departements(iSelect).Label
        Else
            etq_LabelDepartement.Text = ""
        End If
    End Sub

    Private Sub chk_Contour_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Contour.CheckedChanged
        lContour = chk_Contour.Checked
        img_Geo.Invalidate()
        MAJ_Panels()
    End Sub
    ''' <summary>
    ''' Pan_Contour is laid over the area from the top of Pan_Info to the bottom of Pan_CodeCouleur.
    ''' With Info.Top 10, CodeCouleur.Top 200 and CodeCouleur.Height 80, its height is 190 + 80 =
    ''' 270. It is rerun after a resize because these positions can move.
    ''' </summary>
    Private Sub MAJ_Panels()
        Pan_Contour.Visible = lContour
        Pan_Info.Visible = Not lContour
        Pan_CodeCouleur.Visible = Not lContour
        Pan_Contour.Top = Pan_Info.Top
        Pan_Contour.Width = Pan_Info.Width
        Pan_Contour.Left = Pan_Info.Left
        Pan_Contour.Height = ((Pan_CodeCouleur.Top - Pan_Info.Top) + Pan_CodeCouleur.Height)
    End Sub
    ''' <summary>
    ''' Shows the zone codes of the chosen canton of the clicked department; the list is always
    ''' filled from Departements(iClick).
    ''' </summary>
    Private Sub lst_Cantons_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lst_Cantons.SelectedIndexChanged
        etq_RN.Text = Departements(iClick).Cantons(lst_Cantons.SelectedIndex).RegionNeige
        etq_RV.Text = Departements(iClick).Cantons(lst_Cantons.SelectedIndex).RegionVent
        etq_ZD.Text = Departements(iClick).Cantons(lst_Cantons.SelectedIndex).ZoneDirection
        etq_ZS.Text = Departements(iClick).Cantons(lst_Cantons.SelectedIndex).ZoneSaison
        etq_ZPS92.Text = Departements(iClick).Cantons(lst_Cantons.SelectedIndex).RegionSeismePS92
        etq_ZTH.Text = Departements(iClick).Cantons(lst_Cantons.SelectedIndex).ZoneRT2005
    End Sub

    ''' <summary>
    ''' One handler serves every fill option. A radio button raises CheckedChanged both when it is
    ''' unchecked and when it is checked, so only the newly checked one writes Remplissage.
    ''' sender.name is resolved late-bound.
    ''' </summary>
    Private Sub OptionRemplissage_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opt_RegionNeige.CheckedChanged, _
        opt_RegionVent.CheckedChanged, opt_CDir.CheckedChanged, opt_CoefSaison.CheckedChanged, opt_Region.CheckedChanged, _
        opt_Rien.CheckedChanged, opt_Thermique.CheckedChanged, Opt_PS92.CheckedChanged
        Select Case sender.name
            Case opt_RegionNeige.Name
                If opt_RegionNeige.Checked Then
                    Remplissage = Enu_Remplissage.Neige
                End If
            Case opt_RegionVent.Name
                If opt_RegionVent.Checked Then
                    Remplissage = Enu_Remplissage.Vent
                End If
            Case opt_CDir.Name
                If opt_CDir.Checked Then
                    Remplissage = Enu_Remplissage.VentCDir
                End If
            Case opt_CoefSaison.Name
                If opt_CoefSaison.Checked Then
                    Remplissage = Enu_Remplissage.VentCSaison
                End If
            Case opt_Region.Name
                If opt_Region.Checked Then
                    Remplissage = Enu_Remplissage.Region
                End If
            Case opt_Rien.Name
                If opt_Rien.Checked Then
                    Remplissage = Enu_Remplissage.Rien
                End If
            Case opt_Thermique.Name
                If opt_Thermique.Checked Then
                    Remplissage = Enu_Remplissage.Thermique
                End If
            Case Opt_PS92.Name
                If Opt_PS92.Checked Then
                    Remplissage = Enu_Remplissage.PS92
                End If
        End Select
        img_Geo.Invalidate()
    End Sub


    Private Sub Frm_Test_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        MAJ_Panels()
    End Sub
    ''' <summary>
    ''' Clears only the displayed list; ContProv and MesContours keep their points.
    ''' </summary>
    Private Sub Btn_Init_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Init.Click
        lst_Contour.Items.Clear()
    End Sub

    ''' <summary>
    ''' Appends outline vertices numbered 1-based from txt_Ind1 to txt_Ind2 to ContProv and to the
    ''' list, counting down when the first number is larger. For 7 to 4 it adds 0-based vertices 6,
    ''' 5, 4, 3 with labels C_07, C_06, C_05, C_04.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim num(1) As Integer
        Dim i As Integer
        Dim sIdP As String, Ind As Integer = 1
        Dim MyP As struc_PointsLoc
        '
        num(0) = CType(txt_Ind1.Text, Integer)
        num(1) = CType(txt_Ind2.Text, Integer)
        If num(0) > num(1) Then
            Ind = -1
        End If
        '----------------------
        MyP.lContour = True
        For i = num(0) To num(1) Step Ind
            ' Zero-pads single digits so the labels stay two characters wide.
            If i < 10 Then
                sIdP = "0" & CType(i, String)
            Else
                sIdP = CType(i, String)
            End If
            lst_Contour.Items.Add("C_" & sIdP & " " & GetStringInUnit(Departements(iClick).Contour(i - 1).X, enu_TypeVariable.SansDimension, 3, 2, False) & " - " & GetStringInUnit(Departements(iClick).Contour(i - 1).Y, enu_TypeVariable.SansDimension, 3, 2, False))
            MyP.iContour = i - 1
            ContProv.Add(MyP)
        Next
    End Sub

    ''' <summary>
    ''' Ends point collection. In split mode it appends the end vertex from txt_SplitI2, so ContProv
    ''' becomes start vertex, free points, end vertex: the layout Btn_CouperDpt_Click expects.
    ''' </summary>
    Private Sub cmd_Fin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Fin.Click
        lCreationContour = False
        If lSplit Then
            Dim iP As Integer, MyPoint As struc_PointsLoc
            Dim sIdP As String
            sIdP = String.Empty
            iP = CType(txt_SplitI2.Text, Integer)
            lst_Contour.Items.Add("C_" & sIdP & " " & GetStringInUnit(Departements(iClick).Contour(iP - 1).X, enu_TypeVariable.SansDimension, 3, 2, False) & " - " & GetStringInUnit(Departements(iClick).Contour(iP - 1).Y, enu_TypeVariable.SansDimension, 3, 2, False))
            MyPoint.lContour = True
            MyPoint.iContour = iP - 1
            ContProv.Add(MyPoint)
            img_Geo.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Starts a new polyline and drops the previous points; the displayed list is not cleared here.
    ''' </summary>
    Private Sub cmd_Commencer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_Commencer.Click
        lCreationContour = True
        ContProv.Clear()
    End Sub

    Private Sub opt_Split_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt_Liste.CheckedChanged, opt_Split.CheckedChanged
        lSplit = opt_Split.Checked
        Btn_CouperDpt.Enabled = lSplit
    End Sub

    ''' <summary>
    ''' Splits the clicked outline along the polyline into two closed contours. It needs at least
    ''' one free point, and ContProv's first and last entries must be outline vertices. With 10
    ''' vertices, start 2, end 6 and free points P and Q, C1 is v6 v7 v8 v9 v0 v1 v2 P Q v6 and C2
    ''' is v6 v5 v4 v3 v2 P Q v6.
    ''' </summary>
    Private Sub Btn_CouperDpt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_CouperDpt.Click
        If lSplit AndAlso ContProv.Count > 2 Then
            Dim i As Integer, i1, i2 As Integer, Ind() As Integer, m, n As Integer, iSens As Integer
            Dim iZ, iZ1 As Integer, mM, mN As Integer
            Dim ListeContour As Generic.List(Of struc_PointsLoc)
            Dim MyPoint As struc_PointsLoc
            '
            MesContours.Clear()
            ReDim Ind(1)
            Ind(0) = ContProv(0).iContour
            Ind(1) = ContProv(ContProv.Count - 1).iContour
            '
            m = Math.Max(Ind(0), Ind(1))
            n = Math.Min(Ind(0), Ind(1))
            ' Records whether the polyline runs from the lower vertex index to the higher, so that
            ' the free points can be walked from the n end towards the m end in both contours.
            If Ind(0) < Ind(1) Then
                iSens = 1
            Else
                iSens = -1
            End If
            iZ = Departements(iClick).Contour.Count - 1
            ListeContour = New Generic.List(Of struc_PointsLoc)
            ListeContour.Clear()
            'partie haute
            MyPoint.lContour = True
            ' C1 takes the outer part of the outline: from m to the last vertex, then wrapping
            ' from 0 up to n.
            For i = m To iZ
                MyPoint.iContour = i
                ListeContour.Add(MyPoint)
            Next
            'Partie basse
            For i = 0 To n
                MyPoint.iContour = i
                ListeContour.Add(MyPoint)
            Next
            ' Free points sit at ContProv indices 1 to Count-2. They are read forwards when the
            ' polyline started at n and backwards when it started at m.
            If iSens = 1 Then
                i1 = 1
                i2 = ContProv.Count - 2
            Else
                i2 = 1
                i1 = ContProv.Count - 2
            End If
            MyPoint.lContour = False
            'Les points stockes dans la liste
            For iZ = i1 To i2 Step iSens
                MyPoint.Point = ContProv(iZ).Point
                ListeContour.Add(MyPoint)
            Next
            'Fermeture de la boucle
            MyPoint.lContour = True
            MyPoint.iContour = m
            ListeContour.Add(MyPoint)
            MesContours.Add("C1", ListeContour)
            '------------------------------------
            ListeContour = New Generic.List(Of struc_PointsLoc)
            ' The list is added to the dictionary before it is filled; List is a reference type,
            ' so the additions below appear under "C2".
            MesContours.Add("C2", ListeContour)
            MyPoint.lContour = True
            ' C2 takes the inner part of the outline, from m down to n, and then the same free
            ' points.
            For i = m To n Step -1
                MyPoint.iContour = i
                ListeContour.Add(MyPoint)
            Next
            MyPoint.lContour = False
            'Les points stockes dans la liste
            For iZ = i1 To i2 Step iSens

                MyPoint.Point = ContProv(iZ).Point
                ListeContour.Add(MyPoint)
            Next
            'Fermeture de la boucle
            MyPoint.lContour = True
            MyPoint.iContour = m
            ListeContour.Add(MyPoint)
            img_Geo.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' Writes the clicked department's label, then one line per split contour: the key followed by
    ''' space-separated x,y pairs, with Y turned back to file orientation by 1000 - Y. Each number
    ''' is first formatted, then every ',' becomes '.' and then every ';' becomes ','. In that order
    ''' a decimal comma becomes a dot before the pair separator becomes a comma.
    ''' </summary>
    Private Sub Btn_Ecrire_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Ecrire.Click
        Dim Maligne As String, MyFic As New Generic.List(Of String)
        Dim i, NbE, NbD As Integer
        Dim Pref As String
        MyFic.Add(Departements(iClick).Label)

        NbE = 9 : NbD = 5
        For Each ct As Generic.KeyValuePair(Of String, Generic.List(Of struc_PointsLoc)) In MesContours
            Pref = ct.Key
            Maligne = Pref & Space(1)
            For i = 0 To MesContours(Pref).Count - 1
                If MesContours(Pref)(i).lContour Then
                    Maligne = Maligne & Space(1) & _
                    GetStringInUnit(Departements(iClick).Contour(MesContours(Pref)(i).iContour).X, enu_TypeVariable.SansDimension, NbE, NbD, False) & _
                    ";" & _
                     GetStringInUnit(DecDept + kSigne * Departements(iClick).Contour(MesContours(Pref)(i).iContour).Y, enu_TypeVariable.SansDimension, NbE, NbD, False)

                Else
                    Maligne = Maligne & Space(1) & _
                    GetStringInUnit(MesContours(Pref)(i).Point.X, enu_TypeVariable.SansDimension, NbE, NbD, False) & _
                    ";" & _
                     GetStringInUnit(DecDept + kSigne * MesContours(Pref)(i).Point.Y, enu_TypeVariable.SansDimension, NbE, NbD, False)
                End If
            Next
            Maligne = Maligne.Replace(",", ".")
            Maligne = Maligne.Replace(";", ",")
            MyFic.Add(Maligne)
        Next
        EcrireFile(FileTMP, MyFic)

    End Sub

    Private Sub Btn_Editer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn_Editer.Click
        EditeNoteGeo(True)
    End Sub
    ''' <summary>
    ''' Sets the shared MyNote and TypeNote before GenereNdCGeo builds the note for the clicked
    ''' department and the selected canton. Disposing the default Frm_NoteCalcul instance makes its
    ''' next use create a fresh form.
    ''' </summary>
    Private Sub EditeNoteGeo(ByVal lOuvrirNote As Boolean)
        '
        'Generation de la Note de calcul
        MyNote = New Cls_Rapport("Arial", 1.5, 3, 3)
        TypeNote = Enu_TypeNoteCalcul.InfoGeo
        Call GenereNdCGeo(iClick, lst_Cantons.SelectedIndex)
        'Affichage de la fenetre
        If lOuvrirNote Then
            lFermetureOK = False
            Frm_NoteCalcul.ShowDialog(Me)
            Frm_NoteCalcul.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Renders the full map, never the contour view, onto a white bitmap the size of img_Geo and
    ''' places it on the clipboard. DrawDepartements also resets MyParAff for this size, which
    ''' equals the control's size, so hit testing is unchanged.
    ''' </summary>
    Private Sub Btn_Copie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btn_Copie.Click
        Dim MyImg As Image, g As Graphics
        Dim MySize As Size
        MySize = New Size(img_Geo.Width, img_Geo.Height)
        '
        MyImg = New Bitmap(MySize.Width, MySize.Height)
        'On crée le contexte graphique
        g = Graphics.FromImage(MyImg)
        g.Clear(Color.White)
        'Appel de la procedure d'affichage
        DrawDepartements(g, MySize.Width, MySize.Height)
        My.Computer.Clipboard.SetImage(MyImg)
        g.Dispose()
        MyImg.Dispose()
    End Sub
    ''' <summary>
    ''' One polyline entry: when lContour is True, iContour is a 0-based vertex index into
    ''' Departements(iClick).Contour, and Point is ignored; otherwise Point holds map coordinates.
    ''' </summary>
    Public Structure struc_PointsLoc
        Dim Point As struc_PointG
        Dim lContour As Boolean
        Dim iContour As Integer
    End Structure

End Class
