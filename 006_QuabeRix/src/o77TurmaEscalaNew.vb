''' <summary>
''' Data holder with three read-write properties over private fields, with no validation. The
''' constructor sets CodTurma and Descricao to empty strings so they never start as Nothing, while
''' CodPessoa starts at zero.
''' </summary>
Friend Class o77TurmaEscalaNew

    Const ctObj As String = "o77TurmaEscalaNew"

    Private mCodTurma As String
    Private mCodPessoa As Integer
    Private mDescricao As String

    Public Sub New()
        MyBase.New()
        mCodTurma = ""
        mDescricao = ""
    End Sub
    Public Property Descricao() As String
        Get
            Descricao = mDescricao
        End Get
        Set(ByVal value As String)
            mDescricao = value
        End Set
    End Property
    Public Property CodTurma() As String
        Get
            CodTurma = mCodTurma
        End Get
        Set(ByVal value As String)
            mCodTurma = value
        End Set
    End Property
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
    End Property

End Class
