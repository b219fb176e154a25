Imports ADODB

'=======================================================================================
' Classe de dados referente a tabela de Cartao de Ponto
'
' Rotinas    : 
'
'           Dir. RH > Patrimonial > Pessoal > Cartao de Ponto
'           Dir. RH > Patrimonial > Pessoal > Apontamento de Horas
'           Frq. Hum.- Envia Dados para o Circular - Batch 
'=======================================================================================

''' <summary>
''' Data holder for one DiaPonto row: a person's punch times for one day plus the day's totals.
''' Every setter stores its value unchanged and no field is derived from another, so the totals are
''' not recalculated when a punch time changes.
''' </summary>
Friend Class o77DiaPonto

  ''' <summary>
  ''' The tag reads o77CartaoPonto, not the class name. Search for that text when tracing any text
  ''' built from ctObj.
  ''' </summary>
  Private Const ctObj As String = "o77CartaoPonto"

  '**************************************
  ' Propriedades da Tabela >> DiaPonto
  '**************************************
  Private mCodPessoa As Integer
  ''' <summary>
  ''' CodPessoa, Competencia, Indice and Sequencia are independent values. Nothing here checks that
  ''' they identify an existing row or that Sequencia is unique.
  ''' </summary>
  Private mCompetencia As Integer
  Private mIndice As Short
  Private mSequencia As Short
  ''' <summary>
  ''' Processado is stored as a Short. This class gives no meaning to any particular number.
  ''' </summary>
  Private mProcessado As Short
  ''' <summary>
  ''' Data is text and is not compared with Competencia or Indice here, so a mismatched date is
  ''' accepted.
  ''' </summary>
  Private mData As String = ""
  Private mCodHorario As String = ""
  ''' <summary>
  ''' The punch pairs are T1, T2, T4, T5, T6 and TE. There is no T3 pair, so code that walks the
  ''' slots by number must skip 3. Each time is a string that stays empty until it is set.
  ''' </summary>
  Private mT1Entrada As String = ""
  Private mT1Saida As String = ""
  Private mT2Entrada As String = ""
  Private mT2Saida As String = ""
  Private mT4Entrada As String = ""
  Private mT4Saida As String = ""
  Private mT5Entrada As String = ""
  Private mT5Saida As String = ""
  Private mT6Entrada As String = ""
  Private mT6Saida As String = ""
  Private mTEEntrada As String = ""
  Private mTESaida As String = ""
  ''' <summary>
  ''' Controle is free text that nothing here parses.
  ''' </summary>
  Private mControle As String = ""
  ''' <summary>
  ''' Atrasos, Faltas, Noturnas, HExtras and Abono are Short, so each is limited to -32768..32767.
  ''' Converting a larger total to Short raises an overflow before the setter is reached.
  ''' </summary>
  Private mAtrasos As Short
  Private mFaltas As Short
  Private mNoturnas As Short
  Private mHExtras As Short
  Private mAbono As Short
  Private mJustificativa As String = ""
  ''' <summary>
  ''' CodPendencia and Ciclo are Short codes with no range check.
  ''' </summary>
  Private mCodPendencia As Short
  Private mCiclo As Short
  Private mCodLotacao As String = ""
  ''' <summary>
  ''' Cracha holds the badge code as text. It is not checked against a check digit here; that check
  ''' is in o77Cracha.ValidaDV.
  ''' </summary>
  Private mCracha As String = ""
  ''' <summary>
  ''' Feriado is a Short stored as given. The class does not look up holidays, and its value is not
  ''' tied to Data.
  ''' </summary>
  Private mFeriado As Short
  ''' <summary>
  ''' Sindicato, like every string field, defaults to empty rather than Nothing.
  ''' </summary>
  Private mSindicato As String = ""

  ' ************************************************************************************
  ' Name: CodPessoa
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela PessoaFis
  ' ************************************************************************************
  Public Property CodPessoa() As Integer
        Get
            CodPessoa = mCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mCodPessoa = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Competencia  
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Competencia() As Integer
        Get
            Competencia = mCompetencia
        End Get
        Set(ByVal Value As Integer)
            mCompetencia = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Indice  
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Indice() As Short
        Get
            Indice = mIndice
        End Get
        Set(ByVal Value As Short)
            mIndice = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: Sequencia 
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Sequencia() As Short
        Get
            Sequencia = mSequencia
        End Get
        Set(ByVal Value As Short)
            mSequencia = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Processado
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Processado() As Short
        Get
            Processado = mProcessado
        End Get
        Set(ByVal Value As Short)
            mProcessado = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: Data 
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Data() As String
        Get
            Data = mData
        End Get
        Set(ByVal Value As String)
            mData = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: CodHorario  
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property CodHorario() As String
        Get
            CodHorario = mCodHorario
        End Get
        Set(ByVal Value As String)
            mCodHorario = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: T1Entrada  
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property T1Entrada() As String
        Get
            T1Entrada = mT1Entrada
        End Get
        Set(ByVal Value As String)
            ' T1Entrada is stored without comparison to T1Saida, so an exit earlier than its entry
            ' is accepted. The same holds for every pair.
            mT1Entrada = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: T1Saida
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property T1Saida() As String
        Get
            T1Saida = mT1Saida
        End Get
        Set(ByVal Value As String)
            mT1Saida = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: T2Entrada
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property T2Entrada() As String
        Get
            T2Entrada = mT2Entrada
        End Get
        Set(ByVal Value As String)
            mT2Entrada = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: T2Saida    
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property T2Saida() As String
        Get
            T2Saida = mT2Saida
        End Get
        Set(ByVal Value As String)
            mT2Saida = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: TEEntrada
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property TEEntrada() As String
        Get
            TEEntrada = mTEEntrada
        End Get
        Set(ByVal Value As String)
            mTEEntrada = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: TESaida
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property TESaida() As String
        Get
            TESaida = mTESaida
        End Get
        Set(ByVal Value As String)
            mTESaida = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Controle
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Controle() As String
        Get
            Controle = mControle
        End Get
        Set(ByVal Value As String)
            mControle = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Atrasos
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Atrasos() As Short
        Get
            Atrasos = mAtrasos
        End Get
        Set(ByVal Value As Short)
            mAtrasos = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Faltas  
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Faltas() As Short
        Get
            Faltas = mFaltas
        End Get
        Set(ByVal Value As Short)
            mFaltas = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Noturnas
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Noturnas() As Short
        Get
            Noturnas = mNoturnas
        End Get
        Set(ByVal Value As Short)
            mNoturnas = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: HExtras
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property HExtras() As Short
        Get
            HExtras = mHExtras
        End Get
        Set(ByVal Value As Short)
            mHExtras = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Abono
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Abono() As Short
        Get
            Abono = mAbono
        End Get
        Set(ByVal Value As Short)
            mAbono = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Justificativa 
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Justificativa() As String
        Get
            Justificativa = mJustificativa
        End Get
        Set(ByVal Value As String)
            mJustificativa = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: CodPendencia   
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property CodPendencia() As Short
        Get
            CodPendencia = mCodPendencia
        End Get
        Set(ByVal Value As Short)
            mCodPendencia = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Ciclo
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Ciclo() As Short
        Get
            Ciclo = mCiclo
        End Get
        Set(ByVal Value As Short)
            mCiclo = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: CodLotacao
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property CodLotacao() As String
        Get
            CodLotacao = mCodLotacao
        End Get
        Set(ByVal Value As String)
            mCodLotacao = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Cracha 
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Cracha() As String
        Get
            Cracha = mCracha
        End Get
        Set(ByVal Value As String)
            mCracha = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: Feriado 
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property Feriado() As Short
        Get
            Feriado = mFeriado
        End Get
        Set(ByVal Value As Short)
            mFeriado = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: Sindicato
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto - campo não é atualizado no DW 
  ' ************************************************************************************
  Public Property Sindicato() As String
        Get
            Sindicato = mSindicato
        End Get
        Set(ByVal Value As String)
            mSindicato = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: T4Entrada      
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property T4Entrada() As String
        Get
            ' The T4 to T6 properties sit after Sindicato in this file but form the same
            ' punch-pair group as T1, T2 and TE.
            T4Entrada = mT4Entrada
        End Get
        Set(ByVal Value As String)
            mT4Entrada = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: T4Saida        
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property T4Saida() As String
        Get
            T4Saida = mT4Saida
        End Get
        Set(ByVal Value As String)
            mT4Saida = Value
        End Set
    End Property
  ' ************************************************************************************
  ' Name: T5Entrada      
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property T5Entrada() As String
        Get
            T5Entrada = mT5Entrada
        End Get
        Set(ByVal Value As String)
            mT5Entrada = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: T5Saida        
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property T5Saida() As String
        Get
            T5Saida = mT5Saida
        End Get
        Set(ByVal Value As String)
            mT5Saida = Value
        End Set
    End Property


  ' ************************************************************************************
  ' Name: T6Entrada
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property T6Entrada() As String
        Get
            T6Entrada = mT6Entrada
        End Get
        Set(ByVal Value As String)
            mT6Entrada = Value
        End Set
    End Property

  ' ************************************************************************************
  ' Name: T6Saida        
  ' Tipo: Property Let/Get
  ' Desc: Propriedade da Tabela DiaPonto
  ' ************************************************************************************
  Public Property T6Saida() As String
        Get
            T6Saida = mT6Saida
        End Get
        Set(ByVal Value As String)
            mT6Saida = Value
        End Set
    End Property

End Class
