Imports ADODB

'=======================================================================================
' Classe de dados referente ao Histórico de Horários
'
' Rotinas    : 
'           Freq. Diversos > Controle de Escala - Ajuste de Horarios
'=======================================================================================

''' <summary>
''' One entry in a person's schedule history: a CodHorario and TipoHorario recorded with a
''' DataAlteracao and a free-text note, all stored as given.
''' </summary>
Friend Class o77HistoricoHorario

  Private Const ctObj As String = "o77HistoricoHorario"

  Private mCodPessoa As Integer
  ''' <summary>
  ''' DataAlteracao is text, so ordering history entries by it depends on the stored format. Nothing
  ''' here checks that it is a valid date.
  ''' </summary>
  Private mDataAlteracao As String = ""
  Private mCodHorario As String = ""
  Private mObservacao As String = ""
  ''' <summary>
  ''' TipoHorario is a Short code with no range check.
  ''' </summary>
  Private mTipoHorario As Short


    '* Name: CodPessoa
    '* Tipo: Property Let/Get
    '* Desc: Propriedade para leitura e alteração do codigo da pessoa
    '*
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

    '* Name: DataAlteracao
    '* Tipo: Property Let/Get
    '* Desc: Propriedade para leitura e alteração da data de alteração do horário
    '*
    Public Property DataAlteracao() As String
        Get
            DataAlteracao = mDataAlteracao
        End Get
        Set(ByVal Value As String)
            mDataAlteracao = Value
        End Set
    End Property

    '* Name: CodHorario
    '* Tipo: Property Let/Get
    '* Desc: Propriedade para leitura e alteração do código de horário da pessoa
    '*
    Public Property CodHorario() As String
        Get
            CodHorario = mCodHorario
        End Get
        Set(ByVal Value As String)
            mCodHorario = Value
        End Set
    End Property

    '* Name: Observacao
    '* Tipo: Property Let/Get
    '* Desc: Propriedade para leitura e alteração do Campo Observação 
    '*
    Public Property Observacao() As String
        Get
            Observacao = mObservacao
        End Get
        Set(ByVal Value As String)
            mObservacao = Value
        End Set
    End Property

    '* Name: TipoHorario
    '* Tipo: Property Let/Get
    '* Desc: Propriedade para leitura e alteração do Tipo de Horario
    '*
    Public Property TipoHorario() As Short
        Get
            TipoHorario = mTipoHorario
        End Get
        Set(ByVal Value As Short)
            mTipoHorario = Value
        End Set
    End Property

End Class
