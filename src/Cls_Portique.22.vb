' Builds the text block that saves one portal frame's general data: a header line followed by "KEY
' = value" lines appended to the caller's list. With the default argument of -1 it writes an
' unnumbered general header and always writes the full geometry. With a portal index it writes a
' numbered header and the portal's status flags, then writes the geometry only when that portal is
' flagged as modified. The geometry covers the columns, the apexes between neighbouring columns,
' the beams, the per-span elements (numbered portals only) and both parapets. A blank line closes
' every block.
Partial Public Class Cls_Portique
	'=======
	'General
	'=======
	'=====
	'Geom.
	'=====
	'Columns and beams

	'Apex position and height

	'=========================
	'Portals displayed or not
	'=========================
		
	Public Sub SavePortique_General(ByRef Lines As List(Of String), Optional iPortique As Integer = -1)
		' Each of the four sections has its own counter, and every counter is turned into a
		' one-based number in the keys.
		Dim i As Integer, ii As Integer, iii As Integer, iv As Integer
		' Decides whether the geometry part is written; without it, only the header, any status
		' lines and the closing blank line are written.
		Dim PortiqueToSave As Boolean

		' The default -1 selects the general block, which has no status lines and always writes
		' its geometry.
		If iPortique = -1 Then
			Lines.Add("#PORTALFRAME GENERAL")
			PortiqueToSave = True
		Else
			' The header number is one-based, so iPortique 0 gives "#PORTALFRAME 1 GENERAL".
			Lines.Add("#PORTALFRAME " & CStr(iPortique + 1) & " GENERAL")
			' A VB True converts to -1 through CInt, so negating it writes booleans as 1 or 0, for
			' example True gives -(-1) = 1. The same pattern is used for every flag and USER field
			' below.
			Lines.Add("MODIFIED                     = " & CStr(-CInt(lModified)))
			Lines.Add("POSITION                     = " & CStr(Position))
			Lines.Add("DISPLAYED                    = " & CStr(-CInt(lDisplayed)))
			Lines.Add("CALCULATED                   = " & CStr(-CInt(lCalculated)))
			Lines.Add("VERIFIED                     = " & CStr(-CInt(lVerified)))
			Lines.Add("CONTINUITY                   = " & CStr(ContinuityFactor))
			' An unmodified numbered portal keeps its status lines but gets no geometry lines.
			PortiqueToSave = lModified
		End If
		If PortiqueToSave Then
			'Columns
			For i = 0 To Poteaux.Count - 1
				' Each column writes 16 lines. AssPiedsPoteaux and zPiedsPoteaux are read with the
				' column index, so each needs at least Poteaux.Count entries.
				Lines.Add("COLUMN " & CStr(i + 1) & " POSITION            = " & CStr(Poteaux(i).Position))
				Lines.Add("COLUMN " & CStr(i + 1) & " TYPE                = " & CStr(Poteaux(i).Section.TypeOfProfile))
				Lines.Add("COLUMN " & CStr(i + 1) & " SECTION             = " & Poteaux(i).Section.Etiquette)
				Lines.Add("COLUMN " & CStr(i + 1) & " HT                  = " & CStr(Poteaux(i).Section.H))
				Lines.Add("COLUMN " & CStr(i + 1) & " BF                  = " & CStr(Poteaux(i).Section.Bf))
				Lines.Add("COLUMN " & CStr(i + 1) & " TF                  = " & CStr(Poteaux(i).Section.Tf))
				Lines.Add("COLUMN " & CStr(i + 1) & " TW                  = " & CStr(Poteaux(i).Section.Tw))
				Lines.Add("COLUMN " & CStr(i + 1) & " RC                  = " & CStr(Poteaux(i).Section.Rc))
				' The USER flag and the steel fields that follow come from the section's AcierNew
				' object. GRADE, QUALITY and CURVE are written as strings without CStr.
				Lines.Add("COLUMN " & CStr(i + 1) & " USER                = " & CStr(-CInt(Poteaux(i).Section.AcierNew.lUser)))
				Lines.Add("COLUMN " & CStr(i + 1) & " FY                  = " & CStr(Poteaux(i).Section.AcierNew.FyImpose))
				Lines.Add("COLUMN " & CStr(i + 1) & " GRADE               = " & Poteaux(i).Section.AcierNew.Nuance)
				Lines.Add("COLUMN " & CStr(i + 1) & " QUALITY             = " & Poteaux(i).Section.AcierNew.Qualite)
				Lines.Add("COLUMN " & CStr(i + 1) & " CURVE               = " & Poteaux(i).Section.AcierNew.Reduction)
				' The support values belong to the column base, and are read from collections kept
				' in parallel with Poteaux, not from the column itself.
				Lines.Add("COLUMN " & CStr(i + 1) & " SUPPORT TYPE        = " & CStr(AssPiedsPoteaux(i).Type))
				Lines.Add("COLUMN " & CStr(i + 1) & " SUPPORT STIFFNESS   = " & CStr(AssPiedsPoteaux(i).Rigidite))
				Lines.Add("COLUMN " & CStr(i + 1) & " SUPPORT LEVEL       = " & CStr(zPiedsPoteaux(i)))
			Next
			'Apexes
			For ii = 0 To Poteaux.Count - 2
				' There is one apex for each gap between neighbouring columns, so the loop runs
				' Poteaux.Count - 1 times. With 3 columns it writes APEX 1 and APEX 2; with one
				' column it writes none. HFaitage, pFaitage, AssFaitage and JarretsFaitage must
				' each have that many entries.
				Lines.Add("APEX " & CStr(ii + 1) & " HEIGHT                = " & CStr(HFaitage(ii)))
				Lines.Add("APEX " & CStr(ii + 1) & " POSITION              = " & CStr(pFaitage(ii)))
				Lines.Add("APEX " & CStr(ii + 1) & " CONNEXION TYPE        = " & CStr(AssFaitage(ii).Type))
				Lines.Add("APEX " & CStr(ii + 1) & " CONNEXION STIFFNESS   = " & CStr(AssFaitage(ii).Rigidite))
				' The apex haunch uses JarretsFaitage, which is kept separately from the beam
				' haunches in Jarrets.
				Lines.Add("APEX " & CStr(ii + 1) & " HAUNCH ACTIVE         = " & CStr(-CInt(JarretsFaitage(ii).lJarret)))
				Lines.Add("APEX " & CStr(ii + 1) & " HAUNCH TYPE           = " & CStr(JarretsFaitage(ii).TypeJarret))
				Lines.Add("APEX " & CStr(ii + 1) & " HAUNCH LENGTH         = " & CStr(JarretsFaitage(ii).Lh))
				Lines.Add("APEX " & CStr(ii + 1) & " HAUNCH DEPTH          = " & CStr(JarretsFaitage(ii).Dh))
			Next
			'Beams
			For iii = 0 To Poutres.Count - 1
				' The beam count comes from Poutres.Count, not from the column count. Jarrets and
				' AssPoutrePoteau are read with the same beam index, so they must be at least as
				' long as Poutres.
				Lines.Add("BEAM " & CStr(iii + 1) & " TYPE                  = " & CStr(Poutres(iii).Section.TypeOfProfile))
				Lines.Add("BEAM " & CStr(iii + 1) & " SECTION               = " & Poutres(iii).Section.Etiquette)
				Lines.Add("BEAM " & CStr(iii + 1) & " HT                    = " & CStr(Poutres(iii).Section.H))
				Lines.Add("BEAM " & CStr(iii + 1) & " BF                    = " & CStr(Poutres(iii).Section.Bf))
				Lines.Add("BEAM " & CStr(iii + 1) & " TF                    = " & CStr(Poutres(iii).Section.Tf))
				Lines.Add("BEAM " & CStr(iii + 1) & " TW                    = " & CStr(Poutres(iii).Section.Tw))
				Lines.Add("BEAM " & CStr(iii + 1) & " RC                    = " & CStr(Poutres(iii).Section.Rc))
				Lines.Add("BEAM " & CStr(iii + 1) & " USER                  = " & CStr(-CInt(Poutres(iii).Section.AcierNew.lUser)))
				Lines.Add("BEAM " & CStr(iii + 1) & " FY                    = " & CStr(Poutres(iii).Section.AcierNew.FyImpose))
				Lines.Add("BEAM " & CStr(iii + 1) & " GRADE                 = " & Poutres(iii).Section.AcierNew.Nuance)
				Lines.Add("BEAM " & CStr(iii + 1) & " QUALITY               = " & Poutres(iii).Section.AcierNew.Qualite)
				Lines.Add("BEAM " & CStr(iii + 1) & " CURVE                 = " & Poutres(iii).Section.AcierNew.Reduction)
				' The haunch flag is written as 1 or 0. The type, length and depth lines are
				' written even when the haunch is inactive.
				Lines.Add("BEAM " & CStr(iii + 1) & " HAUNCH ACTIVE         = " & CStr(-CInt(Jarrets(iii).lJarret)))
				Lines.Add("BEAM " & CStr(iii + 1) & " HAUNCH TYPE           = " & CStr(Jarrets(iii).TypeJarret))
				Lines.Add("BEAM " & CStr(iii + 1) & " HAUNCH LENGTH         = " & CStr(Jarrets(iii).Lh))
				Lines.Add("BEAM " & CStr(iii + 1) & " HAUNCH DEPTH          = " & CStr(Jarrets(iii).Dh))
				' The beam-to-column connection type and stiffness come last in each beam's group
				' of 18 lines.
				Lines.Add("BEAM " & CStr(iii + 1) & " CONNEXION TYPE        = " & CStr(AssPoutrePoteau(iii).Type))
				Lines.Add("BEAM " & CStr(iii + 1) & " CONNEXION STIFFNESS   = " & CStr(AssPoutrePoteau(iii).Rigidite))
			Next
			' Span elements are written only for numbered portals, so the general block never
			' contains ELEMENT, APEXCOL or FLOORBEAM keys.
			If iPortique <> -1 Then
				'Elements => 10.02.2004
				For iv = 0 To Poteaux.Count - 2
					' One ELEMENT line is written per span between neighbouring columns, holding
					' the enum value. CStr on an enum gives its underlying number.
					Lines.Add("ELEMENT " & CStr(iv + 1) & "                    = " & CStr(ElementEnTravee(iv)))
					' Only spans marked as apex columns read PoteauxFaitage and
					' zPiedsPoteauxFaitage at that index. Entries for other spans are never
					' touched here.
					If ElementEnTravee(iv) = enu_ElementEnTravee.PoteauFaitage Then
						Lines.Add("APEXCOL " & CStr(iv + 1) & " TYPE               = " & CStr(PoteauxFaitage(iv).Section.TypeOfProfile))
						Lines.Add("APEXCOL " & CStr(iv + 1) & " SECTION            = " & PoteauxFaitage(iv).Section.Etiquette)
						Lines.Add("APEXCOL " & CStr(iv + 1) & " HT                 = " & CStr(PoteauxFaitage(iv).Section.H))
						Lines.Add("APEXCOL " & CStr(iv + 1) & " BF                 = " & CStr(PoteauxFaitage(iv).Section.Bf))
						Lines.Add("APEXCOL " & CStr(iv + 1) & " TF                 = " & CStr(PoteauxFaitage(iv).Section.Tf))
						Lines.Add("APEXCOL " & CStr(iv + 1) & " TW                 = " & CStr(PoteauxFaitage(iv).Section.Tw))
						Lines.Add("APEXCOL " & CStr(iv + 1) & " RC                 = " & CStr(PoteauxFaitage(iv).Section.Rc))
						Lines.Add("APEXCOL " & CStr(iv + 1) & " USER               = " & CStr(-CInt(PoteauxFaitage(iv).Section.AcierNew.lUser)))
						Lines.Add("APEXCOL " & CStr(iv + 1) & " FY                 = " & CStr(PoteauxFaitage(iv).Section.AcierNew.FyImpose))
						Lines.Add("APEXCOL " & CStr(iv + 1) & " GRADE              = " & PoteauxFaitage(iv).Section.AcierNew.Nuance)
						Lines.Add("APEXCOL " & CStr(iv + 1) & " QUALITY            = " & PoteauxFaitage(iv).Section.AcierNew.Qualite)
						Lines.Add("APEXCOL " & CStr(iv + 1) & " CURVE              = " & PoteauxFaitage(iv).Section.AcierNew.Reduction)
                        ' An apex column records its own support level instead of a position,
                        ' unlike a floor beam.
                        Lines.Add("APEXCOL " & CStr(iv + 1) & " SUPPORT LEVEL      = " & CStr(zPiedsPoteauxFaitage(iv)))
					End If

					' This is a separate If rather than ElseIf, but a span holds a single enum
					' value, so at most one of the two blocks is written for it.
					If ElementEnTravee(iv) = enu_ElementEnTravee.PoutrePlancher Then
						' A floor beam starts with its POSITION, then has the same section and
						' steel keys as the other members. It has no support or connection lines.
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " POSITION         = " & CStr(PoutresPlancher(iv).Position))
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " TYPE             = " & CStr(PoutresPlancher(iv).Section.TypeOfProfile))
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " SECTION          = " & PoutresPlancher(iv).Section.Etiquette)
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " HT               = " & CStr(PoutresPlancher(iv).Section.H))
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " BF               = " & CStr(PoutresPlancher(iv).Section.Bf))
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " TF               = " & CStr(PoutresPlancher(iv).Section.Tf))
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " TW               = " & CStr(PoutresPlancher(iv).Section.Tw))
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " RC               = " & CStr(PoutresPlancher(iv).Section.Rc))
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " USER             = " & CStr(-CInt(PoutresPlancher(iv).Section.AcierNew.lUser)))
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " FY               = " & CStr(PoutresPlancher(iv).Section.AcierNew.FyImpose))
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " GRADE            = " & PoutresPlancher(iv).Section.AcierNew.Nuance)
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " QUALITY          = " & PoutresPlancher(iv).Section.AcierNew.Qualite)
						Lines.Add("FLOORBEAM " & CStr(iv + 1) & " CURVE            = " & PoutresPlancher(iv).Section.AcierNew.Reduction)
					End If
				Next
			End If
			'=> 10.02.2004
			'Parapets
			Lines.Add("PARAPET LEFT TYPE            = " & CStr(AcrotereGauche.Section.TypeOfProfile))
			' Both parapets are written whenever the geometry is saved, with no index and no
			' dependence on the column count. Each side writes 12 lines with the same key pattern
			' as a member section.
			Lines.Add("PARAPET LEFT SECTION         = " & AcrotereGauche.Section.Etiquette)
			Lines.Add("PARAPET LEFT HT              = " & CStr(AcrotereGauche.Section.H))
			Lines.Add("PARAPET LEFT BF              = " & CStr(AcrotereGauche.Section.Bf))
			Lines.Add("PARAPET LEFT TF              = " & CStr(AcrotereGauche.Section.Tf))
			Lines.Add("PARAPET LEFT TW              = " & CStr(AcrotereGauche.Section.Tw))
			Lines.Add("PARAPET LEFT RC              = " & CStr(AcrotereGauche.Section.Rc))
			Lines.Add("PARAPET LEFT USER            = " & CStr(-CInt(AcrotereGauche.Section.AcierNew.lUser)))
			Lines.Add("PARAPET LEFT FY              = " & CStr(AcrotereGauche.Section.AcierNew.FyImpose))
			Lines.Add("PARAPET LEFT GRADE           = " & AcrotereGauche.Section.AcierNew.Nuance)
            Lines.Add("PARAPET LEFT QUALITY         = " & AcrotereGauche.Section.AcierNew.Qualite)
			Lines.Add("PARAPET LEFT CURVE           = " & AcrotereGauche.Section.AcierNew.Reduction)
			' The right parapet repeats the left parapet's key order exactly, with RIGHT in place
			' of LEFT.
			Lines.Add("PARAPET RIGHT TYPE           = " & CStr(AcrotereDroite.Section.TypeOfProfile))
			Lines.Add("PARAPET RIGHT SECTION        = " & AcrotereDroite.Section.Etiquette)
			Lines.Add("PARAPET RIGHT HT             = " & CStr(AcrotereDroite.Section.H))
			Lines.Add("PARAPET RIGHT BF             = " & CStr(AcrotereDroite.Section.Bf))
			Lines.Add("PARAPET RIGHT TF             = " & CStr(AcrotereDroite.Section.Tf))
			Lines.Add("PARAPET RIGHT TW             = " & CStr(AcrotereDroite.Section.Tw))
			Lines.Add("PARAPET RIGHT RC             = " & CStr(AcrotereDroite.Section.Rc))
			Lines.Add("PARAPET RIGHT USER           = " & CStr(-CInt(AcrotereDroite.Section.AcierNew.lUser)))
			Lines.Add("PARAPET RIGHT FY             = " & CStr(AcrotereDroite.Section.AcierNew.FyImpose))
			Lines.Add("PARAPET RIGHT GRADE          = " & AcrotereDroite.Section.AcierNew.Nuance)
			Lines.Add("PARAPET RIGHT QUALITY        = " & AcrotereDroite.Section.AcierNew.Qualite)
			Lines.Add("PARAPET RIGHT CURVE          = " & AcrotereDroite.Section.AcierNew.Reduction)
		End If
        ' The closing blank line is added in every case, including a header-only block, so
        ' consecutive blocks stay separated.
        Lines.Add(String.Empty)
    End Sub

End Class
