''' <summary>
''' Stores one serviceability criterion value with the index of the combination that produced it. It
''' is saved to a binary stream as a Double followed by an Int32, so SaveResults and OpenResults
''' must keep that order.
''' </summary>
Public Class Cls_CritereELS

    Public Valeur As Double = 0

    Public iComb As Integer

    Public Sub New()

    End Sub

    Public Sub New(ByVal MyValeur As Double, ByVal MyiComb As Integer)

        Me.Valeur = MyValeur
        Me.iComb = MyiComb

    End Sub

    Public Sub New(ByVal MyCritere As Cls_CritereELS)

        With MyCritere
            Valeur = .Valeur
            iComb = .iComb
        End With

    End Sub

    ''' <summary>
    ''' lOK is only cleared here, never set to True, so a failure earlier in a chain of saves stays
    ''' visible to the caller.
    ''' </summary>
    Public Sub SaveResults(ByRef BinaryStream As IO.BinaryWriter, ByRef lOK As Boolean)

        Try

            BinaryStream.Write(Valeur)
            BinaryStream.Write(iComb)

        Catch ex As Exception
            lOK = False
        End Try

    End Sub

    Public Sub OpenResults(ByRef BinaryStream As IO.BinaryReader, ByRef lOK As Boolean)

        lOK = True

        Try
            Valeur = BinaryStream.ReadDouble
            iComb = BinaryStream.ReadInt32
        Catch ex As Exception
            lOK = False
        End Try

    End Sub

End Class
