''' <summary>
''' Stores the section and force results for one bar (iBarre) under one combination (iComb) and
''' imperfection type, plus the nested FlambementHorsPlan, Deversement and InteractionMN result
''' objects. The copy constructor gives an independent duplicate by building new nested objects from
''' the source ones. SaveResults and OpenResults write and read one fixed binary sequence: indices,
''' then scalars, then the three nested blocks in a set order, then maxAbsMEdEff. A field added to
''' one method must be added at the same position in the other. Both methods report failure through
''' the shared ByRef lOK flag instead of throwing.
''' </summary>
Public Class Cls_ResistanceBarre

    Public Aeff As Double

    Public WeffySup As Double

    Public WeffyInf As Double

    Public Weffy As Double

    Public eN As Double

    Public ClassSection As Short

    Public maxNEd As Double

    Public qeq As Double

    Public maxMex As Double

    Public psi As Double

    Public maxWlocal As Double

    Public maxMEd As Double

    Public Ms As Double

    Public FlambementHorsPlan As New Cls_FlambementHorsPlan

    Public Deversement As New Cls_Deversement

    Public InteractionMN As New Cls_InteractionMN

    Public maxAbsMEdEff As Double

    ''' <summary>
    ''' A value of -1 marks an instance not yet tied to a combination or a bar. iComb and iBarre are
    ''' saved and restored as they are.
    ''' </summary>
    Public iComb As Integer = -1

    Public TypeImperfection As Enu_TypeImperfections

    Public iBarre As Integer = -1

    Public Sub New()

    End Sub

    Public Sub New(ByVal MyResistanceBarre As Cls_ResistanceBarre)

        With MyResistanceBarre
            Me.Aeff = .Aeff
            Me.WeffySup = .WeffySup
            Me.WeffyInf = .WeffyInf
            Me.Weffy = .Weffy
            Me.eN = .eN
            Me.ClassSection = .ClassSection
            Me.maxNEd = .maxNEd
            Me.psi = .psi
            Me.maxWlocal = .maxWlocal

            Me.maxMEd = .maxMEd
            Me.qeq = .qeq
            Me.maxMex = .maxMex
            Me.Ms = .Ms
            ' Each nested result is rebuilt through its own copy constructor, so the copy and the
            ' source never share these objects.
            Me.FlambementHorsPlan = New Cls_FlambementHorsPlan(.FlambementHorsPlan)

            Me.Deversement = New Cls_Deversement(.Deversement)

            Me.InteractionMN = New Cls_InteractionMN(.InteractionMN)

            Me.maxAbsMEdEff = .maxAbsMEdEff

            Me.iComb = .iComb
            Me.TypeImperfection = .TypeImperfection
            Me.iBarre = .iBarre

        End With

    End Sub


    ''' <summary>
    ''' lOK is not set to True here, so the caller must initialise it. An exception from any write
    ''' sets it to False and leaves the stream partly written.
    ''' </summary>
    Public Sub SaveResults(ByRef BinaryStream As System.IO.BinaryWriter, ByRef lOK As Boolean)

        Try

            With Me

                BinaryStream.Write(.iComb)
                BinaryStream.Write(CInt(.TypeImperfection))
                BinaryStream.Write(.iBarre)

                BinaryStream.Write(.Aeff)
                BinaryStream.Write(.WeffySup)
                BinaryStream.Write(.WeffyInf)
                BinaryStream.Write(.Weffy)
                BinaryStream.Write(.eN)
                ' ClassSection is a Short, so Write emits two bytes here and OpenResults must read
                ' it back with ReadInt16.
                BinaryStream.Write(.ClassSection)
                BinaryStream.Write(.maxNEd)
                BinaryStream.Write(.qeq)
                BinaryStream.Write(.maxMex)
                BinaryStream.Write(.psi)
                BinaryStream.Write(.maxWlocal)
                BinaryStream.Write(.maxMEd)
                BinaryStream.Write(.Ms)

                ' FlambementHorsPlan always writes. Each later nested block writes only while lOK
                ' is still True.
                .FlambementHorsPlan.SaveResults(BinaryStream, lOK)
                If lOK Then .Deversement.SaveResults(BinaryStream, lOK)

				If lOK Then .InteractionMN.SaveResults(BinaryStream, lOK)

				BinaryStream.Write(.maxAbsMEdEff)

			End With

        Catch ex As Exception
            lOK = False
        End Try

    End Sub

    ''' <summary>
    ''' Reads the fields in exactly the order SaveResults wrote them. lOK starts True and is cleared
    ''' if any read throws.
    ''' </summary>
    Public Sub OpenResults(ByRef BinaryStream As System.IO.BinaryReader, ByRef lOK As Boolean)

        lOK = True

        Try

            Me.iComb = BinaryStream.ReadInt32
            ' The enum was written as an Int32 and is assigned back from that integer.
            Me.TypeImperfection = BinaryStream.ReadInt32
            Me.iBarre = BinaryStream.ReadInt32

            Me.Aeff = BinaryStream.ReadDouble
            Me.WeffySup = BinaryStream.ReadDouble
            Me.WeffyInf = BinaryStream.ReadDouble
            Me.Weffy = BinaryStream.ReadDouble
            Me.eN = BinaryStream.ReadDouble
            Me.ClassSection = BinaryStream.ReadInt16
            Me.maxNEd = BinaryStream.ReadDouble
            Me.qeq = BinaryStream.ReadDouble
            Me.maxMex = BinaryStream.ReadDouble
            Me.psi = BinaryStream.ReadDouble
            Me.maxWlocal = BinaryStream.ReadDouble
            Me.maxMEd = BinaryStream.ReadDouble
            Me.Ms = BinaryStream.ReadDouble

            ' All three nested reads run in turn, each receiving the same lOK.
            Me.FlambementHorsPlan.OpenResults(BinaryStream, lOK)
            Me.Deversement.OpenResults(BinaryStream, lOK)
            Me.InteractionMN.OpenResults(BinaryStream, lOK)

			' maxAbsMEdEff comes after the nested blocks, matching its position in SaveResults.
			Me.maxAbsMEdEff = BinaryStream.ReadDouble

		Catch ex As Exception
			lOK = False
        End Try

    End Sub

End Class
