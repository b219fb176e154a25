' Maps the GPRS table onto an object whose private fields mirror its columns, with rows keyed by
' company code plus a numeric code, and reads, inserts, updates and deletes those rows through an
' ADO connection the caller supplies in BD. MontaSet runs a SELECT and keeps the recordset in a
' field so sMoveDados can copy the current row into the fields, and LeProximo can advance it and
' copy again. Salva, SalvaRet, SalvaRetGer and Exclui each build one SQL statement from the fields
' by string concatenation and execute it. The public Sub methods return nothing; they report
' through Retorno: 0 on success, 1 when no row is found or the cursor runs out, 2 after an error
' passed to CR_TrataErros, and 15 or 45 from the existence checks in the save methods. Callers set
' BD, and usually CodEmpresa and CodGRPS, before calling these methods.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary
Imports CR77Lib.oLib
Imports CR77Lib.oErr
''' <summary>
''' Disposal closes only the recordset held in mvarDset; the connection in mvarCn belongs to the
''' caller and is neither opened nor closed anywhere in this class.
''' </summary>
Friend Class oGRPS
	Implements IDisposable
	
	' Variaveis de geracao
	Private mvarCn As ADODB.Connection
	''' <summary>
	''' Cursor opened by MontaSet and advanced by LeProximo, whose current row sMoveDados reads.
	''' Salva and SalvaRet declare a local of the same name, so their existence checks never move or
	''' close this cursor.
	''' </summary>
	Private mvarDset As Recordset
	''' <summary>
	''' Read from outside through Retorno; the database methods overwrite it, so it has to be read
	''' right after the call it is meant to report on.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short
	''' <summary>
	''' Written through TpAcesso; MontaSet treats 1 as a request for the row matching CodGRPS and
	''' any other value, including the default 0, as a request for all rows of the company ordered
	''' by code.
	''' </summary>
	Private mvarTpAcesso As Short

	
	'-> Retorno na coluna grpISencaoFilantr(Tabela GPRS)
	Public Property IsencaoFilantr() As Single
		Get
			
			' Single rather than Double, so the value loaded by sMoveDados through CSng keeps
			' about seven significant digits.
			IsencaoFilantr = mgrpIsencaoFilantr
			
		End Get
		Set(ByVal Value As Single)
			
			' Written to the column by Salva in both its INSERT and UPDATE branches; SalvaRet and
			' SalvaRetGer leave this column as stored.
			mgrpIsencaoFilantr = Value
			
		End Set
	End Property
	
    'Retorno na coluna grpVlrFatTom(Tabela GPRS)
	Public Property VlrFatTom() As Double
		Get
			
			' Written by Salva and by SalvaRet; SalvaRetGer zeroes the column for the whole
			' company without touching this field.
			VlrFatTom = mgrpVlrFatTom
			
		End Get
		Set(ByVal Value As Double)
			
			' Changing it has no effect on the table until Salva or SalvaRet runs, and MontaSet or
			' LeProximo overwrites it from whatever row they load.
			mgrpVlrFatTom = Value
			
		End Set
	End Property
	
    'Retorno na coluna grpVlrPgCoop(Tabela GPRS)
	Public Property VlrPgCoop() As Double
		Get
			
			VlrPgCoop = mgrpVlrPgCoop
			
		End Get
		Set(ByVal Value As Double)
			
			mgrpVlrPgCoop = Value
			
		End Set
	End Property
''' <summary>
''' Updates only grpValorRet, grpVlrPgCoop and grpVlrFatTom of the row keyed by CodEmpresa and
''' CodGRPS, leaving the other columns as stored; it first checks that the row exists and sets
''' Retorno to 45 without writing when it does not.
''' </summary>
Public Sub SalvaRet()
	
	Dim mvarWhere As String
	' Local recordset that hides the class field of the same name, so the check below leaves any
	' cursor opened by MontaSet where it was.
	Dim mvarDset As Recordset
	
	On Error GoTo L_Erro
	
	mvarWhere = ""
	
	mvarWhere = "SELECT * FROM GPRS"
	
	mvarWhere = mvarWhere & " WHERE "
	' fSqlTexto doubles apostrophes, so a company code such as A'B is written as 'A''B' and the
	' quoted literal still ends where intended.
	mvarWhere = mvarWhere & " grpCodEmpresa ='" & fSqlTexto(mgrpCodEmpresa) & "'"
	' CodGRPS is a Short and goes in unquoted; with Option Strict Off the number is converted to
	' text implicitly, e.g. 7 gives "AND grpCodGRPS = 7".
	mvarWhere = mvarWhere & " AND grpCodGRPS = " & mgrpCodGRPS & ""
	
	' Only EOF of this result is consulted; no field of the returned row is read here.
	mvarDset = mvarCn.Execute(mvarWhere, , 0)
	
	
	If mvarDset.EOF Then
		' 45 reports that no row matched the key, so nothing is written; SalvaRet never inserts,
		' so a new row has to come from Salva with pModo 1.
		mvarRetorno = 45
		GoTo L_Final
	End If
	
	'Monta o comando Update
	mvarWhere = "UPDATE GPRS SET "
	' CR_DesformatVlr turns each Double into the text placed after the equals sign; that text is
	' inserted unquoted, so it has to be a bare numeric literal the database accepts.
	mvarWhere = mvarWhere & "grpValorRet = " & CR_DesformatVlr(mgrpValorRet) & ","
	mvarWhere = mvarWhere & "grpVlrPgCoop = " & CR_DesformatVlr(mgrpVlrPgCoop) & ","
	mvarWhere = mvarWhere & "grpVlrFatTom = " & CR_DesformatVlr(mgrpVlrFatTom)
	mvarWhere = mvarWhere & " WHERE "
	mvarWhere = mvarWhere & " grpCodEmpresa ='" & fSqlTexto(mgrpCodEmpresa) & "'"
	mvarWhere = mvarWhere & " AND grpCodGRPS = " & mgrpCodGRPS & ""
	' The affected-row count of Execute is not read, so Retorno 0 afterwards means only that no
	' error was raised.
	mvarCn.Execute(mvarWhere)
	
	mvarRetorno = 0
	
L_Final: 
	' Reached on success, from the EOF jump above and through Resume from L_Erro, so the local
	' recordset is closed on each of these paths; the Nothing test covers an error raised before
	' Execute assigned it.
	If Not mvarDset Is Nothing Then mvarDset.Close()
	mvarDset = Nothing
	
	Exit Sub
L_Erro: 
	' CR_TrataErros receives the error number and text; Retorno 2 is then set and Resume L_Final
	' clears the error state before the cleanup runs.
	Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
	mvarRetorno = 2
	
	Resume L_Final
	
End Sub
''' <summary>
''' Sets grpValorRet, grpVlrPgCoop and grpVlrFatTom to 0 on all GPRS rows of CodEmpresa at once,
''' whatever CodGRPS holds; there is no existence check, so a company with no rows still ends with
''' Retorno 0.
''' </summary>
Public Sub SalvaRetGer()
	
	Dim mvarWhere As String
	
	On Error GoTo L_Erro
	
	mvarWhere = ""
	
	'Monta o comando Update
	mvarWhere = "UPDATE GPRS SET "
	' The literal 0 is concatenated directly, giving "grpValorRet = 0," without passing through
	' CR_DesformatVlr.
	mvarWhere = mvarWhere & "grpValorRet = " & 0 & ","
	mvarWhere = mvarWhere & "grpVlrPgCoop = " & 0 & ","
	mvarWhere = mvarWhere & "grpVlrFatTom = " & 0
	mvarWhere = mvarWhere & " WHERE "
	' No grpCodGRPS condition follows, which is what widens the update to the whole company.
	mvarWhere = mvarWhere & " grpCodEmpresa ='" & fSqlTexto(mgrpCodEmpresa) & "'"
	mvarCn.Execute(mvarWhere)
	
	' The class fields keep their values; only the stored rows change, so a later Salva or
	' SalvaRet on this instance writes the amounts still held in the fields back to its row.
	mvarRetorno = 0
	
L_Final: 
	Exit Sub
L_Erro: 
	' Same handling as in SalvaRet: the error is reported, Retorno becomes 2 and Resume returns to
	' L_Final, which here only exits because there is no recordset to close.
	Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
	mvarRetorno = 2
	
	Resume L_Final
	
End Sub
Public WriteOnly Property TpAcesso() As Short
	
	Set(ByVal Value As Short)
		' Set before MontaSet; the value persists across calls, so code that alternates between
		' single-row and full reads has to set it again each time.
		mvarTpAcesso = Value
	End Set
End Property
	
	'-> Retorno na coluna grpCodEmpresa(Tabela GPRS)
	Public Property CodEmpresa() As String
		Get
			
			' Half of the key; it appears, escaped by fSqlTexto, in the WHERE clause of each
			' statement the class builds, and sMoveDados replaces it with the stored value of each
			' row it loads.
			CodEmpresa = mgrpCodEmpresa
			
		End Get
		Set(ByVal Value As String)
			
			' Set this before MontaSet, Salva, SalvaRet, SalvaRetGer or Exclui, since all of them
			' filter on it.
			mgrpCodEmpresa = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodTipoLogradouro(Tabela GPRS)
	Public Property CodTipoLogradouro() As String
		Get
			
			CodTipoLogradouro = mgrpCodTipoLogradouro
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodTipoLogradouro = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpTipoLogradouro(Tabela GPRS)
	Public Property TipoLogradouro() As String
		Get
			
			TipoLogradouro = mgrpTipoLogradouro
			
		End Get
		Set(ByVal Value As String)
			
			mgrpTipoLogradouro = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCNAEPreponderante(Tabela GPRS)
	Public Property cnaePreponderante() As String
		Get
			
			cnaePreponderante = mgrpCNAEPreponderante
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCNAEPreponderante = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpESCPFTomador(Tabela GPRS)
	Public Property ESCPFTomador() As String
		Get
			
			ESCPFTomador = mgrpESCPFTomador
			
		End Get
		Set(ByVal Value As String)
			
			mgrpESCPFTomador = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodCAEPF(Tabela GPRS)
	Public Property CodCAEPF() As String
		Get
			
			CodCAEPF = mgrpCodCAEPF
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodCAEPF = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCnpjProprietario(Tabela GPRS)
	Public Property CnpjProprietario() As String
		Get
			
			CnpjProprietario = mgrpCNPJProprietario
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCNPJProprietario = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCnpjContratante(Tabela GPRS)
	Public Property CnpjContratante() As String
		Get
			
			CnpjContratante = mgrpCNPJContratante
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCNPJContratante = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCpfContratante(Tabela GPRS)
	Public Property CpfContratante() As String
		Get
			
			CpfContratante = mgrpCPFContratante
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCPFContratante = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCpfProprietario(Tabela GPRS)
	Public Property CpfProprietario() As String
		Get
			
			CpfProprietario = mgrpCPFProprietario
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCPFProprietario = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodGRPS(Tabela GPRS)
	Public Property CodGRPS() As Short
		Get
			
			' Other half of the key; as a Short it holds -32768 to 32767, and sMoveDados fills it
			' with CShort.
			CodGRPS = mgrpCodGRPS
			
		End Get
		Set(ByVal Value As Short)
			
			' Ignored by SalvaRetGer, and by MontaSet unless TpAcesso is 1.
			mgrpCodGRPS = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpDenominacao(Tabela GPRS)
	Public Property Denominacao() As String
		Get
			
			Denominacao = mgrpDenominacao
			
		End Get
		Set(ByVal Value As String)
			
			mgrpDenominacao = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodRecolhimento(Tabela GPRS)
	Public Property CodRecolhimento() As String
		Get
			
			CodRecolhimento = mgrpCodRecolhimento
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodRecolhimento = Value
			
		End Set
	End Property
	
	
	
	'-> Retorno na coluna grpRazaoSocialTomador(Tabela GPRS)
	Public Property RazaoSocialTomador() As String
		Get
			
			RazaoSocialTomador = mgrpRazaoSocialTomador
			
		End Get
		Set(ByVal Value As String)
			
			mgrpRazaoSocialTomador = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpTipoRecolhimento(Tabela GPRS)
	Public Property TipoRecolhimento() As Short
		Get
			
			TipoRecolhimento = mgrpTipoRecolhimento
			
		End Get
		Set(ByVal Value As Short)
			
			mgrpTipoRecolhimento = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpESTipoRecolhimento(Tabela GPRS)
    Public Property ESTipoRecolhimento() As Short
        Get

            ESTipoRecolhimento = mgrpESTipoRecolhimento

        End Get
        Set(ByVal Value As Short)

            mgrpESTipoRecolhimento = Value

        End Set
    End Property

    '-> Retorno na coluna grpNroFilial(Tabela GPRS)
    Public Property NroFilial() As Short
        Get

            NroFilial = mgrpNroFilial

        End Get
        Set(ByVal Value As Short)

            mgrpNroFilial = Value

        End Set
    End Property

    '-> Retorno na coluna grpIdSubstContrPatrObra(Tabela GPRS)
    Public Property IdSubstContrPatrObra() As Short
        Get

            IdSubstContrPatrObra = mgrpIdSubstContrPatrObra

        End Get
        Set(ByVal Value As Short)

            mgrpIdSubstContrPatrObra = Value

        End Set
    End Property
	
	'-> Retorno na coluna grpValorRet(Tabela GPRS)
	Public Property ValorRet() As Double
		Get
			
			' Written by Salva and SalvaRet through CR_DesformatVlr and read back in sMoveDados
			' through CR_fFormataValor and CDbl.
			ValorRet = mgrpValorRet
			
		End Get
		Set(ByVal Value As Double)
			
			' Only the field changes here; SalvaRet is the narrowest call that stores it without
			' rewriting the rest of the row.
			mgrpValorRet = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpTipoEmpresaTomador(Tabela GPRS)
	Public Property TipoEmpresaTomador() As Short
		Get
			
			TipoEmpresaTomador = mgrpTipoEmpresaTomador
			
		End Get
		Set(ByVal Value As Short)
			
			mgrpTipoEmpresaTomador = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpESTipoEmpresaTomador(Tabela GPRS)
	Public Property ESTipoEmpresaTomador() As Short
		Get
			
			ESTipoEmpresaTomador = mgrpESTipoEmpresaTomador
			
		End Get
		Set(ByVal Value As Short)
			
			mgrpESTipoEmpresaTomador = Value
			
		End Set
	End Property
	
	
	'-> Retorno na coluna grpTipoRecolhCEI(Tabela GPRS)
	Public Property TipoRecolhCEI() As Short
		Get
			
			TipoRecolhCEI = mgrpTipoRecolhCEI
			
		End Get
		Set(ByVal Value As Short)
			
			mgrpTipoRecolhCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodCEIRecolhCEI(Tabela GPRS)
	Public Property CodCEIRecolhCEI() As String
		Get
			
			CodCEIRecolhCEI = mgrpCodCEIRecolhCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodCEIRecolhCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodCeiTomador(Tabela GPRS)
	Public Property CodCeiTomador() As String
		Get
			
			CodCeiTomador = mgrpCodCeiTomador
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodCeiTomador = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodCgcTomador(Tabela GPRS)
	Public Property CodCgcTomador() As String
		Get
			
			CodCgcTomador = mgrpCodCgcTomador
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodCgcTomador = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpEndRuaCEI(Tabela GPRS)
	Public Property EndRuaCEI() As String
		Get
			
			EndRuaCEI = mgrpEndRuaCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpEndRuaCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpEndNumeroCEI(Tabela GPRS)
	Public Property EndNumeroCEI() As String
		Get
			
			EndNumeroCEI = mgrpEndNumeroCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpEndNumeroCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpEndComplemCEI(Tabela GPRS)
	Public Property EndComplemCEI() As String
		Get
			
			EndComplemCEI = mgrpEndComplemCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpEndComplemCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpEndBairroCEI(Tabela GPRS)
	Public Property EndBairroCEI() As String
		Get
			
			EndBairroCEI = mgrpEndBairroCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpEndBairroCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpEndCidadeCEI(Tabela GPRS)
	Public Property EndCidadeCEI() As String
		Get
			
			EndCidadeCEI = mgrpEndCidadeCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpEndCidadeCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpEndEstadoCEI(Tabela GPRS)
	Public Property EndEstadoCEI() As String
		Get
			
			EndEstadoCEI = mgrpEndEstadoCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpEndEstadoCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpEndCEPCEI(Tabela GPRS)
	Public Property EndCEPCEI() As String
		Get
			
			EndCEPCEI = mgrpEndCEPCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpEndCEPCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpTelefoneCEI(Tabela GPRS)
	Public Property TelefoneCEI() As String
		Get
			
			TelefoneCEI = mgrpTelefoneCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpTelefoneCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpRamalCEI(Tabela GPRS)
	Public Property RamalCEI() As String
		Get
			
			RamalCEI = mgrpRamalCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpRamalCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpFaxCEI(Tabela GPRS)
	Public Property FaxCEI() As String
		Get
			
			FaxCEI = mgrpFaxCEI
			
		End Get
		Set(ByVal Value As String)
			
			mgrpFaxCEI = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodFPAS(Tabela GPRS)
	Public Property CodFPAS() As String
		Get
			
			CodFPAS = mgrpCodFPAS
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodFPAS = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodTerceiros(Tabela GPRS)
	Public Property codTerceiros() As String
		Get
			
			codTerceiros = mgrpCodTerceiros
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodTerceiros = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpAliqRATAjustada(Tabela GPRS)
	Public Property aliqRatAjustada() As Double
		Get
			
			aliqRatAjustada = mgrpAliqRATAjustada
			
		End Get
		Set(ByVal Value As Double)
			
			mgrpAliqRATAjustada = Value
			
		End Set
	End Property
	
	
	'-> Retorno na coluna grpAliqTerceiros(Tabela GPRS)
	Public Property AliqTerceiros() As Double
		Get
			
			AliqTerceiros = mgrpAliqTerceiros
			
		End Get
		Set(ByVal Value As Double)
			
			mgrpAliqTerceiros = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpAliqFAPOPP(Tabela GPRS)
	Public Property AliqFAPOPP() As Double
		Get
			
			AliqFAPOPP = mgrpAliqFAPOPP
			
		End Get
		Set(ByVal Value As Double)
			
			mgrpAliqFAPOPP = Value
			
		End Set
	End Property
	
	
	'-> Retorno na coluna grpCodSAT(Tabela GPRS)
	Public Property CodSAT() As String
		Get
			
			CodSAT = mgrpCodSAT
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodSAT = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodPgGPS(Tabela GPRS)
	Public Property CodPgGPS() As String
		Get
			
			CodPgGPS = mgrpCodPgGPS
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodPgGPS = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpAliqSAT(Tabela GPRS)
	Public Property AliqSAT() As Object
		Get
			
			' Holds "" when the column was null at load time and the result of CR_fFormataValor
			' otherwise; New does not assign it, so it is Nothing on a fresh instance until set or
			' loaded.
			AliqSAT = mgrpAliqSAT
			
		End Get
		Set(ByVal Value As Object)
			
			' Any object can be stored; Salva passes whatever is held here straight to
			' CR_DesformatVlr when building its SQL.
			mgrpAliqSAT = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpLin1Campo8(Tabela GPRS)
	Public Property Lin1Campo8() As String
		Get
			
			Lin1Campo8 = mgrpLin1Campo8
			
		End Get
		Set(ByVal Value As String)
			
			mgrpLin1Campo8 = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpLin2Campo8(Tabela GPRS)
	Public Property Lin2Campo8() As String
		Get
			
			Lin2Campo8 = mgrpLin2Campo8
			
		End Get
		Set(ByVal Value As String)
			
			mgrpLin2Campo8 = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpLin3Campo8(Tabela GPRS)
	Public Property Lin3Campo8() As String
		Get
			
			Lin3Campo8 = mgrpLin3Campo8
			
		End Get
		Set(ByVal Value As String)
			
			mgrpLin3Campo8 = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpLin4Campo8(Tabela GPRS)
	Public Property Lin4Campo8() As String
		Get
			
			Lin4Campo8 = mgrpLin4Campo8
			
		End Get
		Set(ByVal Value As String)
			
			mgrpLin4Campo8 = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpCodMunIBGE(Tabela GPRS)
	Public Property CodMunIBGE() As String
		Get
			
			CodMunIBGE = mgrpCodMunIBGE
			
		End Get
		Set(ByVal Value As String)
			
			mgrpCodMunIBGE = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpHabilitado(Tabela GPRS)
	Public Property Habilitado() As Short
		Get
			
			Habilitado = mgrpHabilitado
			
		End Get
		Set(ByVal Value As Short)
			
			mgrpHabilitado = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpIndentificador(Tabela GPRS)
	Public Property Indentificador() As Short
		Get
			
			Indentificador = mgrpIndentificador
			
		End Get
		Set(ByVal Value As Short)
			
			mgrpIndentificador = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpTpInscrContratante(Tabela GPRS)
	Public Property TpInscrContratante() As Short
		Get
			
			TpInscrContratante = mgrpTpInscrContratante
			
		End Get
		Set(ByVal Value As Short)
			
			mgrpTpInscrContratante = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpTpInscrProprietario(Tabela GPRS)
	Public Property TpInscrProprietario() As Short
		Get
			
			TpInscrProprietario = mgrpTpInscrProprietario
			
		End Get
		Set(ByVal Value As Short)
			
			mgrpTpInscrProprietario = Value
			
		End Set
	End Property
	
	'-> Retorno na coluna grpReserva(Tabela GPRS)
	Public Property Reserva() As String
		Get
			
			Reserva = mgrpReserva
			
		End Get
		Set(ByVal Value As String)
			
			mgrpReserva = Value
			
		End Set
	End Property
	
	Private mgrpCodEmpresa As String '-> Coluna: grpCodEmpresa - String - Tamanho 4
    ''' <summary>
    ''' With mgrpCodEmpresa forms the row key used by the per-row SELECT, UPDATE and DELETE
    ''' statements.
    ''' </summary>
    Private mgrpCodGRPS As Short
    Private mgrpDenominacao As String '-> Coluna: grpDenominacao - String - Tamanho 45
    Private mgrpCodRecolhimento As String '-> Coluna: grpCodRecolhimento - String - Tamanho 3
    Private mgrpTipoRecolhimento As Short
    Private mgrpTipoRecolhCEI As Short '-> Coluna: grpTipoRecolhCEI - Numerico
    Private mgrpRazaoSocialTomador As String '-> Coluna: grpRazaoSocialTomador - String - Tamanho 45
    Private mgrpTipoEmpresaTomador As Short
    Private mgrpCodCgcTomador As String '-> Coluna: grpCodCgcTomador - String - Tamanho 14
    Private mgrpCodCeiTomador As String '-> Coluna: grpCodCeiTomador - String - Tamanho 13
    Private mgrpCodCEIRecolhCEI As String '-> Coluna: grpCodCEIRecolhCei - String - Tamanho 13
    Private mgrpEndRuaCEI As String '-> Coluna: grpEndRuaCEI - String - Tamanho 50
    Private mgrpEndNumeroCEI As String '-> Coluna: grpEndNumeroCEI - String - Tamanho 10
    Private mgrpEndComplemCEI As String '-> Coluna: grpEndComplemCEI - String - Tamanho 50
    Private mgrpEndBairroCEI As String '-> Coluna: grpEndBairroCEI - String - Tamanho 30
    Private mgrpEndCidadeCEI As String '-> Coluna: grpEndCidadeCEI - String - Tamanho 30
    Private mgrpEndEstadoCEI As String '-> Coluna: grpEndEstadoCEI - String - Tamanho 2
    Private mgrpEndCEPCEI As String '-> Coluna: grpEndCEPCEI - String - Tamanho 8
    Private mgrpTelefoneCEI As String '-> Coluna: grpTelefoneCEI - String - Tamanho 14
    Private mgrpRamalCEI As String '-> Coluna: grpRamalCEI - String - Tamanho 6
    Private mgrpFaxCEI As String '-> Coluna: grpFaxCEI - String - Tamanho 14
    Private mgrpCodFPAS As String '-> Coluna: grpCodFPAS - String - Tamanho 3
    Private mgrpCodTerceiros As String '-> Coluna: grpCodTerceiros - String - TamBanho 4
    Private mgrpCodSAT As String '-> Coluna: grpCodSAT - String - Tamanho 15
    Private mgrpAliqSAT As Object '-> Coluna: grpAliqSAT - Numero
    Private mgrpLin1Campo8 As String '-> Coluna: grpLin1Campo8 - String - Tamanho 70
    Private mgrpLin2Campo8 As String '-> Coluna: grpLin2Campo8 - String - Tamanho 70
    Private mgrpLin3Campo8 As String '-> Coluna: grpLin3Campo8 - String - Tamanho 70
    Private mgrpLin4Campo8 As String '-> Coluna: grpLin4Campo8 - String - Tamanho 70
    Private mgrpReserva As String '-> Coluna: grpReserva - String - Tamanho 200
    ''' <summary>
    ''' Integer, read with CInt in sMoveDados and written unquoted by both branches of Salva;
    ''' SalvaRet and SalvaRetGer leave its column as stored.
    ''' </summary>
    Private mgrpCompetRet As Integer
    Private mgrpValorRet As Double '-> Coluna: grpValorRet - Numero
    ''' <summary>
    ''' With mgrpValorRet and mgrpVlrFatTom, one of the three values SalvaRet writes and SalvaRetGer
    ''' zeroes in the table.
    ''' </summary>
    Private mgrpVlrPgCoop As Double
    Private mgrpVlrFatTom As Double
    Private mgrpIsencaoFilantr As Single
    Private mgrpCodPgGPS As String '-> Coluna: grpCodPgGPS - String - Tamanho 5
    Private mgrpCodMunIBGE As String '-> Coluna: grpCodMunIBGE - String - Tamanho 5
    Private mgrpHabilitado As Short '-> Coluna: grpHabilitado - Int
    Private mgrpIndentificador As Short '-> Coluna: : grpIndentificador - Int
    Private mgrpCodTipoLogradouro As String '-> Coluna: grpCodTipoLogradouro - Tamanho 3
	Private mgrpTipoLogradouro As String
	Private mgrpAliqRATAjustada As Double
    Private mgrpCNAEPreponderante As String '-> Coluna: grpCNAEPreponderante - String - Tamanho 8
    Private mgrpCodCAEPF As String '-> Coluna: grpCodCAEPF - String - Tamanho 5
    Private mgrpTpInscrContratante As Short
    Private mgrpCNPJContratante As String
    Private mgrpCPFContratante As String
    Private mgrpTpInscrProprietario As Short
    Private mgrpCNPJProprietario As String
    Private mgrpCPFProprietario As String
    Private mgrpESCPFTomador As String
    Private mgrpESTipoRecolhimento As Short
    Private mgrpESTipoEmpresaTomador As Short
    Private mgrpAliqFAPOPP As Double
    Private mgrpAliqTerceiros As Double
    Private mgrpIdSubstContrPatrObra As Short
    Private mgrpNroFilial As Short
	
	'-> Retorno da Conexao
	Public Property BD() As ADODB.Connection
		Get
			
			' Returns the same connection object that was assigned.
			BD = mvarCn
			
		End Get
		Set(ByVal Value As ADODB.Connection)
			
			' Assign before any database method; MontaSet shows a message box and sets Retorno 2
			' when it is missing.
			mvarCn = Value
			
		End Set
	End Property
	
	'-> Codigo de retorno do ultimo metodo executado
	Public ReadOnly Property Retorno() As Short
		Get
			
			' Only the methods of this class change the value; callers can read it but not reset
			' it.
			Retorno = mvarRetorno
			
		End Get
	End Property
WriteOnly Property TipoBanco() As Short
	
	Set(ByVal Value As Short)
		mvarTipoBanco = Value
	End Set
End Property
	''' <summary>
	''' Opens the class cursor for CodEmpresa and loads its first row into the fields; with TpAcesso
	''' 1 the cursor holds the rows matching CodGRPS, otherwise all rows of the company in ascending
	''' grpCodGRPS order for LeProximo to walk.
	''' </summary>
	Public Sub MontaSet()
		
		Dim mvarWhere As String
		
		mvarWhere = ""
		
		' This check runs before On Error is armed, so a missing connection produces a message box
		' for the user rather than a call to CR_TrataErros.
		If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oGRPS:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
		End If
		
		On Error GoTo L_Erro
		
		' Closes the cursor of any earlier MontaSet call before the field is replaced by the new
		' query's result.
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		
		mvarWhere = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & fSqlTexto(mgrpCodEmpresa) & "'"
		
		' Example: TpAcesso 1, CodEmpresa "0001" and CodGRPS 3 give "WHERE grpCodEmpresa = '0001'
		' AND grpCodGRPS = 3"; any other TpAcesso gives "WHERE grpCodEmpresa = '0001' ORDER BY
		' grpCodGRPS".
		If mvarTpAcesso = 1 Then
			mvarWhere = mvarWhere & " AND grpCodGRPS = " & mgrpCodGRPS & ""
		Else
			mvarWhere = mvarWhere & " ORDER BY grpCodGRPS"
		End If
		
		' The recordset stays open in the field after the method returns, because LeProximo and
		' sMoveDados read from it later; the next MontaSet or Dispose closes it.
		mvarDset = mvarCn.Execute(mvarWhere, , 0)
		
		' On an empty result the fields keep the values they had, including the key that was
		' searched, and Retorno is 1.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		' sMoveDados sets Retorno itself, so the caller sees 0 only if each mapped column
		' converted without error.
		Call sMoveDados()
		
		Exit Sub
L_Erro: 
		' No Resume is used; after CR_TrataErros the method simply ends with Retorno 2.
		Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Writes all fields to the row keyed by CodEmpresa and CodGRPS: pModo 1 inserts and stops with
	''' Retorno 15 when the key already exists, while any other pModo updates and stops with 45 when
	''' the key is missing. Example: pModo 2 for an absent key leaves the table unchanged and
	''' returns 45.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		
		' 1 when an INSERT is to be built, 0 for an UPDATE; only the two paths that go on to write
		' assign it.
		Dim iRet As Short
		Dim mvarWhere As String
		' As in SalvaRet, this local hides the class cursor, so saving while walking rows with
		' LeProximo does not disturb the walk.
		Dim mvarDset As Recordset
		
		On Error GoTo L_Erro
		
		mvarWhere = ""
		
		'Monta dinamicamente o recordset de validaçao
		
		mvarWhere = "SELECT * FROM GPRS"
		
		mvarWhere = mvarWhere & " WHERE "
		mvarWhere = mvarWhere & " grpCodEmpresa ='" & fSqlTexto(mgrpCodEmpresa) & "'"
        mvarWhere = mvarWhere & " AND grpCodGRPS = " & mgrpCodGRPS & ""
		
		mvarDset = mvarCn.Execute(mvarWhere, , 0)
		
		' Four cases: absent with pModo 1 goes on to insert; absent otherwise stops with 45;
		' present with pModo 1 stops with 15; present otherwise goes on to update.
		If mvarDset.EOF Then
			If pModo = 1 Then
				iRet = 1
			Else
                mvarRetorno = 45
                GoTo L_Final
            End If
        Else
			If pModo = 1 Then
				' 15 reports that the key is taken; the existing row is left as stored, and
				' changing it needs Salva with a pModo other than 1.
				mvarRetorno = 15
                GoTo L_Final
            Else
                iRet = 0
            End If
        End If
		
        ' Only 0 or 1 can arrive here, because the two refusing cases already jumped to L_Final.
        If iRet = 1 Then
			
			'Monta o comando Insert
            mvarWhere = "INSERT INTO GPRS("
            mvarWhere = mvarWhere & "grpCodEmpresa,"
            mvarWhere = mvarWhere & "grpCodGRPS,"
            mvarWhere = mvarWhere & "grpDenominacao,"
            mvarWhere = mvarWhere & "grpCodRecolhimento,"
            mvarWhere = mvarWhere & "grpTipoRecolhimento,"
            mvarWhere = mvarWhere & "grpRazaoSocialTomador,"
            mvarWhere = mvarWhere & "grpTipoEmpresaTomador,"
            mvarWhere = mvarWhere & "grpCodCgcTomador,"
            mvarWhere = mvarWhere & "grpCodCeiTomador,"
            mvarWhere = mvarWhere & "grpTipoRecolhCEI,"
            mvarWhere = mvarWhere & "grpCodCEIRecolhCEI,"
            mvarWhere = mvarWhere & "grpEndRuaCEI,"
            mvarWhere = mvarWhere & "grpEndNumeroCEI,"
            mvarWhere = mvarWhere & "grpEndComplemCEI,"
            mvarWhere = mvarWhere & "grpEndBairroCEI,"
            mvarWhere = mvarWhere & "grpEndCidadeCEI,"
            mvarWhere = mvarWhere & "grpEndEstadoCEI,"
            mvarWhere = mvarWhere & "grpEndCEPCEI,"
            mvarWhere = mvarWhere & "grpTelefoneCEI,"
            mvarWhere = mvarWhere & "grpRamalCEI,"
            mvarWhere = mvarWhere & "grpFaxCEI,"
            mvarWhere = mvarWhere & "grpCodFPAS,"
            mvarWhere = mvarWhere & "grpCodTerceiros,"
            mvarWhere = mvarWhere & "grpCodSAT,"
            mvarWhere = mvarWhere & "grpAliqSAT,"
            mvarWhere = mvarWhere & "grpLin1Campo8,"
            mvarWhere = mvarWhere & "grpLin2Campo8,"
            mvarWhere = mvarWhere & "grpLin3Campo8,"
            mvarWhere = mvarWhere & "grpLin4Campo8,"
            mvarWhere = mvarWhere & "grpReserva,"
            mvarWhere = mvarWhere & "grpCompetRet,"
            mvarWhere = mvarWhere & "grpValorRet,"
            mvarWhere = mvarWhere & "grpVlrPgCoop,"
            mvarWhere = mvarWhere & "grpVlrFatTom,"
            mvarWhere = mvarWhere & "grpIsencaoFilantr, grpCodPgGPS, grpCodMunIBGE, grpHabilitado,"
            mvarWhere = mvarWhere & "grpIndentificador, grpCodTipoLogradouro, grpTipoLogradouro, grpAliqRATAjustada,"
            mvarWhere = mvarWhere & "grpCNAEPreponderante, grpCodCAEPF,"
            mvarWhere = mvarWhere & "grpTpInscrContratante, grpCnpjContratante,grpCpfContratante,"
            mvarWhere = mvarWhere & "grpTpInscrProprietario, grpCnpjProprietario,grpCpfProprietario,"
            mvarWhere = mvarWhere & "grpESCPFTomador,grpESTipoRecolhimento, grpESTipoEmpresaTomador,grpAliqFAPOPP, grpAliqTerceiros, grpIdSubstContrPatrObra, grpNroFilial)"
            mvarWhere = mvarWhere & " VALUES ("
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCodEmpresa) & "',"
            ' Short and Integer fields are appended unquoted and convert to plain digits, e.g. -1
            ' gives "-1,".
            mvarWhere = mvarWhere & mgrpCodGRPS & ","
            ' Text values are wrapped in apostrophes, some through CR_fCheckTexto and others
            ' through fSqlTexto; each column uses the same function here and in the UPDATE branch
            ' below, and that pairing should be kept when columns change.
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpDenominacao) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCodRecolhimento) & "',"
            mvarWhere = mvarWhere & mgrpTipoRecolhimento & ","
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpRazaoSocialTomador) & "',"
            mvarWhere = mvarWhere & mgrpTipoEmpresaTomador & ","
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpCodCgcTomador) & "',"
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpCodCeiTomador) & "',"
            mvarWhere = mvarWhere & mgrpTipoRecolhCEI & ","
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpCodCEIRecolhCEI) & "',"
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpEndRuaCEI) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpEndNumeroCEI) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpEndComplemCEI) & "',"
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpEndBairroCEI) & "',"
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpEndCidadeCEI) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpEndEstadoCEI) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpEndCEPCEI) & "',"
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpTelefoneCEI) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpRamalCEI) & "',"
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpFaxCEI) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCodFPAS) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCodTerceiros) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCodSAT) & "',"
            ' The Object field goes to CR_DesformatVlr as it is; after a load from a null column
            ' it holds "".
            mvarWhere = mvarWhere & CR_DesformatVlr(mgrpAliqSAT) & ","
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpLin1Campo8) & "',"
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpLin2Campo8) & "',"
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpLin3Campo8) & "',"
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpLin4Campo8) & "',"
            mvarWhere = mvarWhere & "'" & CR_fCheckTexto(mgrpReserva) & "',"
			' No escaping or formatting is applied; as an Integer it becomes digits only.
			mvarWhere = mvarWhere & mgrpCompetRet & ","
            mvarWhere = mvarWhere & CR_DesformatVlr(mgrpValorRet) & ","
            mvarWhere = mvarWhere & CR_DesformatVlr(mgrpVlrPgCoop) & ","
            mvarWhere = mvarWhere & CR_DesformatVlr(mgrpVlrFatTom) & ","
            mvarWhere = mvarWhere & CR_DesformatVlr(mgrpIsencaoFilantr) & ","
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCodPgGPS) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCodMunIBGE) & "',"
            mvarWhere = mvarWhere & mgrpHabilitado & ","
            mvarWhere = mvarWhere & mgrpIndentificador & ","
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCodTipoLogradouro) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpTipoLogradouro) & "',"
            mvarWhere = mvarWhere & CR_DesformatVlr(mgrpAliqRATAjustada) & ","
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCNAEPreponderante) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCodCAEPF) & "',"
            mvarWhere = mvarWhere & mgrpTpInscrContratante & ","
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCNPJContratante) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCPFContratante) & "',"
            mvarWhere = mvarWhere & mgrpTpInscrProprietario & ","
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCNPJProprietario) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpCPFProprietario) & "',"
            mvarWhere = mvarWhere & "'" & fSqlTexto(mgrpESCPFTomador) & "',"
            mvarWhere = mvarWhere & mgrpESTipoRecolhimento & ","
            mvarWhere = mvarWhere & mgrpESTipoEmpresaTomador & ","
            mvarWhere = mvarWhere & CR_DesformatVlr(mgrpAliqFAPOPP) & ","
            mvarWhere = mvarWhere & CR_DesformatVlr(mgrpAliqTerceiros) & ","
            mvarWhere = mvarWhere & mgrpIdSubstContrPatrObra & ","
            ' The last value closes the VALUES parenthesis, so no comma may follow it.
            mvarWhere = mvarWhere & mgrpNroFilial & ")"
        Else

            'Monta o comando Update
            mvarWhere = "UPDATE GPRS SET "
            mvarWhere = mvarWhere & "grpDenominacao ='" & CR_fCheckTexto(mgrpDenominacao) & "',"
            mvarWhere = mvarWhere & "grpCodRecolhimento ='" & fSqlTexto(mgrpCodRecolhimento) & "',"
            mvarWhere = mvarWhere & "grpTipoRecolhimento = " & mgrpTipoRecolhimento & ","
            mvarWhere = mvarWhere & "grpRazaoSocialTomador ='" & CR_fCheckTexto(mgrpRazaoSocialTomador) & "',"
            mvarWhere = mvarWhere & "grpTipoEmpresaTomador = " & mgrpTipoEmpresaTomador & ","
            mvarWhere = mvarWhere & "grpCodCgcTomador ='" & CR_fCheckTexto(mgrpCodCgcTomador) & "',"
            mvarWhere = mvarWhere & "grpCodCeiTomador ='" & CR_fCheckTexto(mgrpCodCeiTomador) & "',"
            mvarWhere = mvarWhere & "grpTipoRecolhCEI = " & mgrpTipoRecolhCEI & ","
            mvarWhere = mvarWhere & "grpCodCEIRecolhCEI ='" & CR_fCheckTexto(mgrpCodCEIRecolhCEI) & "',"
            mvarWhere = mvarWhere & "grpEndRuaCEI ='" & CR_fCheckTexto(mgrpEndRuaCEI) & "',"
            mvarWhere = mvarWhere & "grpEndNumeroCEI ='" & fSqlTexto(mgrpEndNumeroCEI) & "',"
            mvarWhere = mvarWhere & "grpEndComplemCEI ='" & fSqlTexto(mgrpEndComplemCEI) & "',"
            mvarWhere = mvarWhere & "grpEndBairroCEI ='" & CR_fCheckTexto(mgrpEndBairroCEI) & "',"
            mvarWhere = mvarWhere & "grpEndCidadeCEI ='" & CR_fCheckTexto(mgrpEndCidadeCEI) & "',"
            mvarWhere = mvarWhere & "grpEndEstadoCEI ='" & fSqlTexto(mgrpEndEstadoCEI) & "',"
            mvarWhere = mvarWhere & "grpEndCEPCEI ='" & fSqlTexto(mgrpEndCEPCEI) & "',"
            mvarWhere = mvarWhere & "grpTelefoneCEI ='" & CR_fCheckTexto(mgrpTelefoneCEI) & "',"
            mvarWhere = mvarWhere & "grpRamalCEI ='" & fSqlTexto(mgrpRamalCEI) & "',"
            mvarWhere = mvarWhere & "grpFaxCEI ='" & CR_fCheckTexto(mgrpFaxCEI) & "',"
            mvarWhere = mvarWhere & "grpCodFPAS ='" & fSqlTexto(mgrpCodFPAS) & "',"
            mvarWhere = mvarWhere & "grpCodTerceiros ='" & fSqlTexto(mgrpCodTerceiros) & "',"
            mvarWhere = mvarWhere & "grpCodSAT ='" & fSqlTexto(mgrpCodSAT) & "',"
            ' Same CR_DesformatVlr call as in the INSERT, receiving "" when the field was loaded
            ' from a null column.
            mvarWhere = mvarWhere & "grpAliqSAT = " & CR_DesformatVlr(mgrpAliqSAT) & ","
            mvarWhere = mvarWhere & "grpLin1Campo8 ='" & CR_fCheckTexto(mgrpLin1Campo8) & "',"
            mvarWhere = mvarWhere & "grpLin2Campo8 ='" & CR_fCheckTexto(mgrpLin2Campo8) & "',"
            mvarWhere = mvarWhere & "grpLin3Campo8 ='" & CR_fCheckTexto(mgrpLin3Campo8) & "',"
            mvarWhere = mvarWhere & "grpLin4Campo8 ='" & CR_fCheckTexto(mgrpLin4Campo8) & "',"
            mvarWhere = mvarWhere & "grpReserva ='" & CR_fCheckTexto(mgrpReserva) & "',"
            mvarWhere = mvarWhere & "grpCompetRet = " & mgrpCompetRet & ","
            mvarWhere = mvarWhere & "grpValorRet = " & CR_DesformatVlr(mgrpValorRet) & ","
            mvarWhere = mvarWhere & "grpVlrPgCoop = " & CR_DesformatVlr(mgrpVlrPgCoop) & ","
            mvarWhere = mvarWhere & "grpVlrFatTom = " & CR_DesformatVlr(mgrpVlrFatTom) & ","
            mvarWhere = mvarWhere & "grpIsencaoFilantr = " & CR_DesformatVlr(mgrpIsencaoFilantr) & ","
            mvarWhere = mvarWhere & "grpCodPgGPS ='" & fSqlTexto(mgrpCodPgGPS) & "',"
            mvarWhere = mvarWhere & "grpCodMunIBGE='" & fSqlTexto(mgrpCodMunIBGE) & "',"
            mvarWhere = mvarWhere & "grpHabilitado = " & mgrpHabilitado & ","
            mvarWhere = mvarWhere & "grpIndentificador = " & mgrpIndentificador & ","
            mvarWhere = mvarWhere & "grpCodTipoLogradouro='" & fSqlTexto(mgrpCodTipoLogradouro) & "',"
            mvarWhere = mvarWhere & "grpTipoLogradouro='" & fSqlTexto(mgrpTipoLogradouro) & "',"
            mvarWhere = mvarWhere & "grpAliqRATAjustada = " & CR_DesformatVlr(mgrpAliqRATAjustada) & ","
            mvarWhere = mvarWhere & "grpCNAEPreponderante='" & fSqlTexto(mgrpCNAEPreponderante) & "',"
            mvarWhere = mvarWhere & "grpCodCAEPF='" & fSqlTexto(mgrpCodCAEPF) & "',"
            mvarWhere = mvarWhere & "grpTpInscrContratante = " & mgrpTpInscrContratante & ","
            mvarWhere = mvarWhere & "grpCnpjContratante='" & fSqlTexto(mgrpCNPJContratante) & "',"
            mvarWhere = mvarWhere & "grpCpfContratante='" & fSqlTexto(mgrpCPFContratante) & "',"
            mvarWhere = mvarWhere & "grpTpInscrProprietario = " & mgrpTpInscrProprietario & ","
            mvarWhere = mvarWhere & "grpCnpjProprietario='" & fSqlTexto(mgrpCNPJProprietario) & "',"
            mvarWhere = mvarWhere & "grpCpfProprietario='" & fSqlTexto(mgrpCPFProprietario) & "',"
            mvarWhere = mvarWhere & "grpESCPFTomador='" & fSqlTexto(mgrpESCPFTomador) & "',"
            mvarWhere = mvarWhere & "grpESTipoRecolhimento=" & mgrpESTipoRecolhimento & ","
            mvarWhere = mvarWhere & "grpESTipoEmpresaTomador=" & mgrpESTipoEmpresaTomador & ","
            mvarWhere = mvarWhere & "grpAliqFAPOPP = " & CR_DesformatVlr(mgrpAliqFAPOPP) & ","
            mvarWhere = mvarWhere & "grpAliqTerceiros = " & CR_DesformatVlr(mgrpAliqTerceiros) & ","
            mvarWhere = mvarWhere & "grpIdSubstContrPatrObra=" & mgrpIdSubstContrPatrObra & ","
            ' Last SET item, so it carries no comma before the WHERE that follows.
            mvarWhere = mvarWhere & "grpNroFilial=" & mgrpNroFilial
            mvarWhere = mvarWhere & " WHERE "
            ' The key is escaped as in the existence check above, so both statements address the
            ' same row.
            mvarWhere = mvarWhere & " grpCodEmpresa ='" & fSqlTexto(mgrpCodEmpresa) & "'"
            mvarWhere = mvarWhere & " AND grpCodGRPS = " & mgrpCodGRPS & ""
        End If
		
		' One statement runs either way; its affected-row count is not read, so Retorno 0 means
		' only that no error was raised.
		mvarCn.Execute(mvarWhere)
		
		mvarRetorno = 0
		
L_Final: 
		' As in SalvaRet, success, the two refusing jumps and the error path all pass here and
		' close the local check recordset.
		If Not mvarDset Is Nothing Then mvarDset.Close()
		mvarDset = Nothing
		
		Exit Sub
L_Erro: 
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		mvarRetorno = 2
		
		Resume L_Final
		
	End Sub
	
	'Duplica os apostrofos para uso do texto entre aspas simples no SQL
	Private Function fSqlTexto(ByVal pTexto As String) As String
		
		' Example: D'Agua becomes D''Agua, which the database reads back as D'Agua inside a quoted
		' literal; text without apostrophes is returned unchanged.
		fSqlTexto = Replace(pTexto, "'", "''")
		
	End Function
	
	''' <summary>
	''' Copies each column the class maps from the current cursor row into its field, turning nulls
	''' into "" for text and 0 for numbers; MontaSet calls it after the first fetch and LeProximo
	''' after each move.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo L_Erro
		
		' These guards let a call with no cursor, or past the last row, report Retorno 1 with the
		' fields untouched.
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		
        ' IsNull6 tests for a database null before conversion; CStr on a null value would raise
        ' and send the load to L_Erro.
        If VB6VariantMethods.IsNull6(mvarDset.Fields("GrpCodEmpresa").Value) Then
            mgrpCodEmpresa = ""
		Else
            mgrpCodEmpresa = CStr(mvarDset.Fields("GrpCodEmpresa").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("GrpCodGRPS").Value) Then
            mgrpCodGRPS = 0
		Else
            ' CShort raises an overflow for stored values outside -32768 to 32767; the handler
            ' then leaves the fields read so far updated, the rest unchanged, and Retorno 2.
            mgrpCodGRPS = CShort(mvarDset.Fields("GrpCodGRPS").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpDenominacao").Value) Then
            mgrpDenominacao = ""
		Else
            mgrpDenominacao = CStr(mvarDset.Fields("grpDenominacao").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodRecolhimento").Value) Then
            mgrpCodRecolhimento = ""
		Else
            mgrpCodRecolhimento = CStr(mvarDset.Fields("grpCodRecolhimento").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpTipoRecolhimento").Value) Then
            mgrpTipoRecolhimento = 0
		Else
            ' If the column holds a fraction, CShort rounds half to even, e.g. 2.5 gives 2 and 3.5
            ' gives 4.
            mgrpTipoRecolhimento = CShort(mvarDset.Fields("grpTipoRecolhimento").Value)
		End If
		
        ' Reads do not follow the INSERT column order; the order matters only for which fields are
        ' already updated when a conversion fails partway.
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpTipoRecolhCEI").Value) Then
            mgrpTipoRecolhCEI = 0
		Else
            mgrpTipoRecolhCEI = CShort(mvarDset.Fields("grpTipoRecolhCEI").Value)
		End If
		
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpRazaoSocialTomador").Value) Then
            mgrpRazaoSocialTomador = ""
		Else
            mgrpRazaoSocialTomador = CStr(mvarDset.Fields("grpRazaoSocialTomador").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpTipoEmpresaTomador").Value) Then
            mgrpTipoEmpresaTomador = 0
        Else
            mgrpTipoEmpresaTomador = CShort(mvarDset.Fields("grpTipoEmpresaTomador").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodCgcTomador").Value) Then
            mgrpCodCgcTomador = ""
        Else
            mgrpCodCgcTomador = CStr(mvarDset.Fields("grpCodCgcTomador").Value)
        End If


        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodCeiTomador").Value) Then
            mgrpCodCeiTomador = ""
        Else
            mgrpCodCeiTomador = CStr(mvarDset.Fields("grpCodCeiTomador").Value)
        End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodCEIRecolhCEI").Value) Then
            mgrpCodCEIRecolhCEI = ""
        Else
            mgrpCodCEIRecolhCEI = CStr(mvarDset.Fields("grpCodCEIRecolhCEI").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpEndRuaCEI").Value) Then
            mgrpEndRuaCEI = ""
		Else
            mgrpEndRuaCEI = CStr(mvarDset.Fields("grpEndRuaCEI").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpEndNumeroCEI").Value) Then
            mgrpEndNumeroCEI = ""
		Else
            mgrpEndNumeroCEI = CStr(mvarDset.Fields("grpEndNumeroCEI").Value)
		End If
		
		
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpEndComplemCEI").Value) Then
            mgrpEndComplemCEI = ""
		Else
            mgrpEndComplemCEI = CStr(mvarDset.Fields("grpEndComplemCEI").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpEndBairroCEI").Value) Then
            mgrpEndBairroCEI = ""
		Else
            mgrpEndBairroCEI = CStr(mvarDset.Fields("grpEndBairroCEI").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpEndCidadeCEI").Value) Then
            mgrpEndCidadeCEI = ""
		Else
            mgrpEndCidadeCEI = CStr(mvarDset.Fields("grpEndCidadeCEI").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpEndEstadoCEI").Value) Then
            mgrpEndEstadoCEI = ""
		Else
            mgrpEndEstadoCEI = CStr(mvarDset.Fields("grpEndEstadoCEI").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpEndCEPCEI").Value) Then
            mgrpEndCEPCEI = ""
		Else
            mgrpEndCEPCEI = CStr(mvarDset.Fields("grpEndCEPCEI").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpTelefoneCEI").Value) Then
            mgrpTelefoneCEI = ""
		Else
            mgrpTelefoneCEI = CStr(mvarDset.Fields("grpTelefoneCEI").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpRamalCEI").Value) Then
            mgrpRamalCEI = ""
		Else
            mgrpRamalCEI = CStr(mvarDset.Fields("grpRamalCEI").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpFaxCEI").Value) Then
            mgrpFaxCEI = ""
		Else
            mgrpFaxCEI = CStr(mvarDset.Fields("grpFaxCEI").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodFPAS").Value) Then
            mgrpCodFPAS = ""
		Else
            mgrpCodFPAS = CStr(mvarDset.Fields("grpCodFPAS").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodTerceiros").Value) Then
            mgrpCodTerceiros = ""
		Else
            mgrpCodTerceiros = CStr(mvarDset.Fields("grpCodTerceiros").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodSAT").Value) Then
            mgrpCodSAT = ""
		Else
            mgrpCodSAT = CStr(mvarDset.Fields("grpCodSAT").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpAliqSAT").Value) Then
            ' A null here becomes "" rather than 0, unlike the Double rates further down, which
            ' become 0.
            mgrpAliqSAT = ""
        Else
            ' CStr turns the stored number into text for CR_fFormataValor, and the result is kept
            ' without further conversion in the Object field.
            mgrpAliqSAT = CR_fFormataValor(CStr(mvarDset.Fields("grpAliqSAT").Value))
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpLin1Campo8").Value) Then
			mgrpLin1Campo8 = ""
		Else
            mgrpLin1Campo8 = CStr(mvarDset.Fields("grpLin1Campo8").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpLin2Campo8").Value) Then
            mgrpLin2Campo8 = ""
		Else
            mgrpLin2Campo8 = CStr(mvarDset.Fields("grpLin2Campo8").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpLin3Campo8").Value) Then
            mgrpLin3Campo8 = ""
		Else
            mgrpLin3Campo8 = CStr(mvarDset.Fields("grpLin3Campo8").Value)
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpLin4Campo8").Value) Then
            mgrpLin4Campo8 = ""
        Else
            mgrpLin4Campo8 = CStr(mvarDset.Fields("grpLin4Campo8").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpReserva").Value) Then
            mgrpReserva = ""
        Else
            mgrpReserva = CStr(mvarDset.Fields("grpReserva").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCompetRet").Value) Then
            mgrpCompetRet = 0
        Else
            ' CInt raises an overflow outside the Integer range and rounds fractions half to even.
            mgrpCompetRet = CInt(mvarDset.Fields("grpCompetRet").Value)
        End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpValorRet").Value) Then
            mgrpValorRet = 0
        Else
            ' The value makes a round trip through text, CStr then CR_fFormataValor then CDbl, so
            ' the result depends on CDbl parsing that output under the current culture.
            mgrpValorRet = CDbl(CR_fFormataValor(CStr(mvarDset.Fields("grpValorRet").Value)))
        End If
		

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpVlrPgCoop").Value) Then
            mgrpVlrPgCoop = 0
        Else
            mgrpVlrPgCoop = CDbl(CR_fFormataValor(CStr(mvarDset.Fields("grpVlrPgCoop").Value)))
        End If


        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpVlrFatTom").Value) Then
            mgrpVlrFatTom = 0
        Else
            mgrpVlrFatTom = CDbl(CR_fFormataValor(CStr(mvarDset.Fields("grpVlrFatTom").Value)))
        End If
		

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpIsencaoFilantr").Value) Then
            mgrpIsencaoFilantr = 0
        Else
            ' CSng keeps about seven significant digits, so a stored value with more digits is
            ' rounded when loaded.
            mgrpIsencaoFilantr = CSng(CR_fFormataValor(CStr(mvarDset.Fields("grpIsencaoFilantr").Value)))
        End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodPgGPS").Value) Then
            mgrpCodPgGPS = ""
        Else
            mgrpCodPgGPS = CStr(mvarDset.Fields("grpCodPgGPS").Value)
        End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodMunIBGE").Value) Then
            mgrpCodMunIBGE = ""
        Else
            mgrpCodMunIBGE = CStr(mvarDset.Fields("grpCodMunIBGE").Value)
        End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpHabilitado").Value) Then
            mgrpHabilitado = 0
        Else
            mgrpHabilitado = CShort(mvarDset.Fields("grpHabilitado").Value)
        End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpIndentificador").Value) Then
            mgrpIndentificador = 0
        Else
            mgrpIndentificador = CShort(mvarDset.Fields("grpIndentificador").Value)
        End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodTipoLogradouro").Value) Then
            mgrpCodTipoLogradouro = ""
        Else
            mgrpCodTipoLogradouro = CStr(mvarDset.Fields("grpCodTipoLogradouro").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpTipoLogradouro").Value) Then
            mgrpTipoLogradouro = ""
        Else
            mgrpTipoLogradouro = CStr(mvarDset.Fields("grpTipoLogradouro").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpAliqRATAjustada").Value) Then
            mgrpAliqRATAjustada = 0
        Else
            mgrpAliqRATAjustada = CDbl(CR_fFormataValor(CStr(mvarDset.Fields("grpAliqRATAjustada").Value)))
        End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCNAEPreponderante").Value) Then
            mgrpCNAEPreponderante = ""
        Else
            mgrpCNAEPreponderante = CStr(mvarDset.Fields("grpCNAEPreponderante").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCodCAEPF").Value) Then
            mgrpCodCAEPF = ""
        Else
            mgrpCodCAEPF = CStr(mvarDset.Fields("grpCodCAEPF").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpTpInscrContratante").Value) Then
            mgrpTpInscrContratante = 0
        Else
            mgrpTpInscrContratante = CShort(mvarDset.Fields("grpTpInscrContratante").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCnpjContratante").Value) Then
            mgrpCNPJContratante = ""
        Else
            mgrpCNPJContratante = CStr(mvarDset.Fields("grpCnpjContratante").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCpfContratante").Value) Then
            mgrpCPFContratante = ""
        Else
            mgrpCPFContratante = CStr(mvarDset.Fields("grpCpfContratante").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpTpInscrProprietario").Value) Then
            mgrpTpInscrProprietario = 0
        Else
            mgrpTpInscrProprietario = CShort(mvarDset.Fields("grpTpInscrProprietario").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCnpjProprietario").Value) Then
            mgrpCNPJProprietario = ""
        Else
            mgrpCNPJProprietario = CStr(mvarDset.Fields("grpCnpjProprietario").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpCpfProprietario").Value) Then
            mgrpCPFProprietario = ""
        Else
            mgrpCPFProprietario = CStr(mvarDset.Fields("grpCpfProprietario").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpESCPFTomador").Value) Then
            mgrpESCPFTomador = ""
        Else
            mgrpESCPFTomador = CStr(mvarDset.Fields("grpESCPFTomador").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpESTipoRecolhimento").Value) Then
            mgrpESTipoRecolhimento = 0
        Else
            mgrpESTipoRecolhimento = CShort(mvarDset.Fields("grpESTipoRecolhimento").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpESTipoEmpresaTomador").Value) Then
            mgrpESTipoEmpresaTomador = 0
        Else
            mgrpESTipoEmpresaTomador = CShort(mvarDset.Fields("grpESTipoEmpresaTomador").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpAliqFAPOPP").Value) Then
            mgrpAliqFAPOPP = 0
        Else
            mgrpAliqFAPOPP = CDbl(CR_fFormataValor(CStr(mvarDset.Fields("grpAliqFAPOPP").Value)))
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpAliqTerceiros").Value) Then
            mgrpAliqTerceiros = 0
        Else
            mgrpAliqTerceiros = CDbl(CR_fFormataValor(CStr(mvarDset.Fields("grpAliqTerceiros").Value)))
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpIdSubstContrPatrObra").Value) Then
            mgrpIdSubstContrPatrObra = 0
        Else
            mgrpIdSubstContrPatrObra = CShort(mvarDset.Fields("grpIdSubstContrPatrObra").Value)
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("grpNroFilial").Value) Then
            mgrpNroFilial = 0
        Else
            mgrpNroFilial = CShort(mvarDset.Fields("grpNroFilial").Value)
        End If

        ' Reached only when all columns converted; a failure above jumps to L_Erro instead.
        mvarRetorno = 0

		Exit Sub
L_Erro: 
		' There is no Resume, so after CR_TrataErros the method ends with the values of the
		' columns before the failing one already copied.
		Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		mvarRetorno = 2
	End Sub
	
    '-> Retorno na coluna grpCompetRet(Tabela GPRS)
    Public Property CompetRet() As Integer
        Get

            ' Loaded with CInt and written unquoted by Salva; SalvaRet and SalvaRetGer leave its
            ' column as stored.
            CompetRet = mgrpCompetRet

        End Get
        Set(ByVal Value As Integer)

            mgrpCompetRet = Value

        End Set
    End Property

	''' <summary>
	''' Deletes the row matching CodEmpresa and CodGRPS; a key with no row still gives Retorno 0,
	''' because the statement succeeds while deleting nothing. The fields and any open cursor keep
	''' their values.
	''' </summary>
	Public Sub Exclui()
		
		Dim mvarWhere As String
		
		On Error GoTo L_Erro
		
		mvarWhere = "DELETE FROM GPRS WHERE grpCodEmpresa = '" & fSqlTexto(mgrpCodEmpresa) & "'"
		mvarWhere = mvarWhere & " AND grpCodGRPS = " & mgrpCodGRPS & ""
		
		mvarCn.Execute(mvarWhere)
		
		mvarRetorno = 0
		
		Exit Sub
L_Erro: 
		Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Advances the cursor opened by MontaSet and loads the new row; a loop can call it until
	''' Retorno stops being 0, e.g. a company with rows 1, 2 and 3 loads row 1 in MontaSet, then
	''' gives 0, 0 and finally 1 on the third call.
	''' </summary>
	Public Sub LeProximo()
		
		' With Resume Next, an error in MoveNext or in the EOF test is not passed to
		' CR_TrataErros; execution continues with the following statement.
		On Error Resume Next
		
		' Without a prior MontaSet, or after Dispose, the field is Nothing and the call reports 1.
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		
		mvarDset.MoveNext()
		
		' Past the last row the fields keep the last row's values and Retorno is 1.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
        End If

        ' sMoveDados sets Retorno for the row just reached.
        Call sMoveDados()

    End Sub

    ''' <summary>
    ''' Empty; New calls it last, so all setup happens in New itself.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

    End Sub
    ''' <summary>
    ''' Releases the class cursor; Resume Next means an error from Close is ignored and the field is
    ''' still cleared.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        If Not mvarDset Is Nothing Then mvarDset.Close()
        mvarDset = Nothing

    End Sub
    ''' <summary>
    ''' Starts with no connection and no cursor and sets the string fields to ""; the numeric fields
    ''' keep their default 0 and mgrpAliqSAT stays Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' Nothing makes the checks in MontaSet, LeProximo and Class_Terminate_VB6 take their empty
        ' branch until BD is set or MontaSet runs.
        mvarCn = Nothing
        mvarDset = Nothing

        mgrpCodEmpresa = ""
        mgrpDenominacao = ""
        mgrpCodRecolhimento = ""
        mgrpRazaoSocialTomador = ""
        mgrpCodCgcTomador = ""
        mgrpCodCeiTomador = ""
        mgrpCodCEIRecolhCEI = ""
        mgrpEndRuaCEI = ""
        mgrpEndNumeroCEI = ""
        mgrpEndComplemCEI = ""
        mgrpEndBairroCEI = ""
        mgrpEndCidadeCEI = ""
        mgrpEndEstadoCEI = ""
        mgrpEndCEPCEI = ""
        mgrpTelefoneCEI = ""
        mgrpRamalCEI = ""
        mgrpFaxCEI = ""
        mgrpCodFPAS = ""
        mgrpCodTerceiros = ""
        mgrpCodSAT = ""
        mgrpLin1Campo8 = ""
        mgrpLin2Campo8 = ""
        mgrpLin3Campo8 = ""
        mgrpLin4Campo8 = ""
        mgrpReserva = ""
        mgrpCodPgGPS = ""
        mgrpCodMunIBGE = ""
        mgrpCodTipoLogradouro = ""
        mgrpTipoLogradouro = ""
        mgrpCNAEPreponderante = ""
        mgrpCodCAEPF = ""
        mgrpCNPJContratante = ""
        mgrpCPFContratante = ""
        mgrpCNPJProprietario = ""
        mgrpCPFProprietario = ""
        mgrpESCPFTomador = ""

        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Calls the protected overload and suppresses finalization; the class declares no finalizer,
    ''' so cleanup happens only through this call.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted; either way Class_Terminate_VB6 closes the cursor, and a
    ''' second call finds mvarDset already Nothing and does nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
