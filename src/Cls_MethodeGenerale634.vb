''' <summary>
''' Holds one set of results: alpha factors, slenderness, governing forces and position, nested
''' FlambementHorsPlan and Deversement objects, and a combination index, all gated by
''' lMethodeGenerale. When that flag is False, the copy constructor copies nothing else and the
''' stream carries only the flag. When True, SaveResults and OpenResults handle the remaining fields
''' around the nested objects' own SaveResults and OpenResults, in one fixed order.
''' </summary>
Public Class Cls_MethodeGenerale634
    Public lMethodeGenerale As Boolean
    Public alpha_ultk, lambdar_op, alphacr_op As Double
    Public FlambementHorsPlan As Cls_FlambementHorsPlan = New Cls_FlambementHorsPlan()
    Public Deversement As Cls_Deversement = New Cls_Deversement()
    Public NEd_cr, MEd_cr, x_cr, H_cr, NRk_cr, MRk_cr, e0 As Double
    ''' <summary>
    ''' Gammaop and iComb start at -1, the values an object keeps while lMethodeGenerale is False.
    ''' </summary>
    Public Gammaop As Double = -1
    Public iComb As Integer = -1
    Public TypeImperfection As Enu_TypeImperfections
    Public Sub New()
    End Sub
    Public Sub New(ByVal MyMethodeGenerale634 As Cls_MethodeGenerale634)
        With MyMethodeGenerale634
            lMethodeGenerale = .lMethodeGenerale
            ' With the flag False the copy keeps its own freshly created FlambementHorsPlan and
            ' Deversement and the -1 defaults rather than the source's values.
            If lMethodeGenerale Then
                alpha_ultk = .alpha_ultk
                lambdar_op = .lambdar_op
                alphacr_op = .alphacr_op
                FlambementHorsPlan = New Cls_FlambementHorsPlan(.FlambementHorsPlan)
                Deversement = New Cls_Deversement(.Deversement)
                NEd_cr = .NEd_cr
                MEd_cr = .MEd_cr
                x_cr = .x_cr
                H_cr = .H_cr
                NRk_cr = .NRk_cr
                MRk_cr = .MRk_cr
                e0 = .e0
                Gammaop = .Gammaop
                iComb = .iComb
                TypeImperfection = .TypeImperfection
            End If
        End With

    End Sub
    'Pour le résultat
    Public Sub SaveResults(ByRef BinaryStream As System.IO.BinaryWriter, ByRef lOK As Boolean)
        Try
            With Me
                BinaryStream.Write(.lMethodeGenerale)
                If .lMethodeGenerale Then
                    'Flambement Hors plan 
                    BinaryStream.Write(.alpha_ultk)
                    BinaryStream.Write(.lambdar_op)
                    BinaryStream.Write(.alphacr_op)
                    .FlambementHorsPlan.SaveResults(BinaryStream, lOK)
                    ' Each later step runs only while lOK is still True, so a failed nested save
                    ' stops the rest. lOK is not reset to True first, so a False passed in skips
                    ' everything after the first three doubles.
                    If lOK Then .Deversement.SaveResults(BinaryStream, lOK)
                    If lOK Then
                        BinaryStream.Write(.NEd_cr)
                        BinaryStream.Write(.MEd_cr)
                        BinaryStream.Write(.x_cr)
                        BinaryStream.Write(.H_cr)
                        BinaryStream.Write(.NRk_cr)
                        BinaryStream.Write(.MRk_cr)
                        BinaryStream.Write(.e0)
                        BinaryStream.Write(.Gammaop)
                        BinaryStream.Write(.iComb)
                        ' The enum is written as an Int32 so OpenResults can read it back with
                        ' ReadInt32 and convert it.
                        BinaryStream.Write(CInt(.TypeImperfection))
                    End If
                End If
            End With
        Catch ex As Exception
            lOK = False
        End Try
    End Sub
    'Pour ouvrir le résultat
    Public Sub OpenResults(ByRef BinaryStream As System.IO.BinaryReader, ByRef lOK As Boolean)
        lOK = True
        Try
            With Me
                .lMethodeGenerale = BinaryStream.ReadBoolean()
                If .lMethodeGenerale Then
                    .alpha_ultk = BinaryStream.ReadDouble()
                    .lambdar_op = BinaryStream.ReadDouble()
                    .alphacr_op = BinaryStream.ReadDouble()
                    ' Reads must mirror the SaveResults order exactly because the stream has no
                    ' field markers; a False from FlambementHorsPlan leaves the remaining fields
                    ' unread.
                    .FlambementHorsPlan.OpenResults(BinaryStream, lOK)
                    If lOK Then .Deversement.OpenResults(BinaryStream, lOK)
                    If lOK Then
                        .NEd_cr = BinaryStream.ReadDouble()
                        .MEd_cr = BinaryStream.ReadDouble()
                        .x_cr = BinaryStream.ReadDouble()
                        .H_cr = BinaryStream.ReadDouble()
                        .NRk_cr = BinaryStream.ReadDouble()
                        .MRk_cr = BinaryStream.ReadDouble()
                        .e0 = BinaryStream.ReadDouble()
                        .Gammaop = BinaryStream.ReadDouble()
                        .iComb = BinaryStream.ReadInt32()
                        .TypeImperfection = CType(BinaryStream.ReadInt32(), Enu_TypeImperfections)
                    End If
                End If
            End With
        Catch ex As Exception
            lOK = False
        End Try
    End Sub
End Class
