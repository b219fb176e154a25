' Maps one row of the EQUIPAMENTO table to properties and back over a caller-supplied ADODB
' connection, and builds every statement as literal SQL text. MontaSet selects the rows of a
' company, either one equipment code or all of them in a chosen order, and copies the first row
' into the fields through sMoveDados; LeProximo advances the same recordset and copies again.
' Salva inserts or updates from the fields, but only after BuscaChave has checked whether the key
' exists, and Exclui deletes by key. Outcomes go to Retorno rather than to exceptions: 0 on
' success, 1 when no row is available, 2 on missing setup or a handled error, and 15 or 45 when
' the save mode disagrees with the key check.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Holds one equipment record's columns as fields, a borrowed ADODB connection and its own browsing
''' recordset. Only the recordset is released by Dispose; the connection stays with whoever assigned
''' it through BD.
''' </summary>
Friend Class oEquipSeg
	Implements System.IDisposable
	'    Propriedades de conexão
	'***********************************************
	Private mvarChaveExiste As Boolean
	''' <summary>
	''' Set True once BuscaChave finishes its query and False when BuscaChave hits an error; Salva
	''' refuses to run while it is False. It starts False in New, so a fresh instance cannot save
	''' before one key check.
	''' </summary>
	Private mvarBuscaChave As Boolean
	'local variable(s) to hold property value(s)
	Private mvarCn As ADODB.Connection 'local copy
	'local variable(s) to hold property value(s)
	Private mvarDset As ADODB.Recordset 'local Copy
	'local variable(s) to hold property value(s)
	Private mvarRetorno As Short 'local copy
	'local variable(s) para montagens alternativas
	Private mvarTotalSet As Boolean
	''' <summary>
	''' Chooses the ORDER BY in MontaSet: 0 orders by code, 1 by denomination then code, 2 by
	''' equipment type then code, and any other value by NroCA then code. Left unset it is 0.
	''' </summary>
	Private mvarOrdemSet As Short
	''' <summary>
	''' Handed to CR_FormatDataEdit whenever a date is written. New sets it to -1 as the not-set
	''' marker, which MontaSet and BuscaChave reject before touching the database.
	''' </summary>
	Private mvarTipoBanco As Short
	'local variable(s) to hold property value(s)
	Private mvarBDEsquema As String

	''' <summary>
	''' First half of the row key. Every WHERE clause in the class filters on it, and MontaSet
	''' filters on it even in whole-company mode.
	''' </summary>
	Private meqiCodEmpresa As String
	''' <summary>
	''' Second half of the key. MontaSet ignores it when mvarTotalSet is True; BuscaChave, the
	''' update branch of Salva and Exclui always combine it with the company code.
	''' </summary>
	Private meqiCodEquipamento As String
	Private meqiDenominacao As String
	Private meqiTipoEquipamento As String
	Private meqiValidadeEquipamento As Short
	Private meqiReserva As String
	Private meqiTpValidade As Short
	Private meqiNroCA As String
	''' <summary>
	''' Declared as Object because it holds either a date read from the database or an empty string
	''' for NULL. sMoveDados stores "" for NULL, and Salva turns a blank or non-date value back into
	''' NULL; the CRF, CRI and manufacture-date fields follow the same pattern.
	''' </summary>
	Private meqiValidadeCA As Object
	Private meqiNroCRF As String
	Private meqiValidadeCRF As Object
	Private meqiNroCRI As String
	Private meqiValidadeCRI As Object
	Private meqiDescrEquipamento1 As String
	Private meqiDescrEquipamento2 As String
	Private meqiDescrEquipamento3 As String
	Private meqiDescrEquipamento4 As String
	Private meqiExtNroCilindro As String
	Private meqiExtCapacidade As Double
	Private meqiExtTipoCapacidade As String
	Private meqiExtDataFabricacao As Object
	Private meqiExtTipoAgente As String
	Private meqiExtClasseUso As String
	Private meqiMangDiametro As String
	Private meqiObs1 As String
	Private meqiObs2 As String
	Private meqiObs3 As String
	Private meqiObs4 As String
	Private meqiValorUnitario As Double
	Private meqiCodFabricante As String
	Private meqiEquipDescartavel As Short
	Private meqiGrupoEquipamento As Short
	Private meqiExtValidadeCil As Short
	Private meqiExtTpValidadeCil As Short
	Private meqiExtValidadeTH As Short
	Private meqiExtTpValidadeTH As Short
	Private meqiExtValidadeInspecao As Short
	Private meqiExtTpValidadeInspecao As Short
	Private meqiMangValidadeTH As Short
	Private meqiMangTpValidadeTH As Short
	Private meqiMangValidadeInspecao As Short
	Private meqiMangTpValidadeInspecao As Short
	''' <summary>
	''' sMoveDados loads a NULL limit column as 9999 and Salva writes 9999 as NULL, so 9999 cannot
	''' be stored as a real limit through this class. New leaves all twenty limit fields at 0, so a
	''' record built from scratch and saved without setting them gets 0, not NULL.
	''' </summary>
	Private meqiLimAereo025 As Short
	Private meqiLimAereo05 As Short
	Private meqiLimAereo10 As Short
	Private meqiLimAereo20 As Short
	Private meqiLimAereo30 As Short
	Private meqiLimAereo40 As Short
	Private meqiLimAereo60 As Short
	Private meqiLimAereo80 As Short
	Private meqiLimAereo120 As Short
	Private meqiLimAereo160 As Short
	Private meqiLimOsseo025 As Short
	Private meqiLimOsseo05 As Short
	Private meqiLimOsseo10 As Short
	Private meqiLimOsseo20 As Short
	Private meqiLimOsseo30 As Short
	Private meqiLimOsseo40 As Short
	Private meqiLimOsseo60 As Short
	Private meqiLimOsseo80 As Short
	Private meqiLimOsseo120 As Short
	Private meqiLimOsseo160 As Short
	Private meqiESReqEPIMedProtecao As Short
	Private meqiESReqEPICodFuncionamento As Short
	Private meqiESReqEPIPrazoValidade As Short
	Private meqiESReqEPIPeriodoTroca As Short
	Private meqiESReqEPIHigienizacao As Short

	'    Propriedades públicas
	'***********************************************
	Public Property ESReqEPIMedProtecao() As Short
		Get
			ESReqEPIMedProtecao = meqiESReqEPIMedProtecao
		End Get
		Set(ByVal Value As Short)
			meqiESReqEPIMedProtecao = Value
		End Set
	End Property

	Public Property ESReqEPICodFuncionamento() As Short
		Get
			ESReqEPICodFuncionamento = meqiESReqEPICodFuncionamento
		End Get
		Set(ByVal Value As Short)
			meqiESReqEPICodFuncionamento = Value
		End Set
	End Property

	Public Property ESReqEPIPrazoValidade() As Short
		Get
			ESReqEPIPrazoValidade = meqiESReqEPIPrazoValidade
		End Get
		Set(ByVal Value As Short)
			meqiESReqEPIPrazoValidade = Value
		End Set
	End Property

	Public Property ESReqEPIPeriodoTroca() As Short
		Get
			ESReqEPIPeriodoTroca = meqiESReqEPIPeriodoTroca
		End Get
		Set(ByVal Value As Short)
			meqiESReqEPIPeriodoTroca = Value
		End Set
	End Property

	Public Property ESReqEPIHigienizacao() As Short
		Get
			ESReqEPIHigienizacao = meqiESReqEPIHigienizacao
		End Get
		Set(ByVal Value As Short)
			meqiESReqEPIHigienizacao = Value
		End Set
	End Property

	''' <summary>
	''' Quotes in this value are doubled before it enters SQL, in each statement the class builds.
	''' </summary>
	Public Property CodEmpresa() As String 'eqiCodEmpresa     Char(04)            not null,
		Get
			CodEmpresa = meqiCodEmpresa
		End Get
		Set(ByVal Value As String)
			meqiCodEmpresa = Value
		End Set
	End Property

	Public Property CodEquipamento() As String 'eqiCodEquipamento  Char(04)            not null,
		Get
			CodEquipamento = meqiCodEquipamento
		End Get
		Set(ByVal Value As String)
			meqiCodEquipamento = Value
		End Set
	End Property

	Public Property Denominacao() As String 'eqiDenominacao     Char(40)            ,
		Get
			Denominacao = meqiDenominacao
		End Get
		Set(ByVal Value As String)
			meqiDenominacao = Value
		End Set
	End Property

	Public Property TipoEquipamento() As String 'eqiTipoEquipamento Char(04)            ,      -- Verificar Ch.382
		Get
			TipoEquipamento = meqiTipoEquipamento
		End Get
		Set(ByVal Value As String)
			meqiTipoEquipamento = Value
		End Set
	End Property

	''' <summary>
	''' Saved as a plain integer with CStr; a NULL in the table loads as 0.
	''' </summary>
	Public Property ValidadeEquipamento() As Short 'eqiValidadeEquipamento Number(05,00)      ,       -- armazena em meses
		Get
			ValidadeEquipamento = meqiValidadeEquipamento
		End Get
		Set(ByVal Value As Short)
			meqiValidadeEquipamento = Value
		End Set
	End Property

	''' <summary>
	''' A value of 9999 here is saved as NULL, and a NULL column is read back as 9999. Reading 9999
	''' therefore means the column was NULL or the property was set to 9999.
	''' </summary>
	Public Property LimAereo025() As Short 'eqiLimAereo025   Number(05,00)      ,
		Get
			LimAereo025 = meqiLimAereo025
		End Get
		Set(ByVal Value As Short)
			meqiLimAereo025 = Value
		End Set
	End Property

	Public Property LimAereo05() As Short 'eqiLimAereo05    Number(05,00)      ,
		Get
			LimAereo05 = meqiLimAereo05
		End Get
		Set(ByVal Value As Short)
			meqiLimAereo05 = Value
		End Set
	End Property

	Public Property LimAereo10() As Short 'eqiLimAereo10    Number(05,00)      ,
		Get
			LimAereo10 = meqiLimAereo10
		End Get
		Set(ByVal Value As Short)
			meqiLimAereo10 = Value
		End Set
	End Property

	Public Property LimAereo20() As Short 'eqiLimAereo20    Number(05,00)      ,
		Get
			LimAereo20 = meqiLimAereo20
		End Get
		Set(ByVal Value As Short)
			meqiLimAereo20 = Value
		End Set
	End Property

	Public Property LimAereo30() As Short 'eqiLimAereo30    Number(05,00)      ,
		Get
			LimAereo30 = meqiLimAereo30
		End Get
		Set(ByVal Value As Short)
			meqiLimAereo30 = Value
		End Set
	End Property

	Public Property LimAereo40() As Short 'eqiLimAereo40    Number(05,00)      ,
		Get
			LimAereo40 = meqiLimAereo40
		End Get
		Set(ByVal Value As Short)
			meqiLimAereo40 = Value
		End Set
	End Property

	Public Property LimAereo60() As Short 'eqiLimAereo60    Number(05,00)      ,
		Get
			LimAereo60 = meqiLimAereo60
		End Get
		Set(ByVal Value As Short)
			meqiLimAereo60 = Value
		End Set
	End Property

	Public Property LimAereo80() As Short 'eqiLimAereo80    Number(05,00)      ,
		Get
			LimAereo80 = meqiLimAereo80
		End Get
		Set(ByVal Value As Short)
			meqiLimAereo80 = Value
		End Set
	End Property

	Public Property LimOsseo025() As Short 'eqiLimOsseo025   Number(05,00)      ,
		Get
			LimOsseo025 = meqiLimOsseo025
		End Get
		Set(ByVal Value As Short)
			meqiLimOsseo025 = Value
		End Set
	End Property

	Public Property LimOsseo05() As Short 'eqiLimOsseo05    Number(05,00)      ,
		Get
			LimOsseo05 = meqiLimOsseo05
		End Get
		Set(ByVal Value As Short)
			meqiLimOsseo05 = Value
		End Set
	End Property

	Public Property LimOsseo10() As Short 'eqiLimOsseo10    Number(05,00)      ,
		Get
			LimOsseo10 = meqiLimOsseo10
		End Get
		Set(ByVal Value As Short)
			meqiLimOsseo10 = Value
		End Set
	End Property

	Public Property LimOsseo20() As Short 'eqiLimOsseo20    Number(05,00)      ,
		Get
			LimOsseo20 = meqiLimOsseo20
		End Get
		Set(ByVal Value As Short)
			meqiLimOsseo20 = Value
		End Set
	End Property

	Public Property LimOsseo30() As Short 'eqiLimOsseo30    Number(05,00)      ,
		Get
			LimOsseo30 = meqiLimOsseo30
		End Get
		Set(ByVal Value As Short)
			meqiLimOsseo30 = Value
		End Set
	End Property

	Public Property LimOsseo40() As Short 'eqiLimOsseo40    Number(05,00)      ,
		Get
			LimOsseo40 = meqiLimOsseo40
		End Get
		Set(ByVal Value As Short)
			meqiLimOsseo40 = Value
		End Set
	End Property

	Public Property LimOsseo60() As Short 'eqiLimOsseo60    Number(05,00)      ,
		Get
			LimOsseo60 = meqiLimOsseo60
		End Get
		Set(ByVal Value As Short)
			meqiLimOsseo60 = Value
		End Set
	End Property

	Public Property LimOsseo80() As Short 'eqiLimOsseo80    Number(05,00)      ,
		Get
			LimOsseo80 = meqiLimOsseo80
		End Get
		Set(ByVal Value As Short)
			meqiLimOsseo80 = Value
		End Set
	End Property

	Public Property LimOsseo120() As Short 'eqiLimOsseo120   Number(05,00)      ,
		Get
			LimOsseo120 = meqiLimOsseo120
		End Get
		Set(ByVal Value As Short)
			meqiLimOsseo120 = Value
		End Set
	End Property

	Public Property LimOsseo160() As Short 'eqiLimOsseo160   Number(05,00)      ,
		Get
			LimOsseo160 = meqiLimOsseo160
		End Get
		Set(ByVal Value As Short)
			meqiLimOsseo160 = Value
		End Set
	End Property

	Public Property LimAereo120() As Short 'eqiLimAereo120   Number(05,00)      ,
		Get
			LimAereo120 = meqiLimAereo120
		End Get
		Set(ByVal Value As Short)
			meqiLimAereo120 = Value
		End Set
	End Property

	Public Property LimAereo160() As Short 'eqiLimAereo160   Number(05,00)      ,
		Get
			LimAereo160 = meqiLimAereo160
		End Get
		Set(ByVal Value As Short)
			meqiLimAereo160 = Value
		End Set
	End Property

	Public Property ExtValidadeCil() As Short 'eqiExtValidadeCil Number(05,00)      , -- Campos de Conteúdo de extintores
		Get
			ExtValidadeCil = meqiExtValidadeCil
		End Get
		Set(ByVal Value As Short)
			meqiExtValidadeCil = Value
		End Set
	End Property

	Public Property ExtValidadeTH() As Short 'eqiExtValidadeTH  Number(05,00)      ,       -- Mesma descrição para as varias telas de Equipamentos
		Get
			ExtValidadeTH = meqiExtValidadeTH
		End Get
		Set(ByVal Value As Short)
			meqiExtValidadeTH = Value
		End Set
	End Property

	Public Property ExtValidadeInspecao() As Short 'eqiExtValidadeInspecao Number(05,00)  ,    -- Poderia ser utilizado Ext. mesmo, mas para diferenciar
		Get
			ExtValidadeInspecao = meqiExtValidadeInspecao
		End Get
		Set(ByVal Value As Short)
			meqiExtValidadeInspecao = Value
		End Set
	End Property

	Public Property MangValidadeInspecao() As Short 'eqiMangValidadeInspecao Number(05,00) ,    -- do extintor, para Mang. colocamos Mang...
		Get
			MangValidadeInspecao = meqiMangValidadeInspecao
		End Get
		Set(ByVal Value As Short)
			meqiMangValidadeInspecao = Value
		End Set
	End Property

	Public Property MangValidadeTH() As Short 'eqiMangValidadeTH Number(05,00)      ,
		Get
			MangValidadeTH = meqiMangValidadeTH
		End Get
		Set(ByVal Value As Short)
			meqiMangValidadeTH = Value
		End Set
	End Property

	Public Property Reserva() As String 'eqiReserva         Char(10)           ,
		Get
			Reserva = meqiReserva
		End Get
		Set(ByVal Value As String)
			meqiReserva = Value
		End Set
	End Property

	Public Property TpValidade() As Short 'eqiTpValidade     Number(01,00)       not null, -- Os campos recebem tp, porque são armazenados nesse campo em dias
		Get
			TpValidade = meqiTpValidade
		End Get
		Set(ByVal Value As Short)
			meqiTpValidade = Value
		End Set
	End Property

	Public Property ExtTpValidadeCil() As Short 'eqiExtTpValidadeCil Number(01,00)      ,
		Get
			ExtTpValidadeCil = meqiExtTpValidadeCil
		End Get
		Set(ByVal Value As Short)
			meqiExtTpValidadeCil = Value
		End Set
	End Property

	Public Property ExtTpValidadeTH() As Short 'eqiExtTpValidadeTH  Number(01,00)      ,
		Get
			ExtTpValidadeTH = meqiExtTpValidadeTH
		End Get
		Set(ByVal Value As Short)
			meqiExtTpValidadeTH = Value
		End Set
	End Property

	Public Property ExtTpValidadeInspecao() As Short 'eqiExtTpValidadeInspecao Number(01,00) ,
		Get
			ExtTpValidadeInspecao = meqiExtTpValidadeInspecao
		End Get
		Set(ByVal Value As Short)
			meqiExtTpValidadeInspecao = Value
		End Set
	End Property

	Public Property MangTpValidadeInspecao() As Short 'eqiMangTpValidadeInspecao Number(01,00) ,
		Get
			MangTpValidadeInspecao = meqiMangTpValidadeInspecao
		End Get
		Set(ByVal Value As Short)
			meqiMangTpValidadeInspecao = Value
		End Set
	End Property

	Public Property MangTpValidadeTH() As Short 'eqiMangTpValidadeTH Number(01,00)      ,
		Get
			MangTpValidadeTH = meqiMangTpValidadeTH
		End Get
		Set(ByVal Value As Short)
			meqiMangTpValidadeTH = Value
		End Set
	End Property

	Public Property NroCA() As String 'eqiNroCA           Char(15)           ,
		Get
			NroCA = meqiNroCA
		End Get
		Set(ByVal Value As String)
			meqiNroCA = Value
		End Set
	End Property

	''' <summary>
	''' Accepts any value, and Salva decides between NULL and a formatted date. The insert branch
	''' writes NULL only for a blank value; the update branch writes NULL for anything IsDate6
	''' rejects. Example: "abc" goes to the formatter on insert but becomes NULL on update.
	''' </summary>
	Public Property ValidadeCA() As Object 'eqiValidadeCA       DateTime           ,
		Get
			ValidadeCA = meqiValidadeCA
		End Get
		Set(ByVal Value As Object)
			meqiValidadeCA = Value
		End Set
	End Property

	Public Property NroCRF() As String 'eqiNroCRF          Char(15)           ,
		Get
			NroCRF = meqiNroCRF
		End Get
		Set(ByVal Value As String)
			meqiNroCRF = Value
		End Set
	End Property

	Public Property ValidadeCRF() As Object 'eqiValidadeCRF      DateTime           ,
		Get
			ValidadeCRF = meqiValidadeCRF
		End Get
		Set(ByVal Value As Object)
			meqiValidadeCRF = Value
		End Set
	End Property

	Public Property NroCRI() As String 'eqiNroCRI          Char(15)           ,
		Get
			NroCRI = meqiNroCRI
		End Get
		Set(ByVal Value As String)
			meqiNroCRI = Value
		End Set
	End Property

	Public Property ValidadeCRI() As Object 'eqiValidadeCRI      DateTime           ,
		Get
			ValidadeCRI = meqiValidadeCRI
		End Get
		Set(ByVal Value As Object)
			meqiValidadeCRI = Value
		End Set
	End Property

	Public Property DescrEquipamento1() As String 'eqiDescrEquipamento1 Char(60) ,
		Get
			DescrEquipamento1 = meqiDescrEquipamento1
		End Get
		Set(ByVal Value As String)
			meqiDescrEquipamento1 = Value
		End Set
	End Property

	Public Property DescrEquipamento2() As String 'eqiDescrEquipamento2 Char(60) ,
		Get
			DescrEquipamento2 = meqiDescrEquipamento2
		End Get
		Set(ByVal Value As String)
			meqiDescrEquipamento2 = Value
		End Set
	End Property

	Public Property DescrEquipamento3() As String 'eqiDescrEquipamento3 Char(60) ,
		Get
			DescrEquipamento3 = meqiDescrEquipamento3
		End Get
		Set(ByVal Value As String)
			meqiDescrEquipamento3 = Value
		End Set
	End Property

	Public Property DescrEquipamento4() As String 'eqiDescrEquipamento4 Char(60) ,
		Get
			DescrEquipamento4 = meqiDescrEquipamento4
		End Get
		Set(ByVal Value As String)
			meqiDescrEquipamento4 = Value
		End Set
	End Property

	Public Property ExtNroCilindro() As String 'eqiExtNroCilindro Char(20)           , -- Campos de Conteúdo de Extintor
		Get
			ExtNroCilindro = meqiExtNroCilindro
		End Get
		Set(ByVal Value As String)
			meqiExtNroCilindro = Value
		End Set
	End Property

	''' <summary>
	''' Salva formats this through CR_DesformatVlr by way of the property getter, and sMoveDados
	''' loads it through CR_fFormataValor; a NULL loads as 0.
	''' </summary>
	Public Property ExtCapacidade() As Double 'eqiExtCapacidade   Number(11,02)      ,
		Get
			ExtCapacidade = meqiExtCapacidade
		End Get
		Set(ByVal Value As Double)
			meqiExtCapacidade = Value
		End Set
	End Property

	Public Property ExtTipoCapacidade() As String 'eqiExtTipoCapacidade Char(01)     ,
		Get
			ExtTipoCapacidade = meqiExtTipoCapacidade
		End Get
		Set(ByVal Value As String)
			meqiExtTipoCapacidade = Value
		End Set
	End Property

	Public Property ExtDataFabricacao() As Object 'eqiExtDataFabricacao DateTime    ,
		Get
			ExtDataFabricacao = meqiExtDataFabricacao
		End Get
		Set(ByVal Value As Object)
			meqiExtDataFabricacao = Value
		End Set
	End Property

	Public Property ExtTipoAgente() As String 'eqiExtTipoAgente  Char(04)            ,
		Get
			ExtTipoAgente = meqiExtTipoAgente
		End Get
		Set(ByVal Value As String)
			meqiExtTipoAgente = Value
		End Set
	End Property

	Public Property ExtClasseUso() As String 'eqiExtClasseUso    Char(01)            ,
		Get
			ExtClasseUso = meqiExtClasseUso
		End Get
		Set(ByVal Value As String)
			meqiExtClasseUso = Value
		End Set
	End Property

	Public Property MangDiametro() As String 'eqiMangDiametro    Char(06)            ,-- Campos de Conteúdo de Mangueira
		Get
			MangDiametro = meqiMangDiametro
		End Get
		Set(ByVal Value As String)
			meqiMangDiametro = Value
		End Set
	End Property

	Public Property Obs1() As String 'eqiObs1             Char(80)           ,
		Get
			Obs1 = meqiObs1
		End Get
		Set(ByVal Value As String)
			meqiObs1 = Value
		End Set
	End Property

	Public Property Obs2() As String 'eqiObs2             Char(80)           ,
		Get
			Obs2 = meqiObs2
		End Get
		Set(ByVal Value As String)
			meqiObs2 = Value
		End Set
	End Property

	Public Property Obs3() As String 'eqiObs3             Char(80)           ,
		Get
			Obs3 = meqiObs3
		End Get
		Set(ByVal Value As String)
			meqiObs3 = Value
		End Set
	End Property

	Public Property Obs4() As String 'eqiObs4             Char(80)           ,
		Get
			Obs4 = meqiObs4
		End Get
		Set(ByVal Value As String)
			meqiObs4 = Value
		End Set
	End Property

	''' <summary>
	''' Same path as ExtCapacidade: CR_DesformatVlr when saving, CR_fFormataValor when loading, and
	''' 0 for NULL.
	''' </summary>
	Public Property ValorUnitario() As Double 'eqiValorUnitario  Number(12,02)      ,
		Get
			ValorUnitario = meqiValorUnitario
		End Get
		Set(ByVal Value As Double)
			meqiValorUnitario = Value
		End Set
	End Property

	Public Property CodFabricante() As String 'eqiCodFabricante  Char(04)            ,
		Get
			CodFabricante = meqiCodFabricante
		End Get
		Set(ByVal Value As String)
			meqiCodFabricante = Value
		End Set
	End Property

	Public Property EquipDescartavel() As Short 'eqiEquipDescartavel Number(02,00)   ,
		Get
			EquipDescartavel = meqiEquipDescartavel
		End Get
		Set(ByVal Value As Short)
			meqiEquipDescartavel = Value
		End Set
	End Property

	Public Property GrupoEquipamento() As Short 'eqiGrupoEquipamento Number(02,00)   ,
		Get
			GrupoEquipamento = meqiGrupoEquipamento
		End Get
		Set(ByVal Value As Short)
			meqiGrupoEquipamento = Value
		End Set
	End Property

	''' <summary>
	''' The instance uses this connection for every query but never closes it; Class_Terminate_VB6
	''' releases only the recordset.
	''' </summary>
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal VNovoValor As ADODB.Connection)
			mvarCn = VNovoValor
			' This side effect makes assignment order matter. BD followed by TotalSet = False
			' gives a single-key MontaSet; TotalSet = False followed by BD gives a whole-company
			' one.
			mvarTotalSet = True
		End Set
	End Property

	''' <summary>
	''' Status of the last MontaSet, LeProximo, sMoveDados, Salva or Exclui: 0 success, 1 no row, 2
	''' failure or missing setup, 15 insert refused because the key exists, 45 update refused
	''' because it does not. BuscaChave leaves it unchanged.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property

	''' <summary>
	''' False restricts MontaSet to the current CodEquipamento; True lists every equipment of the
	''' company.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mvarTotalSet = Value
		End Set
	End Property

	''' <summary>
	''' Must be set before MontaSet or BuscaChave, since New leaves the -1 marker in place.
	''' </summary>
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			mvarTipoBanco = Value
		End Set
	End Property

	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mvarOrdemSet = Value
		End Set
	End Property

	Public WriteOnly Property BDEsquema() As String
		Set(ByVal Value As String)
			mvarBDEsquema = Value
			' An empty schema leaves table names unqualified. Example: "dbo" becomes "dbo." and
			' queries read dbo.EQUIPAMENTO, while "dbo." is kept as given.
			If mvarBDEsquema <> "" Then
				If VB.Right(mvarBDEsquema, 1) <> "." Then
					mvarBDEsquema = mvarBDEsquema & "."
				End If
			End If
		End Set
	End Property

	'    Métodos utilizados nas regras de negócio.
	'***********************************************
	Public Sub MontaSet()
		' MontaSet opens the browsing recordset that LeProximo walks, and loads its first row into
		' the properties.
		Dim SQL As String
		SQL = ""
		' These setup checks run before the error handler is armed. A missing connection or
		' TipoBanco therefore shows a message box and returns 2 without calling CR_TrataErros.
		If mvarCn Is Nothing Then
			MsgBox6("oEquipSeg:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		ElseIf mvarTipoBanco = -1 Then 
			MsgBox6("oEquipSeg:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If

		On Error GoTo MontaSet_Err

		' The previous query's recordset is closed before it is replaced, so repeated MontaSet
		' calls do not pile up open recordsets.
		If Not (mvarDset Is Nothing) Then
			mvarDset.Close()
			mvarDset = Nothing
		End If

		' mvarBDEsquema already ends in a dot when set, so it is joined directly to the table
		' name.
		SQL = "SELECT * FROM " & mvarBDEsquema & "EQUIPAMENTO"
		SQL = SQL & " WHERE "

		' Quotes are doubled inside the literal so the value stays one SQL string. Example: a
		' company code A'B is sent as 'A''B'.
		SQL = SQL & " eqiCodEmpresa ='" & Replace(meqiCodEmpresa, "'", "''") & "'"
		' The equipment filter is added only in single-key mode; True, which assigning BD sets,
		' returns all rows of the company.
		If mvarTotalSet = False Then
			SQL = SQL & " AND eqiCodEquipamento ='" & Replace(meqiCodEquipamento, "'", "''") & "'"
		End If
		' Every ordering ends with eqiCodEquipamento, so rows with equal denomination, type or
		' NroCA come back in a fixed order for LeProximo.
		If mvarOrdemSet = 0 Then
			SQL = SQL & " ORDER BY eqiCodEquipamento ASC"
		ElseIf mvarOrdemSet = 1 Then 
			SQL = SQL & " ORDER BY eqiDenominacao ASC, eqiCodEquipamento ASC"
		ElseIf mvarOrdemSet = 2 Then 
			SQL = SQL & " ORDER BY eqiTipoEquipamento ASC, eqiCodEquipamento ASC"
		Else
			SQL = SQL & " ORDER BY eqiNroCA ASC, eqiCodEquipamento ASC"
		End If

		' The recordset stays in mvarDset after the method returns so that LeProximo can continue
		' from it.
		mvarDset = mvarCn.Execute(SQL)

		' With no match the properties keep whatever values they held before and Retorno is 1.
		' With a match sMoveDados copies the first row and sets Retorno to 0.
		If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			sMoveDados()
		End If

		Exit Sub
MontaSet_Err: 
		' Errors raised after the checks land here: the shared handler reports them and Retorno
		' becomes 2.
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
	End Sub

	''' <summary>
	''' Checks whether a row with the current company and equipment codes exists, without loading
	''' its columns into the properties. The answer is returned and also stored for Salva, and
	''' mvarBuscaChave records that the check ran.
	''' </summary>
	Public Function BuscaChave() As Boolean
		Dim SQL As String
		Dim RR As ADODB.Recordset
		SQL = ""

		' Returning here leaves mvarBuscaChave as it was, so a Salva after this early exit
		' proceeds only if an earlier check succeeded.
		If mvarTipoBanco = -1 Then 
			MsgBox6("oEquipSeg:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
			Exit Function
		End If


		On Error GoTo BuscaChave_Err


		SQL = "SELECT * FROM " & mvarBDEsquema & "EQUIPAMENTO"
		SQL = SQL & " WHERE "

		SQL = SQL & " eqiCodEmpresa ='" & Replace(meqiCodEmpresa, "'", "''") & "'"
		SQL = SQL & " AND eqiCodEquipamento ='" & Replace(meqiCodEquipamento, "'", "''") & "'"

		' A separate local recordset is used so that the browsing recordset in mvarDset keeps its
		' position.
		RR = mvarCn.Execute(SQL)

		' EOF right after opening means no row has this key.
		If RR.EOF Then
			mvarChaveExiste = False
			BuscaChave = False
		Else
			mvarChaveExiste = True
			BuscaChave = True
		End If

		mvarBuscaChave = True

' Reached both by falling through after success and by Resume from the error handler, so the
' temporary recordset is closed on either path.
BuscaChave_Exit: 
		If Not (RR Is Nothing) Then
			RR.Close()
		End If
		RR = Nothing
		Exit Function
BuscaChave_Err: 
		' On error the flag is cleared, so Salva refuses until a check succeeds, and the function
		' reports False.
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")
		mvarBuscaChave = False
		BuscaChave = False
		Resume BuscaChave_Exit
	End Function

	''' <summary>
	''' Writes the properties to the table as an INSERT or an UPDATE, chosen from pModo together
	''' with the result of the last BuscaChave. Retorno is 0 when the statement ran, 2 on error or a
	''' missing check, and 15 or 45 when the mode and the key check disagree.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		Dim SQL As String
		'---------------------------------------------------------------
		'- Operação básica de alteração e inserção de registro
		'- como parâmetro deve ser passado:
		'- 1 (um) para indicar uma operação de inserção de registro
		'- 0 (zero) para uma alteração de dados
		'---------------------------------------------------------------
		SQL = ""

		' BuscaChave must have completed first; this is the only setup Salva tests before building
		' SQL.
		If mvarBuscaChave = False Then
			MsgBox6("oEquipSeg:Método BuscaChave não executado!", MsgBoxStyle.Critical, "Método: Salva")
			mvarRetorno = 2
			Exit Sub
		End If

		On Error GoTo Salva_Err


		' Reconciles the requested mode with the key check. Key absent and pModo 1 inserts; key
		' absent and any other pModo stops with 45; key present and pModo 1 stops with 15; key
		' present and any other pModo updates. Example: pModo 2 on an existing key is rewritten to
		' 0 and becomes an update.
		If mvarChaveExiste = False Then
			If pModo = 1 Then
				pModo = 1
			Else
				mvarRetorno = 45
				Exit Sub
			End If
		Else
			If pModo = 1 Then
				mvarRetorno = 15
				Exit Sub
			Else
				pModo = 0
			End If
		End If

		' pModo is ByVal, so the rewrites above affect only this call.
		If pModo = 1 Then 'Inclusão

			' The column list and the VALUES list below are matched by position, so a new column
			' needs its value added at the same place in both lists.
			SQL = "INSERT INTO " & mvarBDEsquema & "EQUIPAMENTO("
			SQL = SQL & "eqiCodEmpresa,"
			SQL = SQL & "eqiCodEquipamento,"
			SQL = SQL & "eqiDenominacao,"
			SQL = SQL & "eqiTipoEquipamento,"
			SQL = SQL & "eqiValidadeEquipamento,"
			SQL = SQL & "eqiReserva,"
			SQL = SQL & "eqiTpValidade,"
			SQL = SQL & "eqiNroCA,"
			SQL = SQL & "eqiValidadeCA,"
			SQL = SQL & "eqiNroCRF,"
			SQL = SQL & "eqiValidadeCRF,"
			SQL = SQL & "eqiNroCRI,"
			SQL = SQL & "eqiValidadeCRI,"
			SQL = SQL & "eqiDescrEquipamento1,"
			SQL = SQL & "eqiDescrEquipamento2,"
			SQL = SQL & "eqiDescrEquipamento3,"
			SQL = SQL & "eqiDescrEquipamento4,"
			SQL = SQL & "eqiExtNroCilindro,"
			SQL = SQL & "eqiExtCapacidade,"
			SQL = SQL & "eqiExtTipoCapacidade,"
			SQL = SQL & "eqiExtDataFabricacao,"
			SQL = SQL & "eqiExtTipoAgente,"
			SQL = SQL & "eqiExtClasseUso,"
			SQL = SQL & "eqiMangDiametro,"
			SQL = SQL & "eqiObs1,"
			SQL = SQL & "eqiObs2,"
			SQL = SQL & "eqiObs3,"
			SQL = SQL & "eqiObs4,"
			SQL = SQL & "eqiValorUnitario,"
			SQL = SQL & "eqiCodFabricante,"
			SQL = SQL & "eqiEquipDescartavel,"
			SQL = SQL & "eqiGrupoEquipamento,"

			SQL = SQL & "eqiExtValidadeCil,"
			SQL = SQL & "eqiExtTpValidadeCil,"
			SQL = SQL & "eqiExtValidadeTH,"
			SQL = SQL & "eqiExtTpValidadeTH,"
			SQL = SQL & "eqiExtValidadeInspecao,"
			SQL = SQL & "eqiExtTpValidadeInspecao,"
			SQL = SQL & "eqiMangValidadeTH,"
			SQL = SQL & "eqiMangTpValidadeTH,"
			SQL = SQL & "eqiMangValidadeInspecao,"
			SQL = SQL & "eqiMangTpValidadeInspecao,"
			SQL = SQL & "eqiLimAereo025,"
			SQL = SQL & "eqiLimAereo05,"
			SQL = SQL & "eqiLimAereo10,"
			SQL = SQL & "eqiLimAereo20,"
			SQL = SQL & "eqiLimAereo30,"
			SQL = SQL & "eqiLimAereo40,"
			SQL = SQL & "eqiLimAereo60,"
			SQL = SQL & "eqiLimAereo80,"
			SQL = SQL & "eqiLimAereo120,"
			SQL = SQL & "eqiLimAereo160,"
			SQL = SQL & "eqiLimOsseo025,"
			SQL = SQL & "eqiLimOsseo05,"
			SQL = SQL & "eqiLimOsseo10,"
			SQL = SQL & "eqiLimOsseo20,"
			SQL = SQL & "eqiLimOsseo30,"
			SQL = SQL & "eqiLimOsseo40,"
			SQL = SQL & "eqiLimOsseo60,"
			SQL = SQL & "eqiLimOsseo80,"
			SQL = SQL & "eqiLimOsseo120,"
			SQL = SQL & "eqiLimOsseo160,"

			SQL = SQL & "eqiESReqEPIMedProtecao,"
			SQL = SQL & "eqiESReqEPICodFuncionamento,"
			SQL = SQL & "eqiESReqEPIPrazoValidade,"
			SQL = SQL & "eqiESReqEPIPeriodoTroca,"
			SQL = SQL & "eqiESReqEPIHigienizacao)"

			SQL = SQL & " VALUES ("
			' Key and code columns are escaped by doubling quotes, free-text columns go through
			' CR_fCheckTexto instead, and short integers are written with CStr and no quotes.
			SQL = SQL & "'" & Replace(meqiCodEmpresa, "'", "''") & "',"
			SQL = SQL & "'" & Replace(meqiCodEquipamento, "'", "''") & "',"
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiDenominacao)) & "',"
			SQL = SQL & "'" & Replace(meqiTipoEquipamento, "'", "''") & "',"
			SQL = SQL & CStr(meqiValidadeEquipamento) & ","
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiReserva)) & "',"
			SQL = SQL & CStr(meqiTpValidade) & ","
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiNroCA)) & "',"
			' Only blank dates become NULL here; any other value, including text that is not a
			' date, is passed to CR_FormatDataEdit with the database type. Dates loaded as NULL by
			' sMoveDados are "" and so go back as NULL.
			If Trim(meqiValidadeCA) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CR77Lib.oLib.CR_FormatDataEdit(meqiValidadeCA, CShort(mvarTipoBanco), "") & ","
			End If
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiNroCRF)) & "',"
			If Trim(meqiValidadeCRF) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CR77Lib.oLib.CR_FormatDataEdit(meqiValidadeCRF, CShort(mvarTipoBanco), "") & ","
			End If
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiNroCRI)) & "',"
			If Trim(meqiValidadeCRI) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CR77Lib.oLib.CR_FormatDataEdit(meqiValidadeCRI, CShort(mvarTipoBanco), "") & ","
			End If
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiDescrEquipamento1)) & "',"
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiDescrEquipamento2)) & "',"
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiDescrEquipamento3)) & "',"
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiDescrEquipamento4)) & "',"
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiExtNroCilindro)) & "',"
			' Double values go through CR_DesformatVlr, which reads the public property rather
			' than the field.
			SQL = SQL & CR77Lib.oLib.CR_DesformatVlr(ExtCapacidade) & ","
			SQL = SQL & "'" & Replace(meqiExtTipoCapacidade, "'", "''") & "',"
			If Trim(meqiExtDataFabricacao) = "" Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CR77Lib.oLib.CR_FormatDataEdit(meqiExtDataFabricacao, CShort(mvarTipoBanco), "") & ","
			End If
			SQL = SQL & "'" & Replace(meqiExtTipoAgente, "'", "''") & "',"
			SQL = SQL & "'" & Replace(meqiExtClasseUso, "'", "''") & "',"
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiMangDiametro)) & "',"
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiObs1)) & "',"
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiObs2)) & "',"
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiObs3)) & "',"
			SQL = SQL & "'" & CR77Lib.oLib.CR_fCheckTexto((meqiObs4)) & "',"
			SQL = SQL & CR77Lib.oLib.CR_DesformatVlr(ValorUnitario) & ","
			SQL = SQL & "'" & Replace(meqiCodFabricante, "'", "''") & "',"
			SQL = SQL & CStr(meqiEquipDescartavel) & ","
			SQL = SQL & CStr(meqiGrupoEquipamento) & ","


			SQL = SQL & CStr(meqiExtValidadeCil) & ","
			SQL = SQL & CStr(meqiExtTpValidadeCil) & ","
			SQL = SQL & CStr(meqiExtValidadeTH) & ","
			SQL = SQL & CStr(meqiExtTpValidadeTH) & ","
			SQL = SQL & CStr(meqiExtValidadeInspecao) & ","
			SQL = SQL & CStr(meqiExtTpValidadeInspecao) & ","
			SQL = SQL & CStr(meqiMangValidadeTH) & ","
			SQL = SQL & CStr(meqiMangTpValidadeTH) & ","
			SQL = SQL & CStr(meqiMangValidadeInspecao) & ","
			SQL = SQL & CStr(meqiMangTpValidadeInspecao) & ","
			' 9999 is the marker sMoveDados stores for a NULL limit, so a row that is read and
			' saved unchanged keeps its NULL limits. Example: LimAereo025 = 9999 writes NULL, and
			' LimAereo025 = 25 writes 25.
			If meqiLimAereo025 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimAereo025) & ","
			End If
			If meqiLimAereo05 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimAereo05) & ","
			End If
			If meqiLimAereo10 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimAereo10) & ","
			End If
			If meqiLimAereo20 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimAereo20) & ","
			End If
			If meqiLimAereo30 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimAereo30) & ","
			End If
			If meqiLimAereo40 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimAereo40) & ","
			End If
			If meqiLimAereo60 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimAereo60) & ","
			End If
			If meqiLimAereo80 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimAereo80) & ","
			End If
			If meqiLimAereo120 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimAereo120) & ","
			End If
			If meqiLimAereo160 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimAereo160) & ","
			End If
			If meqiLimOsseo025 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimOsseo025) & ","
			End If
			If meqiLimOsseo05 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimOsseo05) & ","
			End If
			If meqiLimOsseo10 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimOsseo10) & ","
			End If
			If meqiLimOsseo20 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimOsseo20) & ","
			End If
			If meqiLimOsseo30 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimOsseo30) & ","
			End If
			If meqiLimOsseo40 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimOsseo40) & ","
			End If
			If meqiLimOsseo60 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimOsseo60) & ","
			End If
			If meqiLimOsseo80 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimOsseo80) & ","
			End If
			If meqiLimOsseo120 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimOsseo120) & ","
			End If
			If meqiLimOsseo160 = 9999 Then
				SQL = SQL & "NULL,"
			Else
				SQL = SQL & CStr(meqiLimOsseo160) & ","
			End If

			SQL = SQL & CStr(meqiESReqEPIMedProtecao) & ","
			SQL = SQL & CStr(meqiESReqEPICodFuncionamento) & ","
			SQL = SQL & CStr(meqiESReqEPIPrazoValidade) & ","
			SQL = SQL & CStr(meqiESReqEPIPeriodoTroca) & ","
			' The last value closes the parenthesis instead of taking a comma.
			SQL = SQL & CStr(meqiESReqEPIHigienizacao) & ")"

		Else
			' The key columns are not in the SET list, so an update never moves the key; the WHERE
			' at the end selects the row by it.
			SQL = "UPDATE " & mvarBDEsquema & "EQUIPAMENTO SET "
			SQL = SQL & "eqiDenominacao ='" & CR77Lib.oLib.CR_fCheckTexto((meqiDenominacao)) & "',"
			SQL = SQL & "eqiTipoEquipamento ='" & Replace(meqiTipoEquipamento, "'", "''") & "',"
			SQL = SQL & "eqiValidadeEquipamento = " & CStr(meqiValidadeEquipamento) & ","
			SQL = SQL & "eqiReserva ='" & CR77Lib.oLib.CR_fCheckTexto((meqiReserva)) & "',"
			SQL = SQL & "eqiTpValidade = " & CStr(meqiTpValidade) & ","
			SQL = SQL & "eqiNroCA ='" & CR77Lib.oLib.CR_fCheckTexto((meqiNroCA)) & "',"
			' The update branch tests with IsDate6 rather than for blanks, so any value that is
			' not a date, blank or not, is written as NULL.
			If Not IsDate6(meqiValidadeCA) Then
				SQL = SQL & "eqiValidadeCA = NULL,"
			Else
				SQL = SQL & "eqiValidadeCA = " & CR77Lib.oLib.CR_FormatDataEdit(meqiValidadeCA, CShort(mvarTipoBanco), "") & ","
			End If
			SQL = SQL & "eqiNroCRF ='" & CR77Lib.oLib.CR_fCheckTexto((meqiNroCRF)) & "',"
			If Not IsDate6(meqiValidadeCRF) Then
				SQL = SQL & "eqiValidadeCRF = NULL,"
			Else
				SQL = SQL & "eqiValidadeCRF = " & CR77Lib.oLib.CR_FormatDataEdit(meqiValidadeCRF, CShort(mvarTipoBanco), "") & ","
			End If
			SQL = SQL & "eqiNroCRI ='" & CR77Lib.oLib.CR_fCheckTexto((meqiNroCRI)) & "',"
			If Not IsDate6(meqiValidadeCRI) Then
				SQL = SQL & "eqiValidadeCRI = NULL,"
			Else
				SQL = SQL & "eqiValidadeCRI = " & CR77Lib.oLib.CR_FormatDataEdit(meqiValidadeCRI, CShort(mvarTipoBanco), "") & ","
			End If
			SQL = SQL & "eqiDescrEquipamento1 ='" & CR77Lib.oLib.CR_fCheckTexto((meqiDescrEquipamento1)) & "',"
			SQL = SQL & "eqiDescrEquipamento2 ='" & CR77Lib.oLib.CR_fCheckTexto((meqiDescrEquipamento2)) & "',"
			SQL = SQL & "eqiDescrEquipamento3 ='" & CR77Lib.oLib.CR_fCheckTexto((meqiDescrEquipamento3)) & "',"
			SQL = SQL & "eqiDescrEquipamento4 ='" & CR77Lib.oLib.CR_fCheckTexto((meqiDescrEquipamento4)) & "',"
			SQL = SQL & "eqiExtNroCilindro ='" & CR77Lib.oLib.CR_fCheckTexto((meqiExtNroCilindro)) & "',"
			SQL = SQL & "eqiExtCapacidade = " & CR77Lib.oLib.CR_DesformatVlr(ExtCapacidade) & ","
			SQL = SQL & "eqiExtTipoCapacidade ='" & Replace(meqiExtTipoCapacidade, "'", "''") & "',"
			If Not IsDate6(meqiExtDataFabricacao) Then
				SQL = SQL & "eqiExtDataFabricacao = NULL,"
			Else
				SQL = SQL & "eqiExtDataFabricacao = " & CR77Lib.oLib.CR_FormatDataEdit(meqiExtDataFabricacao, CShort(mvarTipoBanco), "") & ","
			End If
			SQL = SQL & "eqiExtTipoAgente ='" & Replace(meqiExtTipoAgente, "'", "''") & "',"
			SQL = SQL & "eqiExtClasseUso ='" & Replace(meqiExtClasseUso, "'", "''") & "',"
			SQL = SQL & "eqiMangDiametro = '" & CR77Lib.oLib.CR_fCheckTexto((meqiMangDiametro)) & "',"
			SQL = SQL & "eqiObs1 ='" & CR77Lib.oLib.CR_fCheckTexto((meqiObs1)) & "',"
			SQL = SQL & "eqiObs2 ='" & CR77Lib.oLib.CR_fCheckTexto((meqiObs2)) & "',"
			SQL = SQL & "eqiObs3 ='" & CR77Lib.oLib.CR_fCheckTexto((meqiObs3)) & "',"
			SQL = SQL & "eqiObs4 ='" & CR77Lib.oLib.CR_fCheckTexto((meqiObs4)) & "',"
			SQL = SQL & "eqiValorUnitario = " & CR77Lib.oLib.CR_DesformatVlr(ValorUnitario) & ","
			SQL = SQL & "eqiCodFabricante ='" & Replace(meqiCodFabricante, "'", "''") & "',"
			SQL = SQL & "eqiEquipDescartavel = " & CStr(meqiEquipDescartavel) & ","
			SQL = SQL & "eqiGrupoEquipamento = " & CStr(meqiGrupoEquipamento) & ","

			SQL = SQL & "eqiExtValidadeCil = " & CStr(meqiExtValidadeCil) & ","
			SQL = SQL & "eqiExtTpValidadeCil = " & CStr(meqiExtTpValidadeCil) & ","
			SQL = SQL & "eqiExtValidadeTH = " & CStr(meqiExtValidadeTH) & ","
			SQL = SQL & "eqiExtTpValidadeTH = " & CStr(meqiExtTpValidadeTH) & ","
			SQL = SQL & "eqiExtValidadeInspecao = " & CStr(meqiExtValidadeInspecao) & ","
			SQL = SQL & "eqiExtTpValidadeInspecao = " & CStr(meqiExtTpValidadeInspecao) & ","
			SQL = SQL & "eqiMangValidadeTH = " & CStr(meqiMangValidadeTH) & ","
			SQL = SQL & "eqiMangTpValidadeTH = " & CStr(meqiMangTpValidadeTH) & ","
			SQL = SQL & "eqiMangValidadeInspecao = " & CStr(meqiMangValidadeInspecao) & ","
			SQL = SQL & "eqiMangTpValidadeInspecao = " & CStr(meqiMangTpValidadeInspecao) & ","
			' Same 9999-to-NULL mapping as the insert branch, so both paths store the limits
			' identically.
			If meqiLimAereo025 = 9999 Then
				SQL = SQL & "eqiLimAereo025 = NULL,"
			Else
				SQL = SQL & "eqiLimAereo025 = " & CStr(meqiLimAereo025) & ","
			End If
			If meqiLimAereo05 = 9999 Then
				SQL = SQL & "eqiLimAereo05 = NULL,"
			Else
				SQL = SQL & "eqiLimAereo05 = " & CStr(meqiLimAereo05) & ","
			End If
			If meqiLimAereo10 = 9999 Then
				SQL = SQL & "eqiLimAereo10 = NULL,"
			Else
				SQL = SQL & "eqiLimAereo10 = " & CStr(meqiLimAereo10) & ","
			End If
			If meqiLimAereo20 = 9999 Then
				SQL = SQL & "eqiLimAereo20 = NULL,"
			Else
				SQL = SQL & "eqiLimAereo20 = " & CStr(meqiLimAereo20) & ","
			End If
			If meqiLimAereo30 = 9999 Then
				SQL = SQL & "eqiLimAereo30 = NULL,"
			Else
				SQL = SQL & "eqiLimAereo30 = " & CStr(meqiLimAereo30) & ","
			End If
			If meqiLimAereo40 = 9999 Then
				SQL = SQL & "eqiLimAereo40 = NULL,"
			Else
				SQL = SQL & "eqiLimAereo40 = " & CStr(meqiLimAereo40) & ","
			End If
			If meqiLimAereo60 = 9999 Then
				SQL = SQL & "eqiLimAereo60 = NULL,"
			Else
				SQL = SQL & "eqiLimAereo60 = " & CStr(meqiLimAereo60) & ","
			End If
			If meqiLimAereo80 = 9999 Then
				SQL = SQL & "eqiLimAereo80 = NULL,"
			Else
				SQL = SQL & "eqiLimAereo80 = " & CStr(meqiLimAereo80) & ","
			End If
			If meqiLimAereo120 = 9999 Then
				SQL = SQL & "eqiLimAereo120 = NULL,"
			Else
				SQL = SQL & "eqiLimAereo120 = " & CStr(meqiLimAereo120) & ","
			End If
			If meqiLimAereo160 = 9999 Then
				SQL = SQL & "eqiLimAereo160 = NULL,"
			Else
				SQL = SQL & "eqiLimAereo160 = " & CStr(meqiLimAereo160) & ","
			End If
			If meqiLimOsseo025 = 9999 Then
				SQL = SQL & "eqiLimOsseo025 = NULL,"
			Else
				SQL = SQL & "eqiLimOsseo025 = " & CStr(meqiLimOsseo025) & ","
			End If
			If meqiLimOsseo05 = 9999 Then
				SQL = SQL & "eqiLimOsseo05 = NULL,"
			Else
				SQL = SQL & "eqiLimOsseo05 = " & CStr(meqiLimOsseo05) & ","
			End If
			If meqiLimOsseo10 = 9999 Then
				SQL = SQL & "eqiLimOsseo10 = NULL,"
			Else
				SQL = SQL & "eqiLimOsseo10 = " & CStr(meqiLimOsseo10) & ","
			End If
			If meqiLimOsseo20 = 9999 Then
				SQL = SQL & "eqiLimOsseo20 = NULL,"
			Else
				SQL = SQL & "eqiLimOsseo20 = " & CStr(meqiLimOsseo20) & ","
			End If
			If meqiLimOsseo30 = 9999 Then
				SQL = SQL & "eqiLimOsseo30 = NULL,"
			Else
				SQL = SQL & "eqiLimOsseo30 = " & CStr(meqiLimOsseo30) & ","
			End If
			If meqiLimOsseo40 = 9999 Then
				SQL = SQL & "eqiLimOsseo40 = NULL,"
			Else
				SQL = SQL & "eqiLimOsseo40 = " & CStr(meqiLimOsseo40) & ","
			End If
			If meqiLimOsseo60 = 9999 Then
				SQL = SQL & "eqiLimOsseo60 = NULL,"
			Else
				SQL = SQL & "eqiLimOsseo60 = " & CStr(meqiLimOsseo60) & ","
			End If
			If meqiLimOsseo80 = 9999 Then
				SQL = SQL & "eqiLimOsseo80 = NULL,"
			Else
				SQL = SQL & "eqiLimOsseo80 = " & CStr(meqiLimOsseo80) & ","
			End If
			If meqiLimOsseo120 = 9999 Then
				SQL = SQL & "eqiLimOsseo120 = NULL,"
			Else
				SQL = SQL & "eqiLimOsseo120 = " & CStr(meqiLimOsseo120) & ","
			End If
			If meqiLimOsseo160 = 9999 Then
				SQL = SQL & "eqiLimOsseo160 = NULL,"
			Else
				SQL = SQL & "eqiLimOsseo160 = " & CStr(meqiLimOsseo160) & ","
			End If

			SQL = SQL & "eqiESReqEPIMedProtecao = " & CStr(meqiESReqEPIMedProtecao) & ","
			SQL = SQL & "eqiESReqEPICodFuncionamento = " & CStr(meqiESReqEPICodFuncionamento) & ","
			SQL = SQL & "eqiESReqEPIPrazoValidade = " & CStr(meqiESReqEPIPrazoValidade) & ","
			SQL = SQL & "eqiESReqEPIPeriodoTroca = " & CStr(meqiESReqEPIPeriodoTroca) & ","
			' No trailing comma on the last assignment, since WHERE follows directly.
			SQL = SQL & "eqiESReqEPIHigienizacao = " & CStr(meqiESReqEPIHigienizacao)
			SQL = SQL & " WHERE "
			SQL = SQL & " eqiCodEmpresa ='" & Replace(meqiCodEmpresa, "'", "''") & "'"
			SQL = SQL & " AND eqiCodEquipamento ='" & Replace(meqiCodEquipamento, "'", "''") & "'"
		End If

		' adExecuteNoRecords tells ADO not to build a recordset. The number of rows affected is
		' not checked, so Retorno 0 means the statement ran.
		mvarCn.Execute(SQL, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)
		mvarRetorno = 0

Salva_Exit: 
		Exit Sub
Salva_Err: 
		' When the shared handler returns 4, execution resumes after the failing statement; if
		' that statement was Execute, the next line sets Retorno to 0. Any other answer sets
		' Retorno to 2 and leaves through Salva_Exit.
		If CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva") = 4 Then
			Resume Next
		End If
		mvarRetorno = 2
		Resume Salva_Exit
	End Sub

	''' <summary>
	''' Copies the current row of mvarDset into the fields and replaces each NULL with a neutral
	''' value: "" for text and dates, 0 for counts, codes and amounts, and 9999 for the limits so
	''' Salva can write them back as NULL. It runs after MontaSet or LeProximo has positioned the
	''' recordset, and sets Retorno to 0 when it reaches the end.
	''' </summary>
	Private Sub sMoveDados()

		On Error GoTo MoveDados_Err

		' Both guards return 1 without changing any field, which matches the no-row result of
		' MontaSet and LeProximo.
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If

		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If

		'eqiCodEmpresa     Char(04)            not null,
		If IsNull6(mvarDset.Fields("eqiCodEmpresa").Value) Then
			meqiCodEmpresa = ""
		Else
			meqiCodEmpresa = mvarDset.Fields("eqiCodEmpresa").Value
		End If

		'eqiCodEquipamento  Char(04)            not null,
		If IsNull6(mvarDset.Fields("eqiCodEquipamento").Value) Then
			meqiCodEquipamento = ""
		Else
			meqiCodEquipamento = mvarDset.Fields("eqiCodEquipamento").Value
		End If

		'eqiDenominacao     Char(40)            ,
		If IsNull6(mvarDset.Fields("eqiDenominacao").Value) Then
			meqiDenominacao = ""
		Else
			meqiDenominacao = mvarDset.Fields("eqiDenominacao").Value
		End If

		'eqiTipoEquipamento Char(04)            ,      -- Verificar Ch.382
		If IsNull6(mvarDset.Fields("eqiTipoEquipamento").Value) Then
			meqiTipoEquipamento = ""
		Else
			meqiTipoEquipamento = mvarDset.Fields("eqiTipoEquipamento").Value
		End If

		'eqiValidadeEquipamento Number(05,00)      ,       -- armazena em meses
		If IsNull6(mvarDset.Fields("eqiValidadeEquipamento").Value) Then
			meqiValidadeEquipamento = 0
		Else
			' The column value is converted to Short on assignment. A stored value outside -32768
			' to 32767 raises an overflow, which goes to MoveDados_Err.
			meqiValidadeEquipamento = mvarDset.Fields("eqiValidadeEquipamento").Value
		End If

		'eqiReserva         Char(10)           ,
		If IsNull6(mvarDset.Fields("eqiReserva").Value) Then
			meqiReserva = ""
		Else
			meqiReserva = mvarDset.Fields("eqiReserva").Value
		End If

		'eqiTpValidade     Number(01,00)       not null, -- Os campos recebem tp, porque são armazenados nesse campo em dias
		If IsNull6(mvarDset.Fields("eqiTpValidade").Value) Then
			meqiTpValidade = 0
		Else
			meqiTpValidade = mvarDset.Fields("eqiTpValidade").Value
		End If

		'eqiNroCA           Char(15)           ,
		If IsNull6(mvarDset.Fields("eqiNroCA").Value) Then
			meqiNroCA = ""
		Else
			meqiNroCA = mvarDset.Fields("eqiNroCA").Value
		End If

		'eqiValidadeCA       DateTime           ,
		If IsNull6(mvarDset.Fields("eqiValidadeCA").Value) Then
			' A NULL date becomes an empty string rather than Nothing. Salva's blank test on
			' insert and its IsDate6 test on update both turn it back into NULL.
			meqiValidadeCA = ""
		Else
			meqiValidadeCA = mvarDset.Fields("eqiValidadeCA").Value
		End If

		'eqiNroCRF          Char(15)           ,
		If IsNull6(mvarDset.Fields("eqiNroCRF").Value) Then
			meqiNroCRF = ""
		Else
			meqiNroCRF = mvarDset.Fields("eqiNroCRF").Value
		End If

		'eqiValidadeCRF      DateTime           ,
		If IsNull6(mvarDset.Fields("eqiValidadeCRF").Value) Then
			meqiValidadeCRF = ""
		Else
			meqiValidadeCRF = mvarDset.Fields("eqiValidadeCRF").Value
		End If

		'eqiNroCRI          Char(15)           ,
		If IsNull6(mvarDset.Fields("eqiNroCRI").Value) Then
			meqiNroCRI = ""
		Else
			meqiNroCRI = mvarDset.Fields("eqiNroCRI").Value
		End If

		'eqiValidadeCRI      DateTime           ,
		If IsNull6(mvarDset.Fields("eqiValidadeCRI").Value) Then
			meqiValidadeCRI = ""
		Else
			meqiValidadeCRI = mvarDset.Fields("eqiValidadeCRI").Value
		End If

		'eqiDescrEquipamento1 Char(60) ,
		If IsNull6(mvarDset.Fields("eqiDescrEquipamento1").Value) Then
			meqiDescrEquipamento1 = ""
		Else
			meqiDescrEquipamento1 = mvarDset.Fields("eqiDescrEquipamento1").Value
		End If

		'eqiDescrEquipamento2 Char(60) ,
		If IsNull6(mvarDset.Fields("eqiDescrEquipamento2").Value) Then
			meqiDescrEquipamento2 = ""
		Else
			meqiDescrEquipamento2 = mvarDset.Fields("eqiDescrEquipamento2").Value
		End If

		'eqiDescrEquipamento3 Char(60) ,
		If IsNull6(mvarDset.Fields("eqiDescrEquipamento3").Value) Then
			meqiDescrEquipamento3 = ""
		Else
			meqiDescrEquipamento3 = mvarDset.Fields("eqiDescrEquipamento3").Value
		End If

		'eqiDescrEquipamento4 Char(60) ,
		If IsNull6(mvarDset.Fields("eqiDescrEquipamento4").Value) Then
			meqiDescrEquipamento4 = ""
		Else
			meqiDescrEquipamento4 = mvarDset.Fields("eqiDescrEquipamento4").Value
		End If

		'eqiExtNroCilindro Char(20)           , -- Campos de Conteúdo de Extintor
		If IsNull6(mvarDset.Fields("eqiExtNroCilindro").Value) Then
			meqiExtNroCilindro = ""
		Else
			meqiExtNroCilindro = mvarDset.Fields("eqiExtNroCilindro").Value
		End If

		'eqiExtCapacidade   Number(11,02)      ,
		If IsNull6(mvarDset.Fields("eqiExtCapacidade").Value) Then
			meqiExtCapacidade = 0
		Else
			' Decimal columns pass through CR_fFormataValor before they land in the Double. A NULL
			' gives 0, so NULL and zero cannot be told apart after loading.
			meqiExtCapacidade = CR77Lib.oLib.CR_fFormataValor(mvarDset.Fields("eqiExtCapacidade").Value)
		End If

		'eqiExtTipoCapacidade Char(01)     ,
		If IsNull6(mvarDset.Fields("eqiExtTipoCapacidade").Value) Then
			meqiExtTipoCapacidade = ""
		Else
			meqiExtTipoCapacidade = mvarDset.Fields("eqiExtTipoCapacidade").Value
		End If

		'eqiExtDataFabricacao DateTime    ,
		If IsNull6(mvarDset.Fields("eqiExtDataFabricacao").Value) Then
			meqiExtDataFabricacao = ""
		Else
			meqiExtDataFabricacao = mvarDset.Fields("eqiExtDataFabricacao").Value
		End If

		'eqiExtTipoAgente  Char(04)            ,
		If IsNull6(mvarDset.Fields("eqiExtTipoAgente").Value) Then
			meqiExtTipoAgente = ""
		Else
			meqiExtTipoAgente = mvarDset.Fields("eqiExtTipoAgente").Value
		End If

		'eqiExtClasseUso    Char(01)            ,
		If IsNull6(mvarDset.Fields("eqiExtClasseUso").Value) Then
			meqiExtClasseUso = ""
		Else
			meqiExtClasseUso = mvarDset.Fields("eqiExtClasseUso").Value
		End If

		'eqiMangDiametro    Char(06)            ,-- Campos de Conteúdo de Mangueira
		If IsNull6(mvarDset.Fields("eqiMangDiametro").Value) Then
			meqiMangDiametro = ""
		Else
			meqiMangDiametro = mvarDset.Fields("eqiMangDiametro").Value
		End If

		'eqiObs1             Char(80)           ,
		If IsNull6(mvarDset.Fields("eqiObs1").Value) Then
			meqiObs1 = ""
		Else
			meqiObs1 = mvarDset.Fields("eqiObs1").Value
		End If

		'eqiObs2             Char(80)           ,
		If IsNull6(mvarDset.Fields("eqiObs2").Value) Then
			meqiObs2 = ""
		Else
			meqiObs2 = mvarDset.Fields("eqiObs2").Value
		End If

		'eqiObs3             Char(80)           ,
		If IsNull6(mvarDset.Fields("eqiObs3").Value) Then
			meqiObs3 = ""
		Else
			meqiObs3 = mvarDset.Fields("eqiObs3").Value
		End If

		'eqiObs4             Char(80)           ,
		If IsNull6(mvarDset.Fields("eqiObs4").Value) Then
			meqiObs4 = ""
		Else
			meqiObs4 = mvarDset.Fields("eqiObs4").Value
		End If

		'eqiValorUnitario  Number(12,02)      ,
		If IsNull6(mvarDset.Fields("eqiValorUnitario").Value) Then
			meqiValorUnitario = 0
		Else
			meqiValorUnitario = CR77Lib.oLib.CR_fFormataValor(mvarDset.Fields("eqiValorUnitario").Value)
		End If

		'eqiCodFabricante  Char(04)            ,
		If IsNull6(mvarDset.Fields("eqiCodFabricante").Value) Then
			meqiCodFabricante = ""
		Else
			meqiCodFabricante = mvarDset.Fields("eqiCodFabricante").Value
		End If

		'eqiEquipDescartavel Number(02,00)   ,
		If IsNull6(mvarDset.Fields("eqiEquipDescartavel").Value) Then
			meqiEquipDescartavel = 0
		Else
			meqiEquipDescartavel = mvarDset.Fields("eqiEquipDescartavel").Value
		End If

		'eqiGrupoEquipamento Number(02,00)   ,
		If IsNull6(mvarDset.Fields("eqiGrupoEquipamento").Value) Then
			meqiGrupoEquipamento = 0
		Else
			meqiGrupoEquipamento = mvarDset.Fields("eqiGrupoEquipamento").Value
		End If

		'eqiExtValidadeCil Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiExtValidadeCil").Value) Then
			meqiExtValidadeCil = 0
		Else
			meqiExtValidadeCil = mvarDset.Fields("eqiExtValidadeCil").Value
		End If

		'eqiExtTpValidadeCil Number(01,00)      ,
		If IsNull6(mvarDset.Fields("eqiExtTpValidadeCil").Value) Then
			meqiExtTpValidadeCil = 0
		Else
			meqiExtTpValidadeCil = mvarDset.Fields("eqiExtTpValidadeCil").Value
		End If

		'eqiExtValidadeTH  Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiExtValidadeTH").Value) Then
			meqiExtValidadeTH = 0
		Else
			meqiExtValidadeTH = mvarDset.Fields("eqiExtValidadeTH").Value
		End If

		'eqiExtTpValidadeTH  Number(01,00)      ,
		If IsNull6(mvarDset.Fields("eqiExtTpValidadeTH").Value) Then
			meqiExtTpValidadeTH = 0
		Else
			meqiExtTpValidadeTH = mvarDset.Fields("eqiExtTpValidadeTH").Value
		End If

		'eqiExtValidadeInspecao Number(05,00)  ,
		If IsNull6(mvarDset.Fields("eqiExtValidadeInspecao").Value) Then
			meqiExtValidadeInspecao = 0
		Else
			meqiExtValidadeInspecao = mvarDset.Fields("eqiExtValidadeInspecao").Value
		End If

		'eqiExtTpValidadeInspecao Number(01,00) ,
		If IsNull6(mvarDset.Fields("eqiExtTpValidadeInspecao").Value) Then
			meqiExtTpValidadeInspecao = 0
		Else
			meqiExtTpValidadeInspecao = mvarDset.Fields("eqiExtTpValidadeInspecao").Value
		End If

		'eqiMangValidadeTH Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiMangValidadeTH").Value) Then
			meqiMangValidadeTH = 0
		Else
			meqiMangValidadeTH = mvarDset.Fields("eqiMangValidadeTH").Value
		End If

		'eqiMangTpValidadeTH Number(01,00)      ,
		If IsNull6(mvarDset.Fields("eqiMangTpValidadeTH").Value) Then
			meqiMangTpValidadeTH = 0
		Else
			meqiMangTpValidadeTH = mvarDset.Fields("eqiMangTpValidadeTH").Value
		End If

		'eqiMangValidadeInspecao Number(05,00) ,
		If IsNull6(mvarDset.Fields("eqiMangValidadeInspecao").Value) Then
			meqiMangValidadeInspecao = 0
		Else
			meqiMangValidadeInspecao = mvarDset.Fields("eqiMangValidadeInspecao").Value
		End If

		'eqiMangTpValidadeInspecao Number(01,00) ,
		If IsNull6(mvarDset.Fields("eqiMangTpValidadeInspecao").Value) Then
			meqiMangTpValidadeInspecao = 0
		Else
			meqiMangTpValidadeInspecao = mvarDset.Fields("eqiMangTpValidadeInspecao").Value
		End If


		'eqiLimAereo025 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimAereo025").Value) Then
			' NULL limits load as 9999 rather than 0, so a stored 0 and a NULL stay distinct and
			' Salva can restore the NULL.
			meqiLimAereo025 = 9999
		Else
			meqiLimAereo025 = mvarDset.Fields("eqiLimAereo025").Value
		End If
		'eqiLimAereo05 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimAereo05").Value) Then
			meqiLimAereo05 = 9999
		Else
			meqiLimAereo05 = mvarDset.Fields("eqiLimAereo05").Value
		End If
		'eqiLimAereo10 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimAereo10").Value) Then
			meqiLimAereo10 = 9999
		Else
			meqiLimAereo10 = mvarDset.Fields("eqiLimAereo10").Value
		End If
		'eqiLimAereo20 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimAereo20").Value) Then
			meqiLimAereo20 = 9999
		Else
			meqiLimAereo20 = mvarDset.Fields("eqiLimAereo20").Value
		End If
		'eqiLimAereo30 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimAereo30").Value) Then
			meqiLimAereo30 = 9999
		Else
			meqiLimAereo30 = mvarDset.Fields("eqiLimAereo30").Value
		End If
		'eqiLimAereo40 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimAereo40").Value) Then
			meqiLimAereo40 = 9999
		Else
			meqiLimAereo40 = mvarDset.Fields("eqiLimAereo40").Value
		End If
		'eqiLimAereo60 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimAereo60").Value) Then
			meqiLimAereo60 = 9999
		Else
			meqiLimAereo60 = mvarDset.Fields("eqiLimAereo60").Value
		End If
		'eqiLimAereo80 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimAereo80").Value) Then
			meqiLimAereo80 = 9999
		Else
			meqiLimAereo80 = mvarDset.Fields("eqiLimAereo80").Value
		End If
		'eqiLimAereo120 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimAereo120").Value) Then
			meqiLimAereo120 = 9999
		Else
			meqiLimAereo120 = mvarDset.Fields("eqiLimAereo120").Value
		End If
		'eqiLimAereo160 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimAereo160").Value) Then
			meqiLimAereo160 = 9999
		Else
			meqiLimAereo160 = mvarDset.Fields("eqiLimAereo160").Value
		End If
		'eqiLimOsseo025 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimOsseo025").Value) Then
			meqiLimOsseo025 = 9999
		Else
			meqiLimOsseo025 = mvarDset.Fields("eqiLimOsseo025").Value
		End If
		'eqiLimOsseo05 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimOsseo05").Value) Then
			meqiLimOsseo05 = 9999
		Else
			meqiLimOsseo05 = mvarDset.Fields("eqiLimOsseo05").Value
		End If
		'eqiLimOsseo10 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimOsseo10").Value) Then
			meqiLimOsseo10 = 9999
		Else
			meqiLimOsseo10 = mvarDset.Fields("eqiLimOsseo10").Value
		End If
		'eqiLimOsseo20 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimOsseo20").Value) Then
			meqiLimOsseo20 = 9999
		Else
			meqiLimOsseo20 = mvarDset.Fields("eqiLimOsseo20").Value
		End If
		'eqiLimOsseo30 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimOsseo30").Value) Then
			meqiLimOsseo30 = 9999
		Else
			meqiLimOsseo30 = mvarDset.Fields("eqiLimOsseo30").Value
		End If
		'eqiLimOsseo40 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimOsseo40").Value) Then
			meqiLimOsseo40 = 9999
		Else
			meqiLimOsseo40 = mvarDset.Fields("eqiLimOsseo40").Value
		End If
		'eqiLimOsseo60 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimOsseo60").Value) Then
			meqiLimOsseo60 = 9999
		Else
			meqiLimOsseo60 = mvarDset.Fields("eqiLimOsseo60").Value
		End If
		'eqiLimOsseo80 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimOsseo80").Value) Then
			meqiLimOsseo80 = 9999
		Else
			meqiLimOsseo80 = mvarDset.Fields("eqiLimOsseo80").Value
		End If
		'eqiLimOsseo120 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimOsseo120").Value) Then
			meqiLimOsseo120 = 9999
		Else
			meqiLimOsseo120 = mvarDset.Fields("eqiLimOsseo120").Value
		End If
		'eqiLimOsseo160 Number(05,00)      ,
		If IsNull6(mvarDset.Fields("eqiLimOsseo160").Value) Then
			meqiLimOsseo160 = 9999
		Else
			meqiLimOsseo160 = mvarDset.Fields("eqiLimOsseo160").Value
		End If

		'eqiESReqEPIMedProtecao Number(1,0)      ,
		If IsNull6(mvarDset.Fields("eqiESReqEPIMedProtecao").Value) Then
			' These five flags load NULL as 0 and Salva writes them as numbers, so a NULL here
			' becomes 0 after one read-and-save cycle.
			meqiESReqEPIMedProtecao = 0
		Else
			meqiESReqEPIMedProtecao = mvarDset.Fields("eqiESReqEPIMedProtecao").Value
		End If
		'eqiESReqEPICodFuncionamento Number(1,0)      ,
		If IsNull6(mvarDset.Fields("eqiESReqEPICodFuncionamento").Value) Then
			meqiESReqEPICodFuncionamento = 0
		Else
			meqiESReqEPICodFuncionamento = mvarDset.Fields("eqiESReqEPICodFuncionamento").Value
		End If
		'eqiESReqEPIPrazoValidade Number(1,0)      ,
		If IsNull6(mvarDset.Fields("eqiESReqEPIPrazoValidade").Value) Then
			meqiESReqEPIPrazoValidade = 0
		Else
			meqiESReqEPIPrazoValidade = mvarDset.Fields("eqiESReqEPIPrazoValidade").Value
		End If
		'eqiESReqEPIPeriodoTroca Number(1,0)      ,
		If IsNull6(mvarDset.Fields("eqiESReqEPIPeriodoTroca").Value) Then
			meqiESReqEPIPeriodoTroca = 0
		Else
			meqiESReqEPIPeriodoTroca = mvarDset.Fields("eqiESReqEPIPeriodoTroca").Value
		End If
		'eqiESReqEPIHigienizacao Number(1,0)      ,
		If IsNull6(mvarDset.Fields("eqiESReqEPIHigienizacao").Value) Then
			meqiESReqEPIHigienizacao = 0
		Else
			meqiESReqEPIHigienizacao = mvarDset.Fields("eqiESReqEPIHigienizacao").Value
		End If

		' Reached when every field was copied, or when the handler chose to resume past a failed
		' one.
		mvarRetorno = 0
		Exit Sub
MoveDados_Err: 
		' A handler answer of 5 resumes after the failing statement, so one bad column is skipped,
		' keeps its previous value, and the remaining columns still load. Any other answer sets
		' Retorno to 2 and jumps to the end, which leaves the later fields unchanged.
		If CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados") = 5 Then
			Resume Next
		End If
		mvarRetorno = 2
		Resume MoveDados_Exit
MoveDados_Exit: 
	End Sub

	''' <summary>
	''' Deletes the row matching CodEmpresa and CodEquipamento. Unlike Salva it needs no prior
	''' BuscaChave and leaves the browsing recordset and the properties untouched, so the deleted
	''' row's values stay readable afterward.
	''' </summary>
	Public Sub Exclui()
		Dim SQL As String
		SQL = ""


		On Error GoTo Delete_Err

		SQL = "DELETE FROM " & mvarBDEsquema & "EQUIPAMENTO"
		SQL = SQL & " WHERE "

		SQL = SQL & " eqiCodEmpresa ='" & Replace(meqiCodEmpresa, "'", "''") & "'"
		SQL = SQL & " AND eqiCodEquipamento ='" & Replace(meqiCodEquipamento, "'", "''") & "'"

		' Rows affected are not checked: Retorno is 0 whenever the statement runs, whether or not
		' a row matched.
		mvarCn.Execute(SQL, , ADODB.CommandTypeEnum.adCmdText + ADODB.ExecuteOptionEnum.adExecuteNoRecords)

		mvarRetorno = 0

Delete_Exit: 
		Exit Sub
Delete_Err: 
		' Any error, including a missing connection, is reported by the shared handler and gives
		' Retorno 2.
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
		Resume Delete_Exit
	End Sub

	''' <summary>
	''' Advances the recordset opened by MontaSet and loads the next row. A reading loop calls
	''' MontaSet, then uses the properties and calls LeProximo while Retorno is 0; Retorno 1 marks
	''' the end.
	''' </summary>
	Public Sub LeProximo()
		' Errors here are ignored rather than reported, so a failure in MoveNext never reaches
		' CR_TrataErros; sMoveDados keeps its own handler.
		On Error Resume Next

		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If

		' Calling again after the end has been reached makes MoveNext fail; the error is skipped
		' and the EOF test below still reports 1.
		mvarDset.MoveNext()

		If mvarDset.EOF Then
			mvarRetorno = 1
		Else
			sMoveDados()
		End If
	End Sub

	''' <summary>
	''' Empty; New calls it last, after all defaults are set.
	''' </summary>
	Private Sub Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Closes the browsing recordset if one exists and ignores errors from the close. The
	''' connection from BD is left open because the caller supplied it.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		On Error Resume Next
		'UPGRADE_NOTE: O objeto mvarDset não pode ser destruído até que seja feita a coleta de lixo para ele. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		If Not (mvarDset Is Nothing) Then
			mvarDset.Close()
		End If
		mvarDset = Nothing
	End Sub
	''' <summary>
	''' Sets defaults: no connection, TipoBanco -1 so queries refuse to run until it is set, and an
	''' empty schema and text fields. Numeric fields, including the limits, stay 0, and the date
	''' fields stay Nothing, which the insert branch's blank test turns into NULL.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mvarChaveExiste = False
		mvarBuscaChave = False
		mvarCn = Nothing
		mvarDset = Nothing
		mvarTipoBanco = -1
		mvarBDEsquema = ""
		meqiCodEmpresa = ""
		meqiCodEquipamento = ""
		meqiDenominacao = ""
		meqiTipoEquipamento = ""
		meqiReserva = ""
		meqiNroCA = ""
		meqiNroCRF = ""
		meqiNroCRI = ""
		meqiDescrEquipamento1 = ""
		meqiDescrEquipamento2 = ""
		meqiDescrEquipamento3 = ""
		meqiDescrEquipamento4 = ""
		meqiExtNroCilindro = ""
		meqiExtTipoCapacidade = ""
		meqiExtTipoAgente = ""
		meqiExtClasseUso = ""
		meqiMangDiametro = ""
		meqiObs1 = ""
		meqiObs2 = ""
		meqiObs3 = ""
		meqiObs4 = ""
		meqiCodFabricante = ""
		Class_Initialize_VB6()
	End Sub
	''' <summary>
	''' Runs the recordset cleanup and suppresses finalization. A second call finds mvarDset already
	''' Nothing and does nothing more.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		GC.SuppressFinalize(Me)
	End Sub
	''' <summary>
	''' The disposing flag is not consulted; both paths run the same cleanup.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
