' Turns the load data of one portal frame into "KEY = value" text lines and appends them to a list
' the caller supplies. The single routine writes the frame's load cases first. It then writes each
' column, each beam, the apex column or floor beam of each bay, and finally the left and right
' parapets, giving point loads and distributed loads for each. Load cases and elements are
' numbered from 1 in the output. Distributed loads are renumbered without gaps because only those
' whose load case is User type are written. All data comes from the class's own collections, which
' must be filled before the call.
Imports System.Math

Partial Public Class Cls_Portique

#Region "Section Sauvegarde du portique"

    ''' <summary>
    ''' Lines is only appended to and never cleared, so this block follows whatever the caller
    ''' already put there. iPortique is used only for the header number.
    ''' </summary>
    Sub SavePortique_Charges(ByVal iPortique As Integer, ByRef Lines As List(Of String))

        ' Ecriture des données relative aux charges
        ''''''''''''''''''''''''''''''''''''''''''''

        'Déclaration des variables
        Dim i As Integer
        Dim x As Integer
        ' Start index into an element's ChargesReparties list: entries before this index are never
        ' written. It governs only distributed loads; point loads are always written from index 0.
        Dim Premiere_Charge_Concentree_Calculee As Integer
        ' Running number of the distributed loads actually written for the current element. It is
        ' reset before each element, so numbering restarts at 1 every time.
        Dim Nombre_Charges_Reparties As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer
        Dim p As Integer
        Dim q As Integer
        Dim r As Integer
        Dim s As Integer
        Dim t As Integer

        ' iPortique is 0-based and the header is 1-based, so iPortique 0 gives "#PORTALFRAME 1
        ' LOADS".
        Lines.Add("#PORTALFRAME " & iPortique + 1 & " LOADS")
        ' CInt of a Boolean gives -1 for True and 0 for False, so negating it writes 1 or 0. Every
        ' ACTIVE flag below uses the same idiom.
        Lines.Add("DEADWEIGHT               = " & -CInt(lDeadWeight))
        ' No load case is filtered out below, so this count equals the number of LOADCASE blocks
        ' that follow.
        Lines.Add("NBLOADCASES              = " & CasCharges.Count)
        'Déclaration des variables
        Dim Casdecharge As Cls_CasDeCharges
        Dim List_CompatibleCases As String

        ' Load cases are written in stored order, and the output number is the position plus one.
        For i = 0 To CasCharges.Count - 1

            Casdecharge = CasCharges.Item(i)

            ' Ecriture des données du cas de charges
            '''''''''''''''''''''''''''''''''''''''''

            Lines.Add("LOADCASE " & i + 1 & " TYPE          = " & Casdecharge.Type)
            Lines.Add("LOADCASE " & i + 1 & " ACTIVE        = " & -CInt(Casdecharge.lActive))
            Lines.Add("LOADCASE " & i + 1 & " NOTATION      = " & Casdecharge.Notation)
            Lines.Add("LOADCASE " & i + 1 & " DESCRIPTION   = " & Casdecharge.Description)

            ' PSI0 to PSI2 are written only for User-type cases, and never for the first case (i =
            ' 0) even if it is User type, so the set of keys varies from case to case. PHI is
            ' written for every case.
            If Casdecharge.Type = Enu_TypeCasCharges.User Then
                If i > 0 Then
                    Lines.Add("LOADCASE " & i + 1 & " PSI0          = " & Casdecharge.Psi0)
                    Lines.Add("LOADCASE " & i + 1 & " PSI1          = " & Casdecharge.Psi1)
                    Lines.Add("LOADCASE " & i + 1 & " PSI2          = " & Casdecharge.Psi2)
                End If
            End If
            Lines.Add("LOADCASE " & i + 1 & " PHI           = " & Casdecharge.phi)

            ' Reset for each case; without it, the compatible numbers of the previous case would
            ' carry over into this one.
            List_CompatibleCases = String.Empty

            ' Ecriture de la liste des cas compatibles
            ''''''''''''''''''''''''''''''''''''''''''

            For j = 0 To CasCharges.Item(i).CompatibleCases.Count - 1
                ' CompatibleCases is read as a list of flags indexed by load case position, and
                ' each True flag adds its 1-based case number. Example: flags True, False, True
                ' give " 1 3".
                If CasCharges.Item(i).CompatibleCases.Item(j) = True Then
                    List_CompatibleCases = List_CompatibleCases & " " & j + 1
                End If
            Next j

            ' The key ends in "=" with no trailing space because each collected number brings its
            ' own leading space. A case with no compatible case produces a line that ends in "=".
            Lines.Add("LOADCASE " & i + 1 & " COMPATIBLE    =" & List_CompatibleCases)

            ' Destruction de l'instance d'un cas de charges
            ''''''''''''''''''''''''''''''''''''''''''''''''

            Casdecharge = Nothing

        Next i

        ' One block per column in Poteaux order, numbered from 1. Point loads are all written
        ' whatever their load case type, so NBCONLOADS is simply the list count.
        For j = 0 To Poteaux.Count - 1

            Lines.Add("COLUMN " & j + 1 & " NBCONLOADS          = " & Poteaux.Item(j).ChargesConcentrees.Count)
            Dim ChargeConcentree As Cls_ChargesConcentrees
            For k = 0 To Poteaux.Item(j).ChargesConcentrees.Count - 1
                ChargeConcentree = Poteaux.Item(j).ChargesConcentrees.Item(k)
                ' iCasDeCharges is written as stored, with no +1, while the load case headers
                ' above are numbered from 1. The filters below use this same value directly as an
                ' index into CasCharges.
                Lines.Add("COLUMN " & j + 1 & " CONLOAD " & k + 1 & " LOADCASE  = " & ChargeConcentree.iCasDeCharges)
                ' Numbers are joined with &, which converts them using the current culture, so the
                ' decimal separator in the output follows the machine's regional settings.
                Lines.Add("COLUMN " & j + 1 & " CONLOAD " & k + 1 & " X         = " & ChargeConcentree.x)
                Lines.Add("COLUMN " & j + 1 & " CONLOAD " & k + 1 & " POSITION  = " & ChargeConcentree.PositionVerticale)
                Lines.Add("COLUMN " & j + 1 & " CONLOAD " & k + 1 & " SYSTEM    = " & ChargeConcentree.Repere)
                Lines.Add("COLUMN " & j + 1 & " CONLOAD " & k + 1 & " FH        = " & ChargeConcentree.Fh)
                Lines.Add("COLUMN " & j + 1 & " CONLOAD " & k + 1 & " FV        = " & ChargeConcentree.Fv)
                Lines.Add("COLUMN " & j + 1 & " CONLOAD " & k + 1 & " M         = " & ChargeConcentree.M)
                Lines.Add("COLUMN " & j + 1 & " CONLOAD " & k + 1 & " ACTIVE    = " & -CInt(ChargeConcentree.lActive))
                ChargeConcentree = Nothing
            Next k

            ' The first and last columns skip two leading distributed loads (indices 0 and 1), and
            ' inner columns skip only index 0. With a single column, j = 0 is also the last index,
            ' so 2 is used.
            If j = 0 OrElse j = Poteaux.Count - 1 Then
                Premiere_Charge_Concentree_Calculee = 2
            Else
                Premiere_Charge_Concentree_Calculee = 1
            End If

            ' The written count is the nbChargesReparties result minus the skipped leading
            ' entries. Example: a result of 5 gives 5 - 2 + 1 = 4 for an end column and 5 - 1 + 1
            ' = 5 for an inner one. This figure is computed apart from the type filter below, so
            ' changing that filter does not change it.
            Lines.Add("COLUMN " & j + 1 & " NBDISLOADS          = " & nbChargesReparties(Poteaux.Item(j)) - Premiere_Charge_Concentree_Calculee + 1)

            Nombre_Charges_Reparties = 0

            ' If ChargesReparties has no more entries than the start index, the body never runs
            ' and no DISLOAD line is written for this column.
            For k = Premiere_Charge_Concentree_Calculee To Poteaux.Item(j).ChargesReparties.Count - 1
                Dim ChargeRepartie As Cls_ChargesReparties

                ChargeRepartie = Poteaux.Item(j).ChargesReparties.Item(k)

                ' Only loads whose load case is User type are written. iCasDeCharges must be a
                ' valid index into CasCharges for this lookup to succeed.
                If CasCharges.Item(Poteaux.Item(j).ChargesReparties.Item(k).iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                    ' Numbering uses this counter rather than k, so written loads come out as 1,
                    ' 2, 3 without gaps. Example: start 1, entries 1 and 3 User, entry 2 not: they
                    ' are written as DISLOAD 1 and DISLOAD 2.
                    Nombre_Charges_Reparties = Nombre_Charges_Reparties + 1

                    ' Each written load gives ten keys. The DISLOAD number comes from the counter
                    ' and the LOADCASE value comes from the load itself.
                    Lines.Add("COLUMN " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " LOADCASE  = " & ChargeRepartie.iCasDeCharges)
                    Lines.Add("COLUMN " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " X1        = " & ChargeRepartie.x1)
                    Lines.Add("COLUMN " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " X2        = " & ChargeRepartie.x2)
                    Lines.Add("COLUMN " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " POSITION  = " & ChargeRepartie.PositionVerticale)
                    Lines.Add("COLUMN " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " SYSTEM    = " & ChargeRepartie.Repere)
                    Lines.Add("COLUMN " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QH1       = " & ChargeRepartie.qh1)
                    Lines.Add("COLUMN " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QV1       = " & ChargeRepartie.qv1)
                    Lines.Add("COLUMN " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QH2       = " & ChargeRepartie.qh2)
                    Lines.Add("COLUMN " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QV2       = " & ChargeRepartie.qv2)
                    Lines.Add("COLUMN " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " ACTIVE    = " & -CInt(ChargeRepartie.lActive))
                End If

                ChargeRepartie = Nothing

            Next k

        Next j

        ' Beams follow the column pattern, except that every beam skips two leading distributed
        ' loads whatever its position.
        For j = 0 To Poutres.Count - 1

            Lines.Add("BEAM " & j + 1 & " NBCONLOADS            = " & Poutres.Item(j).ChargesConcentrees.Count)
            Dim ChargeConcentree As Cls_ChargesConcentrees
            For k = 0 To Poutres.Item(j).ChargesConcentrees.Count - 1
                ChargeConcentree = Poutres.Item(j).ChargesConcentrees.Item(k)
                Lines.Add("BEAM " & j + 1 & " CONLOAD " & k + 1 & " LOADCASE    = " & ChargeConcentree.iCasDeCharges)
                Lines.Add("BEAM " & j + 1 & " CONLOAD " & k + 1 & " X           = " & ChargeConcentree.x)
                Lines.Add("BEAM " & j + 1 & " CONLOAD " & k + 1 & " POSITION    = " & ChargeConcentree.PositionVerticale)
                Lines.Add("BEAM " & j + 1 & " CONLOAD " & k + 1 & " SYSTEM      = " & ChargeConcentree.Repere)
                Lines.Add("BEAM " & j + 1 & " CONLOAD " & k + 1 & " FH          = " & ChargeConcentree.Fh)
                Lines.Add("BEAM " & j + 1 & " CONLOAD " & k + 1 & " FV          = " & ChargeConcentree.Fv)
                Lines.Add("BEAM " & j + 1 & " CONLOAD " & k + 1 & " M           = " & ChargeConcentree.M)
                Lines.Add("BEAM " & j + 1 & " CONLOAD " & k + 1 & " ACTIVE      = " & -CInt(ChargeConcentree.lActive))
                ChargeConcentree = Nothing
            Next k
            ' Fixed start index of 2 for every beam, so entries 0 and 1 are never written.
            Premiere_Charge_Concentree_Calculee = 2
            ' Example: if nbChargesReparties returns 3, NBDISLOADS is 3 - 2 + 1 = 2.
            Lines.Add("BEAM " & j + 1 & " NBDISLOADS            = " & nbChargesReparties(Poutres.Item(j)) - Premiere_Charge_Concentree_Calculee + 1)

            Nombre_Charges_Reparties = 0

            For k = Premiere_Charge_Concentree_Calculee To Poutres.Item(j).ChargesReparties.Count - 1
                Dim ChargeRepartie As Cls_ChargesReparties

                ChargeRepartie = Poutres.Item(j).ChargesReparties.Item(k)

                ' Same User-type filter and gap-free numbering as for columns, with the counter
                ' reset just above for each beam.
                If CasCharges.Item(Poutres.Item(j).ChargesReparties.Item(k).iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                    Nombre_Charges_Reparties = Nombre_Charges_Reparties + 1

                    Lines.Add("BEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " LOADCASE    = " & ChargeRepartie.iCasDeCharges)
                    Lines.Add("BEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " X1          = " & ChargeRepartie.x1)
                    Lines.Add("BEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " X2          = " & ChargeRepartie.x2)
                    Lines.Add("BEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " POSITION    = " & ChargeRepartie.PositionVerticale)
                    Lines.Add("BEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " SYSTEM      = " & ChargeRepartie.Repere)
                    Lines.Add("BEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QH1         = " & ChargeRepartie.qh1)
                    Lines.Add("BEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QV1         = " & ChargeRepartie.qv1)
                    Lines.Add("BEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QH2         = " & ChargeRepartie.qh2)
                    Lines.Add("BEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QV2         = " & ChargeRepartie.qv2)
                    Lines.Add("BEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " ACTIVE      = " & -CInt(ChargeRepartie.lActive))
                End If

                ChargeRepartie = Nothing
            Next k

        Next j

        ' One pass per bay between adjacent columns, which gives Poteaux.Count - 1 bays.
        ' ElementEnTravee, PoteauxFaitage and PoutresPlancher are indexed by bay and need an entry
        ' for each index used here. Keys use the bay number j + 1.
        For j = 0 To Poteaux.Count - 2

            ' The two If blocks are separate tests. A bay whose ElementEnTravee is neither value
            ' writes nothing, so APEXCOL and FLOORBEAM numbers can skip values.
            If ElementEnTravee(j) = enu_ElementEnTravee.PoteauFaitage Then

                Lines.Add("APEXCOL " & j + 1 & " NBCONLOADS         = " & PoteauxFaitage(j).ChargesConcentrees.Count)
                Dim ChargeConcentree As Cls_ChargesConcentrees
                For k = 0 To PoteauxFaitage(j).ChargesConcentrees.Count - 1
                    ChargeConcentree = PoteauxFaitage(j).ChargesConcentrees.Item(k)
                    Lines.Add("APEXCOL " & j + 1 & " CONLOAD " & k + 1 & " LOADCASE  = " & ChargeConcentree.iCasDeCharges)
                    Lines.Add("APEXCOL " & j + 1 & " CONLOAD " & k + 1 & " X         = " & ChargeConcentree.x)
                    Lines.Add("APEXCOL " & j + 1 & " CONLOAD " & k + 1 & " POSITION  = " & ChargeConcentree.PositionVerticale)
                    Lines.Add("APEXCOL " & j + 1 & " CONLOAD " & k + 1 & " SYSTEM    = " & ChargeConcentree.Repere)
                    Lines.Add("APEXCOL " & j + 1 & " CONLOAD " & k + 1 & " FH        = " & ChargeConcentree.Fh)
                    Lines.Add("APEXCOL " & j + 1 & " CONLOAD " & k + 1 & " FV        = " & ChargeConcentree.Fv)
                    Lines.Add("APEXCOL " & j + 1 & " CONLOAD " & k + 1 & " M         = " & ChargeConcentree.M)
                    Lines.Add("APEXCOL " & j + 1 & " CONLOAD " & k + 1 & " ACTIVE    = " & -CInt(ChargeConcentree.lActive))
                    ChargeConcentree = Nothing
                Next k
                ' Unlike columns, beams and parapets, the nbChargesReparties result is written
                ' unchanged here, while the loop below still starts at index 1.
                Lines.Add("APEXCOL " & j + 1 & " NBDISLOADS         = " & nbChargesReparties(PoteauxFaitage(j)))

                Nombre_Charges_Reparties = 0

                ' Starting at 1 skips only the entry at index 0, so an apex column with zero or
                ' one distributed load writes no DISLOAD lines.
                For k = 1 To PoteauxFaitage(j).ChargesReparties.Count - 1
                    Dim ChargeRepartie As Cls_ChargesReparties

                    ChargeRepartie = PoteauxFaitage(j).ChargesReparties.Item(k)

                    If CasCharges.Item(PoteauxFaitage(j).ChargesReparties.Item(k).iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                        Nombre_Charges_Reparties = Nombre_Charges_Reparties + 1

                        Lines.Add("APEXCOL " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " LOADCASE  = " & ChargeRepartie.iCasDeCharges)
                        Lines.Add("APEXCOL " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " X1        = " & ChargeRepartie.x1)
                        Lines.Add("APEXCOL " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " X2        = " & ChargeRepartie.x2)
                        Lines.Add("APEXCOL " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " POSITION  = " & ChargeRepartie.PositionVerticale)
                        Lines.Add("APEXCOL " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " SYSTEM    = " & ChargeRepartie.Repere)
                        Lines.Add("APEXCOL " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QH1       = " & ChargeRepartie.qh1)
                        Lines.Add("APEXCOL " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QV1       = " & ChargeRepartie.qv1)
                        Lines.Add("APEXCOL " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QH2       = " & ChargeRepartie.qh2)
                        Lines.Add("APEXCOL " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QV2       = " & ChargeRepartie.qv2)
                        Lines.Add("APEXCOL " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " ACTIVE    = " & -CInt(ChargeRepartie.lActive))
                    End If

                    ChargeRepartie = Nothing
                Next k
            End If

            ' Floor beams mirror apex columns: an unadjusted count, a loop from index 1, the
            ' User-type filter and gap-free numbering.
            If ElementEnTravee(j) = enu_ElementEnTravee.PoutrePlancher Then

                Lines.Add("FLOORBEAM " & j + 1 & " NBCONLOADS       = " & PoutresPlancher(j).ChargesConcentrees.Count)
                Dim ChargeConcentree As Cls_ChargesConcentrees
                For k = 0 To PoutresPlancher(j).ChargesConcentrees.Count - 1
                    ChargeConcentree = PoutresPlancher(j).ChargesConcentrees.Item(k)
                    Lines.Add("FLOORBEAM " & j + 1 & " CONLOAD " & k + 1 & " LOADCASE   = " & ChargeConcentree.iCasDeCharges)
                    Lines.Add("FLOORBEAM " & j + 1 & " CONLOAD " & k + 1 & " X          = " & ChargeConcentree.x)
                    Lines.Add("FLOORBEAM " & j + 1 & " CONLOAD " & k + 1 & " POSITION   = " & ChargeConcentree.PositionVerticale)
                    Lines.Add("FLOORBEAM " & j + 1 & " CONLOAD " & k + 1 & " SYSTEM     = " & ChargeConcentree.Repere)
                    Lines.Add("FLOORBEAM " & j + 1 & " CONLOAD " & k + 1 & " FH         = " & ChargeConcentree.Fh)
                    Lines.Add("FLOORBEAM " & j + 1 & " CONLOAD " & k + 1 & " FV         = " & ChargeConcentree.Fv)
                    Lines.Add("FLOORBEAM " & j + 1 & " CONLOAD " & k + 1 & " M          = " & ChargeConcentree.M)
                    Lines.Add("FLOORBEAM " & j + 1 & " CONLOAD " & k + 1 & " ACTIVE     = " & -CInt(ChargeConcentree.lActive))
                    ChargeConcentree = Nothing
                Next k
                ' As for apex columns, this count is taken straight from nbChargesReparties with
                ' no subtraction.
                Lines.Add("FLOORBEAM " & j + 1 & " NBDISLOADS        = " & nbChargesReparties(PoutresPlancher(j)))
                Nombre_Charges_Reparties = 0

                For k = 1 To PoutresPlancher(j).ChargesReparties.Count - 1
                    Dim ChargeRepartie As Cls_ChargesReparties

                    ChargeRepartie = PoutresPlancher(j).ChargesReparties.Item(k)

                    ' Filter on the load case type, looked up by the load's stored iCasDeCharges
                    ' index.
                    If CasCharges.Item(PoutresPlancher(j).ChargesReparties.Item(k).iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                        Nombre_Charges_Reparties = Nombre_Charges_Reparties + 1

                        Lines.Add("FLOORBEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " LOADCASE   = " & ChargeRepartie.iCasDeCharges)
                        Lines.Add("FLOORBEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " X1         = " & ChargeRepartie.x1)
                        Lines.Add("FLOORBEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " X2         = " & ChargeRepartie.x2)
                        Lines.Add("FLOORBEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " POSITION   = " & ChargeRepartie.PositionVerticale)
                        Lines.Add("FLOORBEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " SYSTEM     = " & ChargeRepartie.Repere)
                        Lines.Add("FLOORBEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QH1        = " & ChargeRepartie.qh1)
                        Lines.Add("FLOORBEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QV1        = " & ChargeRepartie.qv1)
                        Lines.Add("FLOORBEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QH2        = " & ChargeRepartie.qh2)
                        Lines.Add("FLOORBEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " QV2        = " & ChargeRepartie.qv2)
                        Lines.Add("FLOORBEAM " & j + 1 & " DISLOAD " & Nombre_Charges_Reparties & " ACTIVE     = " & -CInt(ChargeRepartie.lActive))

                    End If

                    ChargeRepartie = Nothing
                Next k
            End If

        Next j

        ' Ecriture des variables relatives à l'acrotères gauche
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Lines.Add("PARAPET LEFT NBCONLOADS      = " & AcrotereGauche.ChargesConcentrees.Count)
        ' Each parapet is a single object rather than a list, so its keys carry LEFT or RIGHT
        ' instead of an element number.
        Dim ChargeConcentree1 As Cls_ChargesConcentrees
        For l = 0 To AcrotereGauche.ChargesConcentrees.Count - 1

            ChargeConcentree1 = AcrotereGauche.ChargesConcentrees.Item(l)
            Lines.Add("PARAPET LEFT CONLOAD " & l + 1 & " LOADCASE  = " & ChargeConcentree1.iCasDeCharges)
            Lines.Add("PARAPET LEFT CONLOAD " & l + 1 & " X         = " & ChargeConcentree1.x)
            Lines.Add("PARAPET LEFT CONLOAD " & l + 1 & " POSITION  = " & ChargeConcentree1.PositionVerticale)
            Lines.Add("PARAPET LEFT CONLOAD " & l + 1 & " SYSTEM    = " & ChargeConcentree1.Repere)
            Lines.Add("PARAPET LEFT CONLOAD " & l + 1 & " FH        = " & ChargeConcentree1.Fh)
            Lines.Add("PARAPET LEFT CONLOAD " & l + 1 & " FV        = " & ChargeConcentree1.Fv)
            Lines.Add("PARAPET LEFT CONLOAD " & l + 1 & " M         = " & ChargeConcentree1.M)
            Lines.Add("PARAPET LEFT CONLOAD " & l + 1 & " ACTIVE    = " & -CInt(ChargeConcentree1.lActive))
            ChargeConcentree1 = Nothing
        Next l
        ' Parapets skip two leading distributed loads, like beams.
        Premiere_Charge_Concentree_Calculee = 2
        ' Example: a nbChargesReparties result of 4 gives 4 - 2 + 1 = 3.
        Lines.Add("PARAPET LEFT NBDISLOADS      = " & nbChargesReparties(AcrotereGauche) - Premiere_Charge_Concentree_Calculee + 1)

        Nombre_Charges_Reparties = 0

        ' The counter was reset just above, so left parapet loads are numbered from 1.
        For l = Premiere_Charge_Concentree_Calculee To AcrotereGauche.ChargesReparties.Count - 1
            Dim ChargeRepartie As Cls_ChargesReparties

            ChargeRepartie = AcrotereGauche.ChargesReparties.Item(l)

            ' Only User-type loads are written; the others are passed over without using up a
            ' number.
            If CasCharges.Item(AcrotereGauche.ChargesReparties.Item(l).iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                Nombre_Charges_Reparties = Nombre_Charges_Reparties + 1

                Lines.Add("PARAPET LEFT DISLOAD " & Nombre_Charges_Reparties & " LOADCASE  = " & ChargeRepartie.iCasDeCharges)
                Lines.Add("PARAPET LEFT DISLOAD " & Nombre_Charges_Reparties & " X1        = " & ChargeRepartie.x1)
                Lines.Add("PARAPET LEFT DISLOAD " & Nombre_Charges_Reparties & " X2        = " & ChargeRepartie.x2)
                Lines.Add("PARAPET LEFT DISLOAD " & Nombre_Charges_Reparties & " POSITION  = " & ChargeRepartie.PositionVerticale)
                Lines.Add("PARAPET LEFT DISLOAD " & Nombre_Charges_Reparties & " SYSTEM    = " & ChargeRepartie.Repere)
                Lines.Add("PARAPET LEFT DISLOAD " & Nombre_Charges_Reparties & " QH1       = " & ChargeRepartie.qh1)
                Lines.Add("PARAPET LEFT DISLOAD " & Nombre_Charges_Reparties & " QV1       = " & ChargeRepartie.qv1)
                Lines.Add("PARAPET LEFT DISLOAD " & Nombre_Charges_Reparties & " QH2       = " & ChargeRepartie.qh2)
                Lines.Add("PARAPET LEFT DISLOAD " & Nombre_Charges_Reparties & " QV2       = " & ChargeRepartie.qv2)
                Lines.Add("PARAPET LEFT DISLOAD " & Nombre_Charges_Reparties & " ACTIVE    = " & -CInt(ChargeRepartie.lActive))
            End If

            ChargeRepartie = Nothing

        Next l
        ' Ecriture des variables relatives à l'acrotères droit
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Lines.Add("PARAPET RIGHT NBCONLOADS     = " & AcrotereDroite.ChargesConcentrees.Count)
        ' Repeats the left parapet block. Its key labels carry one space less padding, so the "="
        ' signs still line up even though RIGHT is longer than LEFT.
        Dim ChargeConcentree2 As Cls_ChargesConcentrees
        For m = 0 To AcrotereDroite.ChargesConcentrees.Count - 1

            ChargeConcentree2 = AcrotereDroite.ChargesConcentrees.Item(m)
            Lines.Add("PARAPET RIGHT CONLOAD " & m + 1 & " LOADCASE = " & ChargeConcentree2.iCasDeCharges)
            Lines.Add("PARAPET RIGHT CONLOAD " & m + 1 & " X        = " & ChargeConcentree2.x)
            Lines.Add("PARAPET RIGHT CONLOAD " & m + 1 & " POSITION = " & ChargeConcentree2.PositionVerticale)
            Lines.Add("PARAPET RIGHT CONLOAD " & m + 1 & " SYSTEM   = " & ChargeConcentree2.Repere)
            Lines.Add("PARAPET RIGHT CONLOAD " & m + 1 & " FH       = " & ChargeConcentree2.Fh)
            Lines.Add("PARAPET RIGHT CONLOAD " & m + 1 & " FV       = " & ChargeConcentree2.Fv)
            Lines.Add("PARAPET RIGHT CONLOAD " & m + 1 & " M        = " & ChargeConcentree2.M)
            Lines.Add("PARAPET RIGHT CONLOAD " & m + 1 & " ACTIVE   = " & -CInt(ChargeConcentree2.lActive))
            ChargeConcentree2 = Nothing
        Next m
        Premiere_Charge_Concentree_Calculee = 2
        ' Same two-entry skip as the left parapet.
        Lines.Add("PARAPET RIGHT NBDISLOADS     = " & nbChargesReparties(AcrotereDroite) - Premiere_Charge_Concentree_Calculee + 1)

        Nombre_Charges_Reparties = 0

        ' Loop from index 2 with a fresh counter, so right parapet loads are also numbered from 1.
        For m = Premiere_Charge_Concentree_Calculee To AcrotereDroite.ChargesReparties.Count - 1
            Dim ChargeRepartie As Cls_ChargesReparties

            ChargeRepartie = AcrotereDroite.ChargesReparties.Item(m)

            ' Same User-type filter by stored load case index as for every other element.
            If CasCharges.Item(AcrotereDroite.ChargesReparties.Item(m).iCasDeCharges).Type = Enu_TypeCasCharges.User Then
                Nombre_Charges_Reparties = Nombre_Charges_Reparties + 1

                Lines.Add("PARAPET RIGHT DISLOAD " & Nombre_Charges_Reparties & " LOADCASE = " & ChargeRepartie.iCasDeCharges)
                Lines.Add("PARAPET RIGHT DISLOAD " & Nombre_Charges_Reparties & " X1       = " & ChargeRepartie.x1)
                Lines.Add("PARAPET RIGHT DISLOAD " & Nombre_Charges_Reparties & " X2       = " & ChargeRepartie.x2)
                Lines.Add("PARAPET RIGHT DISLOAD " & Nombre_Charges_Reparties & " POSITION = " & ChargeRepartie.PositionVerticale)
                Lines.Add("PARAPET RIGHT DISLOAD " & Nombre_Charges_Reparties & " SYSTEM   = " & ChargeRepartie.Repere)
                Lines.Add("PARAPET RIGHT DISLOAD " & Nombre_Charges_Reparties & " QH1      = " & ChargeRepartie.qh1)
                Lines.Add("PARAPET RIGHT DISLOAD " & Nombre_Charges_Reparties & " QV1      = " & ChargeRepartie.qv1)
                Lines.Add("PARAPET RIGHT DISLOAD " & Nombre_Charges_Reparties & " QH2      = " & ChargeRepartie.qh2)
                Lines.Add("PARAPET RIGHT DISLOAD " & Nombre_Charges_Reparties & " QV2      = " & ChargeRepartie.qv2)
                Lines.Add("PARAPET RIGHT DISLOAD " & Nombre_Charges_Reparties & " ACTIVE   = " & -CInt(ChargeRepartie.lActive))
            End If

            ChargeRepartie = Nothing

        Next m

        ' A blank line closes this frame's load block, separating it from anything appended to
        ' Lines afterwards.
        Lines.Add(String.Empty)

    End Sub

#End Region

End Class
