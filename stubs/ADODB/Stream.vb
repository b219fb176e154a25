' Stand-in for classic ADO (ADODB): Stream, a binary buffer in memory (what 002's RsUtil passes
' through Recordset.Save and Recordset.Open).
Imports System.IO

Namespace ADODB

    Public Class Stream

        Private mBuffer As MemoryStream

        Public Property Type As StreamTypeEnum = StreamTypeEnum.adTypeText

        Public ReadOnly Property State As Integer
            Get
                Return If(mBuffer IsNot Nothing, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        Friend ReadOnly Property Buffer As MemoryStream
            Get
                If mBuffer Is Nothing Then Throw AdoError(ErrorValueEnum.adErrObjectClosed, "Operation is not allowed when the object is closed.")
                Return mBuffer
            End Get
        End Property

        Public Sub Open(Optional Source As Object = Nothing, Optional Mode As Integer = 0, Optional Options As Integer = -1,
                        Optional UserName As String = "", Optional Password As String = "")
            mBuffer = New MemoryStream()
        End Sub

        Public Sub Close()
            Buffer.Dispose()
            mBuffer = Nothing
        End Sub

        Public ReadOnly Property Size As Integer
            Get
                Return CInt(Buffer.Length)
            End Get
        End Property

        Public Property Position As Integer
            Get
                Return CInt(Buffer.Position)
            End Get
            Set(value As Integer)
                Buffer.Position = value
            End Set
        End Property

        ''' <summary>
        ''' Write and Read never look at Type, which defaults to adTypeText. ADO raises an error for
        ''' them unless Type is adTypeBinary.
        ''' </summary>
        Public Sub Write(Buffer As Object)
            Dim bytes As Byte() = DirectCast(Buffer, Byte())
            Me.Buffer.Write(bytes, 0, bytes.Length)
        End Sub

        ''' <summary>Reads NumBytes bytes (all that is left when -1) from Position on.</summary>
        Public Function Read(Optional NumBytes As Integer = -1) As Object
            Dim count As Integer = CInt(If(NumBytes < 0, Buffer.Length - Buffer.Position, Math.Min(NumBytes, Buffer.Length - Buffer.Position)))
            Dim bytes(count - 1) As Byte
            Buffer.Read(bytes, 0, count)
            Return bytes
        End Function

    End Class

End Namespace
