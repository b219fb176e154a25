' Holds a CodPessoa, a NroEstacao and an InicJor value as plain stored properties, with no
' validation.
Imports QuabeRix.CR77Lib

Friend Class o77Ausencia
    Const ctObj = "o77Ausencia"

    ''' <summary>
    ''' InicJor starts as "" and is never parsed; CodPessoa and NroEstacao start at 0 and accept any
    ''' Int32.
    ''' </summary>
    Private mCodPessoa As Int32,
            mNroEstacao As Int32,
            mInicJor As String = ""

    Public Property CodPessoa() As Int32
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal v As Int32)
            mCodPessoa = v
        End Set
    End Property

    Public Property NroEstacao() As Int32
        Get
            NroEstacao = mNroEstacao
        End Get
        Set(ByVal v As Int32)
            mNroEstacao = v
        End Set
    End Property

    Public Property InicJor() As String
        Get
            InicJor = mInicJor
        End Get
        Set(ByVal v As String)
            mInicJor = v
        End Set
    End Property

End Class
