''' <summary>
''' Holds a height h with its drift criterion dr, plus copy, save and load; the stream holds h first
''' and then dr's data.
''' </summary>
Public Class Cls_DeplacementEtages

    Public h As Double
    ''' <summary>
    ''' Created with the object, so SaveResults and OpenResults can call it without a null check;
    ''' the copy constructor builds a separate instance.
    ''' </summary>
    Public dr As Cls_CritereELS = New Cls_CritereELS

    Public Sub New()

    End Sub

    Public Sub New(ByVal Myh As Double)

        h = Myh

    End Sub

    Public Sub New(ByVal MyCritere As Cls_DeplacementEtages)

        h = MyCritere.h
        dr = New Cls_CritereELS(MyCritere.dr)

    End Sub

    Public Sub SaveResults(ByRef BinaryStream As IO.BinaryWriter, ByRef lOK As Boolean)

        Try

            BinaryStream.Write(h)
            dr.SaveResults(BinaryStream, lOK)

        Catch ex As Exception
            lOK = False
        End Try

    End Sub


    Public Sub OpenResults(ByRef BinaryStream As IO.BinaryReader, ByRef lOK As Boolean)

        lOK = True

        Try
            h = BinaryStream.ReadDouble
            ' dr.OpenResults resets lOK to True before reading, so once h is read the final flag
            ' reflects the dr read alone.
            dr.OpenResults(BinaryStream, lOK)
        Catch ex As Exception
            lOK = False
        End Try

    End Sub

End Class
