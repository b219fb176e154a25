' Defines plain data carriers for a report and chart over movement records: a filter holding the
' chosen criteria, chart-point objects, a typed list of chart points, and rows for persons and
' occurrences. No class has logic beyond getting and setting its own private fields, so instances
' share no state and their properties can be set in any order. The only link between types is the
' list, which stores chart points and hands them back by position. The chart point repeats most
' filter fields with identical types, so values can be copied across one to one without
' conversion.
#Region " Imports "

Imports VB = Microsoft.VisualBasic
Imports ADODB

#End Region

Namespace HMovimentacoes

	''' <summary>
	''' Plain holder for the report filter values. Setters store what they are given without any
	''' check, so strings stay Nothing and numbers stay 0 until assigned.
	''' </summary>
	Public Class HFiltroMovimentacao

		''' <summary>
		''' NroEstacao is declared as Long in all four record classes, so the value can move between
		''' a filter, a chart point, a person row and an occurrence row without narrowing.
		''' </summary>
		Private mNroEstacao As Long
		Private mCodEmpresa As String
		Private mCodRelatorio As String
		''' <summary>
		''' The three type fields below are bare Integers with no enumeration or range check; which
		''' numbers mean anything is decided only by the code that reads them.
		''' </summary>
		Private mTipoRelatorio As Integer
		Private mTipoQuebraRelatorio As Integer
		Private mTipoQuebraLotacao As Integer
		Private mNroFilial As Integer
		Private mCodLotacao As String
		''' <summary>
		''' CodGPS is an Integer while CodEmpresa, CodRelatorio, CodLotacao and CodArea are Strings,
		''' so leading zeros or letters survive in those codes but cannot be held in this one.
		''' </summary>
		Private mCodGPS As Integer
		Private mCodArea As String
		Private mCodPessoa As Long
		''' <summary>
		''' Competencia is a Long with no format or range rule, so any whole number, negative ones
		''' included, is stored as given.
		''' </summary>
		Private mCompetencia As Long
		Private mCodQuebra As Long
		Private mDenomQuebra As String
		''' <summary>
		''' ValorInteiro is a Long and ValorFinanc a Double; as binary floating point, ValorFinanc
		''' cannot hold most decimal fractions exactly, so adding 0.1 and 0.2 gives
		''' 0.30000000000000004 rather than 0.3.
		''' </summary>
		Private mValorInteiro As Long
		Private mValorFinanc As Double

		''' <summary>
		''' The person types and the two dates are kept as raw strings and never parsed here, so
		''' their format is whatever the caller supplies.
		''' </summary>
		Private mTiposPessoas As String
		Private mDataInicio As String
		Private mDataFim As String
		''' <summary>
		''' OpcaoEmissao exists only on the filter; HGraficoMovimentacao has no matching field, so
		''' the value is dropped when a filter is copied into a chart point.
		''' </summary>
		Private mOpcaoEmissao As Integer

		''' <summary>
		''' Getter and setter pass the value straight through, and every property in this file
		''' follows the same pattern, so assigning one property never changes another.
		''' </summary>
		Public Property NroEstacao() As Long
			Get
				Return mNroEstacao
			End Get
			Set(ByVal Value As Long)
				mNroEstacao = Value
			End Set
		End Property

		Public Property CodEmpresa() As String
			Get
				Return mCodEmpresa
			End Get
			Set(ByVal Value As String)
				mCodEmpresa = Value
			End Set
		End Property

		Public Property CodRelatorio() As String
			Get
				Return mCodRelatorio
			End Get
			Set(ByVal Value As String)
				mCodRelatorio = Value
			End Set
		End Property

		Public Property TipoRelatorio() As Integer
			Get
				Return mTipoRelatorio
			End Get
			Set(ByVal Value As Integer)
				mTipoRelatorio = Value
			End Set
		End Property

		Public Property TipoQuebraRelatorio() As Integer
			Get
				Return mTipoQuebraRelatorio
			End Get
			Set(ByVal Value As Integer)
				mTipoQuebraRelatorio = Value
			End Set
		End Property

		Public Property TipoQuebraLotacao() As Integer
			Get
				Return mTipoQuebraLotacao
			End Get
			Set(ByVal Value As Integer)
				mTipoQuebraLotacao = Value
			End Set
		End Property

		Public Property NroFilial() As Integer
			Get
				Return mNroFilial
			End Get
			Set(ByVal Value As Integer)
				mNroFilial = Value
			End Set
		End Property

		Public Property CodLotacao() As String
			Get
				Return mCodLotacao
			End Get
			Set(ByVal Value As String)
				mCodLotacao = Value
			End Set
		End Property

		Public Property TiposPessoas() As String
			Get
				Return mTiposPessoas
			End Get
			Set(ByVal Value As String)
				mTiposPessoas = Value
			End Set
		End Property

		Public Property DataInicio() As String
			Get
				Return mDataInicio
			End Get
			Set(ByVal Value As String)
				mDataInicio = Value
			End Set
		End Property

		Public Property DataFim() As String
			Get
				Return mDataFim
			End Get
			Set(ByVal Value As String)
				mDataFim = Value
			End Set
		End Property

		Public Property OpcaoEmissao() As Integer
			Get
				Return mOpcaoEmissao
			End Get
			Set(ByVal Value As Integer)
				mOpcaoEmissao = Value
			End Set
		End Property

		Public Property CodGPS() As Integer
			Get
				Return mCodGPS
			End Get
			Set(ByVal Value As Integer)
				mCodGPS = Value
			End Set
		End Property

		Public Property CodArea() As String
			Get
				Return mCodArea
			End Get
			Set(ByVal Value As String)
				mCodArea = Value
			End Set
		End Property

		Public Property CodPessoa() As Long
			Get
				Return mCodPessoa
			End Get
			Set(ByVal Value As Long)
				mCodPessoa = Value
			End Set
		End Property

		Public Property Competencia() As Long
			Get
				Return mCompetencia
			End Get
			Set(ByVal Value As Long)
				mCompetencia = Value
			End Set
		End Property

		Public Property CodQuebra() As Long
			Get
				Return mCodQuebra
			End Get
			Set(ByVal Value As Long)
				mCodQuebra = Value
			End Set
		End Property

		Public Property DenomQuebra() As String
			Get
				Return mDenomQuebra
			End Get
			Set(ByVal Value As String)
				mDenomQuebra = Value
			End Set
		End Property

		Public Property ValorInteiro() As Long
			Get
				Return mValorInteiro
			End Get
			Set(ByVal Value As Long)
				mValorInteiro = Value
			End Set
		End Property

		Public Property ValorFinanc() As Double
			Get
				Return mValorFinanc
			End Get
			Set(ByVal Value As Double)
				mValorFinanc = Value
			End Set
		End Property
   End Class

	''' <summary>
	''' One chart point. It has the same fields as HFiltroMovimentacao, minus the person types,
	''' dates and OpcaoEmissao, plus SomaValor.
	''' </summary>
	Public Class HGraficoMovimentacao

		''' <summary>
		''' These fields match HFiltroMovimentacao name for name and type for type up to
		''' ValorFinanc; a field added to the filter is not carried into a chart point unless it is
		''' also declared here.
		''' </summary>
		Private mNroEstacao As Long
		Private mCodEmpresa As String
		Private mCodRelatorio As String
		Private mTipoRelatorio As Integer
		Private mTipoQuebraRelatorio As Integer
		Private mTipoQuebraLotacao As Integer
		Private mNroFilial As Integer
		Private mCodLotacao As String
		Private mCodGPS As Integer
		Private mCodArea As String
		Private mCodPessoa As Long
		Private mCompetencia As Long
		Private mCodQuebra As Long
		Private mDenomQuebra As String
		Private mValorInteiro As Long
		Private mValorFinanc As Double
		''' <summary>
		''' Integer, unlike the Long ValorInteiro. Assigning a Long above 2,147,483,647 raises
		''' OverflowException under VB's default overflow checking.
		''' </summary>
		Private mSomaValor As Integer

		Public Property NroEstacao() As Long
			Get
				Return mNroEstacao
			End Get
			Set(ByVal Value As Long)
				mNroEstacao = Value
			End Set
		End Property

		Public Property CodEmpresa() As String
			Get
				Return mCodEmpresa
			End Get
			Set(ByVal Value As String)
				mCodEmpresa = Value
			End Set
		End Property

		Public Property CodRelatorio() As String
			Get
				Return mCodRelatorio
			End Get
			Set(ByVal Value As String)
				mCodRelatorio = Value
			End Set
		End Property

		Public Property TipoRelatorio() As Integer
			Get
				Return mTipoRelatorio
			End Get
			Set(ByVal Value As Integer)
				mTipoRelatorio = Value
			End Set
		End Property

		Public Property TipoQuebraRelatorio() As Integer
			Get
				Return mTipoQuebraRelatorio
			End Get
			Set(ByVal Value As Integer)
				mTipoQuebraRelatorio = Value
			End Set
		End Property

		Public Property TipoQuebraLotacao() As Integer
			Get
				Return mTipoQuebraLotacao
			End Get
			Set(ByVal Value As Integer)
				mTipoQuebraLotacao = Value
			End Set
		End Property

		Public Property NroFilial() As Integer
			Get
				Return mNroFilial
			End Get
			Set(ByVal Value As Integer)
				mNroFilial = Value
			End Set
		End Property

		Public Property CodLotacao() As String
			Get
				Return mCodLotacao
			End Get
			Set(ByVal Value As String)
				mCodLotacao = Value
			End Set
		End Property

		Public Property CodGPS() As Integer
			Get
				Return mCodGPS
			End Get
			Set(ByVal Value As Integer)
				mCodGPS = Value
			End Set
		End Property

		Public Property CodArea() As String
			Get
				Return mCodArea
			End Get
			Set(ByVal Value As String)
				mCodArea = Value
			End Set
		End Property

		Public Property CodPessoa() As Long
			Get
				Return mCodPessoa
			End Get
			Set(ByVal Value As Long)
				mCodPessoa = Value
			End Set
		End Property

		Public Property Competencia() As Long
			Get
				Return mCompetencia
			End Get
			Set(ByVal Value As Long)
				mCompetencia = Value
			End Set
		End Property

		Public Property CodQuebra() As Long
			Get
				Return mCodQuebra
			End Get
			Set(ByVal Value As Long)
				mCodQuebra = Value
			End Set
		End Property

		Public Property DenomQuebra() As String
			Get
				Return mDenomQuebra
			End Get
			Set(ByVal Value As String)
				mDenomQuebra = Value
			End Set
		End Property

		Public Property ValorInteiro() As Long
			Get
				Return mValorInteiro
			End Get
			Set(ByVal Value As Long)
				mValorInteiro = Value
			End Set
		End Property

		Public Property ValorFinanc() As Double
			Get
				Return mValorFinanc
			End Get
			Set(ByVal Value As Double)
				mValorFinanc = Value
			End Set
		End Property

		''' <summary>
		''' The setter takes an Integer, so a Long such as a ValorInteiro value must be narrowed on
		''' the way in: 1500 arrives as 1500, while 3000000000 fails before the setter runs.
		''' </summary>
		Public Property SomaValor() As Integer
			Get
				Return mSomaValor
			End Get
			Set(ByVal Value As Integer)
				mSomaValor = Value
			End Set
		End Property
   End Class

	''' <summary>
	''' Typed list of chart points. CollectionBase rejects Nothing in Add with
	''' ArgumentNullException, so every stored item is a real HGraficoMovimentacao.
	''' </summary>
	Public Class HGraficoMovimentacoes
		Inherits CollectionBase

		''' <summary>
		''' Items are appended in call order and duplicates are not checked, so adding the same
		''' instance twice places it at two positions and raises the count by two.
		''' </summary>
		Public Sub Add(ByVal pMovimentacao As HGraficoMovimentacao)
			List.Add(pMovimentacao)
		End Sub

		''' <summary>
		''' Out-of-range indexes return Nothing instead of throwing, so callers must test the
		''' result. Indexes are Short, so only positions 0 to 32,767 can be reached.
		''' </summary>
		Public Function Item(ByVal Indice As Short) As HGraficoMovimentacao
			' Both sides are evaluated because And does not short-circuit, but neither side can
			' fail.
			If Indice >= 0 And Indice <= List.Count - 1 Then
				' The cast succeeds for anything stored through Add, since Add accepts only
				' HGraficoMovimentacao. With three items, Indice 2 returns the last one, while
				' Indice 3 fails the upper test because 3 is greater than 3 - 1.
				Item = CType(List.Item(Indice), HGraficoMovimentacao)
			Else
				Item = Nothing
			End If
		End Function

		''' <summary>
		''' CShort throws OverflowException once the list holds more than 32,767 items.
		''' </summary>
		Public Function Contador() As Short
			' Reads the same count that CollectionBase exposes through its own Count property; an
			' empty list gives 0.
			Contador = CShort(MyBase.List.Count)
		End Function

   End Class


	''' <summary>
	''' One person row behind a chart point, keyed by company, person, branch and department.
	''' </summary>
	Public Class HGraficoMovimentacaoTrab

		''' <summary>
		''' CodEmpresa, CodPessoa, NroFilial and CodLotacao have the same types here as in
		''' HFiltroMovimentacao and HGraficoMovimentacao, so a row can be compared with a chart
		''' point field by field without conversion.
		''' </summary>
		Private mNroEstacao As Long
		Private mCodEmpresa As String
		Private mCodPessoa As Long
		Private mNroFilial As Integer
		''' <summary>
		''' NomeColab is the only field here with no counterpart in the chart point; it is a free
		''' string with no length or content rule.
		''' </summary>
		Private mNomeColab As String
		Private mCodLotacao As String

		Public Property NroEstacao() As Long
			Get
				Return mNroEstacao
			End Get
			Set(ByVal Value As Long)
				mNroEstacao = Value
			End Set
		End Property

		Public Property CodEmpresa() As String
			Get
				Return mCodEmpresa
			End Get
			Set(ByVal Value As String)
				mCodEmpresa = Value
			End Set
		End Property

		Public Property CodPessoa() As Long
			Get
				Return mCodPessoa
			End Get
			Set(ByVal Value As Long)
				mCodPessoa = Value
			End Set
		End Property

		Public Property NroFilial() As Integer
			Get
				Return mNroFilial
			End Get
			Set(ByVal Value As Integer)
				mNroFilial = Value
			End Set
		End Property

		Public Property NomeColab() As String
			Get
				Return mNomeColab
			End Get
			Set(ByVal Value As String)
				mNomeColab = Value
			End Set
		End Property

		Public Property CodLotacao() As String
			Get
				Return mCodLotacao
			End Get
			Set(ByVal Value As String)
				mCodLotacao = Value
			End Set
		End Property
	End Class

   ''' <summary>
   ''' One occurrence record for a person, tagged with the workstation and processing phase that
   ''' produced it.
   ''' </summary>
   Public Class HGraficoMovimentacaoOcorr

		Private mNroEstacao As Long
		''' <summary>
		''' FaseProc is an Integer stored beside NroEstacao; the class neither limits its range nor
		''' ties it to any other field.
		''' </summary>
		Private mFaseProc As Integer
		Private mCodEmpresa As String
		Private mNroFilial As Integer
		Private mCodTipoPessoa As String
		''' <summary>
		''' NroMatrExterno is a Long held apart from CodPessoa; both can be set independently and
		''' the class does not check that they agree.
		''' </summary>
		Private mNroMatrExterno As Long
		Private mNroSeql As Integer
		Private mCodPessoa As Long
		''' <summary>
		''' NroFilialAtu is a second Integer beside NroFilial; the two are independent fields, so
		''' setting one leaves the other at its earlier value.
		''' </summary>
		Private mNroFilialAtu As Integer
		Private mOcorrencia As String

		Public Property NroEstacao() As Long
			Get
				Return mNroEstacao
			End Get
			Set(ByVal Value As Long)
				mNroEstacao = Value
			End Set
		End Property

		Public Property FaseProc() As Integer
			Get
				Return mFaseProc
			End Get
			Set(ByVal Value As System.Int32)
				mFaseProc = Value
			End Set
		End Property

      Public Property CodEmpresa() As String
         Get
            Return mCodEmpresa
         End Get
         Set(ByVal Value As String)
            mCodEmpresa = Value
         End Set
      End Property

      Public Property NroFilial() As Integer
         Get
            Return mNroFilial
         End Get
         Set(ByVal Value As Integer)
            mNroFilial = Value
         End Set
      End Property

      Public Property CodTipoPessoa() As String
         Get
            Return mCodTipoPessoa
         End Get
         Set(ByVal Value As String)
            mCodTipoPessoa = Value
         End Set
      End Property

      Public Property NroMatrExterno() As Long
         Get
            Return mNroMatrExterno
         End Get
         Set(ByVal Value As Long)
            mNroMatrExterno = Value
         End Set
      End Property

      Public Property NroSeql() As Integer
         Get
            Return mNroSeql
         End Get
         Set(ByVal Value As Integer)
            mNroSeql = Value
         End Set
      End Property

      Public Property CodPessoa() As Long
         Get
            Return mCodPessoa
         End Get
         Set(ByVal Value As Long)
            mCodPessoa = Value
         End Set
      End Property

      Public Property NroFilialAtu() As Integer
         Get
            Return mNroFilialAtu
         End Get
         Set(ByVal Value As Integer)
            mNroFilialAtu = Value
         End Set
      End Property

      ''' <summary>
      ''' Ocorrencia is a plain String, so any text, Nothing included, is stored exactly as given.
      ''' </summary>
      Public Property Ocorrencia() As String
         Get
            Return mOcorrencia
         End Get
         Set(ByVal Value As String)
            mOcorrencia = Value
         End Set
      End Property
   End Class
End Namespace
