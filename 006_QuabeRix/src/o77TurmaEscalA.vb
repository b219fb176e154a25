''' <summary>
''' Links CodPessoa to CodTurma under CodEmpLotacao and CodLotacao. The three codes start as "" and
''' CodPessoa starts at 0. No setter checks the values.
''' </summary>
Friend Class o77TurmaEscalA

    ''' <summary>
    ''' Private text constant, readable only inside this class.
    ''' </summary>
    Const ctObj As String = "o77TurmaEscala"

    Private mCodEmpLotacao As String
    Private mCodLotacao As String
    Private mCodTurma As String
    Private mCodPessoa As Integer

    Public Property CodEmpLotacao() As String
        Get
            CodEmpLotacao = mCodEmpLotacao
        End Get
        Set(ByVal value As String)
            mCodEmpLotacao = value
        End Set
    End Property

    ''' <summary>
    ''' CodLotacao is a String, the same type as o77PessoaPto.CodLotacao, so the two can be compared
    ''' directly.
    ''' </summary>
    Public Property CodLotacao() As String
        Get
            CodLotacao = mCodLotacao
        End Get
        Set(ByVal value As String)
            mCodLotacao = value
        End Set
    End Property

    ''' <summary>
    ''' Setting CodTurma does not touch CodLotacao or CodEmpLotacao; each code is stored on its own.
    ''' </summary>
    Public Property CodTurma() As String
        Get
            CodTurma = mCodTurma
        End Get
        Set(ByVal value As String)
            mCodTurma = value
        End Set
    End Property


    ''' <summary>
    ''' Integer, matching o77PessoaPto.CodPessoa, so a profile's key can be copied here without
    ''' conversion.
    ''' </summary>
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        mCodEmpLotacao = ""
        mCodLotacao = ""
        mCodTurma = ""
    End Sub
End Class
