' Reads and writes rows of code tables over an ADODB connection supplied through BD, with the
' table named by CodAssunto and each row keyed by cadCodDetAssunto. The caller sets boolean flags
' and IdCdAdm first; these decide which extra columns Salva and SalvaCaracGeral write and which
' columns sMoveDados reads back into the string properties. MontaSet opens a recordset and loads
' its first row, and LeProximo steps through the rest, so MontaSet must run before LeProximo.
' SalvaCaracGeral and Limpa_CaracDet work on the fixed table CARACTERISTICA_DETALHE, keyed by both
' codes, and PreparaFTRSINPE rewrites every row of FTRSINPE. Each operation reports through
' Retorno: 0 for success, 1 for no row, 2 for an error, and 15 or 45 for Salva's mode conflicts.
Option Strict Off
Option Explicit On
Friend Class o76CaracDetalhe
	Implements System.IDisposable
	
	''' <summary>
	''' Connection assigned through BD and used by every SQL method; only MontaSet checks it for
	''' Nothing, and this class never closes it.
	''' </summary>
	Private mvarCn As ADODB.Connection
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo; it is closed before MontaSet reopens
	''' it and again on Dispose.
	''' </summary>
	Private mvarDset As ADODB.Recordset
	''' <summary>
	''' Status read through Retorno; each method overwrites it, except PreparaFTRSINPE, which sets
	''' it only on error.
	''' </summary>
	Private mvarRetorno As Short
	Private mvarTipoBanco As Short
	''' <summary>
	''' When False, MontaSet fetches only the row matching CodDetAssunto; when True, it fetches the
	''' whole table in sorted order.
	''' </summary>
	Private mvarTotalSet As Boolean
	
	''' <summary>
	''' Column-selection flags. The save methods test them in If/ElseIf chains, so when several are
	''' set only the first one in each chain's order decides the extra columns.
	''' </summary>
	Private mvarIdTabRais As Boolean
	Private mvarIdTabNivel As Boolean
	Private mvarIdCdResc As Boolean
	''' <summary>
	''' Numeric selector rather than a flag: 0 is off, 1 and 2 select the three
	''' admission/termination code columns, and 3 also adds cadCodRAIS.
	''' </summary>
	Private mvarIdCdAdm As Short
	Private mvarIdTpLograd As Boolean
	Private mvarNvlIDM As Boolean
	
	
	''' <summary>
	''' Used as a bare table name in MontaSet, Salva and Exclui, but as the cadCodAssunto column
	''' value in SalvaCaracGeral.
	''' </summary>
	Private mcadCodAssunto As String
	Private mcadCodDetAssunto As String
	Private mcadDenominacao As String
	''' <summary>
	''' Also holds cadCodRAIS when IdTpLograd or IdCdAdm = 3 is set, because sMoveDados loads it for
	''' those flags as well.
	''' </summary>
	Private mcadCodRAIS As String
	Private mcadCodNivel As String
	''' <summary>
	''' sMoveDados fills this from cadReserva unless IdGrauInst, IdTabRais or IdTpRescEsocial is
	''' set; Salva writes it back only when NvlIDM is set.
	''' </summary>
	Private mcadReserva As String
	
	Private mcadCodRsFGTS As String
	Private mcadCodRsRAIS As String
	Private mcadCodRsCAGED As String
	''' <summary>
	''' Exposed as GrauInstESocial. Salva stores it in cadGrauInstESocial, while SalvaCaracGeral
	''' stores it in cadCodNivel.
	''' </summary>
	Private mcadCodGrauInst As String
	''' <summary>
	''' Loaded from cadCodRAIS by sMoveDados. SalvaCaracGeral writes it to cadReserva, but Salva
	''' writes mcadCodRAIS rather than this field for the same flag.
	''' </summary>
	Private mcadTpLograd As String
	''' <summary>
	''' cadCodRAIS value used only on the IdGrauInst path. It is kept apart from mcadCodRAIS because
	''' sMoveDados clears mcadCodRAIS unless IdTabRais, IdTpLograd or IdCdAdm = 3 is set.
	''' </summary>
	Private mcadCodRAISGrauInst As String
	
	''' <summary>
	''' When set, Salva includes cadPrazo and sMoveDados reads it into Prazo.
	''' </summary>
	Private mvarIdPrazo As Boolean
	Private mPrazo As String
	''' <summary>
	''' When set, Salva includes the Responsavel column and sMoveDados reads it into MATRIC.
	''' </summary>
	Private mvarIdMatric As Boolean
	Private mMatric As String
	
	Public Property CodAssunto() As String
		Get
			CodAssunto = mcadCodAssunto
		End Get
		Set(ByVal Value As String)
			mcadCodAssunto = Value
		End Set
		
	End Property
	
	Public Property TpLograd() As String
		Get
			TpLograd = mcadTpLograd
		End Get
		Set(ByVal Value As String)
			mcadTpLograd = Value
		End Set
		
	End Property
	
	Public Property CodDetAssunto() As String
		Get
			CodDetAssunto = mcadCodDetAssunto
		End Get
		Set(ByVal Value As String)
			mcadCodDetAssunto = Value
		End Set
		
	End Property
	
	Public WriteOnly Property IdTabRais() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdTabRais = Value
		End Set
	End Property
	
	Public WriteOnly Property NvlIDM() As Boolean
		Set(ByVal Value As Boolean)
			mvarNvlIDM = Value
		End Set
	End Property
	
	Private mvarIdTpCtrTRCT As Boolean
	Public WriteOnly Property IdTpCtrTRCT() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdTpCtrTRCT = Value
		End Set
	End Property
	
	Private mvarIdTpAfHomologNet As Boolean
	Public WriteOnly Property IdTpAfHomologNet() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdTpAfHomologNet = Value
		End Set
	End Property
	
	Private mvarIdTpRescESocial As Boolean
	''' <summary>
	''' When set, sMoveDados skips cadReserva and maps cadCausaRescMitadex into
	''' CodCausaRescMitadexES instead of CodCausaRescMitadex.
	''' </summary>
	Public WriteOnly Property IdTpRescEsocial() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdTpRescESocial = Value
		End Set
	End Property
	
	Private mvarIdTipoSalHmlg As Boolean
	Public WriteOnly Property IdTipoSalHmlg() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdTipoSalHmlg = Value
		End Set
	End Property
	
	Private mvarIdGrauInst As Boolean
	Public WriteOnly Property IdGrauInst() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdGrauInst = Value
		End Set
	End Property
	
	
	Public WriteOnly Property IdPrazo() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdPrazo = Value
		End Set
	End Property
	
	Public WriteOnly Property IdMatric() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdMatric = Value
		End Set
	End Property
	
	Public WriteOnly Property IdCdResc() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdCdResc = Value
		End Set
	End Property
	
	Public WriteOnly Property IdTpLograd() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdTpLograd = Value
		End Set
	End Property
	
	''' <summary>
	''' Takes 0 to 3. Values 1 and 2 behave the same in every method, and in the update branches any
	''' nonzero value enables the admission code columns.
	''' </summary>
	Public WriteOnly Property IdCdAdm() As Short
		Set(ByVal Value As Short)
			mvarIdCdAdm = Value
		End Set
	End Property
	
	
	Public WriteOnly Property IdTabNivel() As Boolean
		Set(ByVal Value As Boolean)
			mvarIdTabNivel = Value
		End Set
	End Property
	
	
	
	Public Property Denominacao() As String
		Get
			Denominacao = mcadDenominacao
		End Get
		Set(ByVal Value As String)
			mcadDenominacao = Value
		End Set
		
	End Property
	
	
	Public Property CodRAIS() As String
		Get
			CodRAIS = mcadCodRAIS
		End Get
		Set(ByVal Value As String)
			mcadCodRAIS = Value
		End Set
		
	End Property
	Public Property CodRAISGrauInst() As String
		Get
			CodRAISGrauInst = mcadCodRAISGrauInst
		End Get
		Set(ByVal Value As String)
			mcadCodRAISGrauInst = Value
		End Set
		
	End Property
	
	Private mcadCodTipoContrTRCT As String
	Public Property CodTipoContrTRCT() As String
		Get
			CodTipoContrTRCT = mcadCodTipoContrTRCT
		End Get
		Set(ByVal Value As String)
			mcadCodTipoContrTRCT = Value
		End Set
		
	End Property
	
	Private mcadCodTipoContrESocial As String
	Public Property CodTipoContrEsocial() As String
		Get
			CodTipoContrEsocial = mcadCodTipoContrESocial
		End Get
		Set(ByVal Value As String)
			mcadCodTipoContrESocial = Value
		End Set
		
	End Property
	
	Private mcadCausaRescMitadex As String
	Public Property CodCausaRescMitadex() As String
		Get
			CodCausaRescMitadex = mcadCausaRescMitadex
		End Get
		Set(ByVal Value As String)
			mcadCausaRescMitadex = Value
		End Set
		
	End Property
	
	Private mcadCausaRescMitadexES As String
	''' <summary>
	''' Shares the cadCausaRescMitadex column with CodCausaRescMitadex in Salva and sMoveDados;
	''' which property is filled depends on whether IdTpRescEsocial or IdTpAfHomologNet is set.
	''' </summary>
	Public Property CodCausaRescMitadexES() As String
		Get
			CodCausaRescMitadexES = mcadCausaRescMitadexES
		End Get
		Set(ByVal Value As String)
			mcadCausaRescMitadexES = Value
		End Set
		
	End Property
	
	Private mcadTipoSalHmlg As String
	Public Property TipoSalHmlg() As String
		Get
			TipoSalHmlg = mcadTipoSalHmlg
		End Get
		Set(ByVal Value As String)
			mcadTipoSalHmlg = Value
		End Set
		
	End Property
	
	'Conversor eSocial_Rais_2019 - INICIO
	Private mcadTipoSalESocial As String
	Public Property TipoSalESocial() As String
		Get
			TipoSalESocial = mcadTipoSalESocial
		End Get
		Set(ByVal Value As String)
			mcadTipoSalESocial = Value
		End Set
		
	End Property
	
	''' <summary>
	''' Reads and writes mcadCodGrauInst; no separate field exists for this name.
	''' </summary>
	Public Property GrauInstESocial() As String
		Get
			GrauInstESocial = mcadCodGrauInst
		End Get
		Set(ByVal Value As String)
			mcadCodGrauInst = Value
		End Set
		
	End Property
	'Conversor eSocial_Rais_2019 - FIM
	
	Public Property CodRsFGTS() As String
		Get
			' Used for both termination (cadCodRs*) and admission (cadCodAdm*) columns; IdCdResc
			' versus IdCdAdm decides which column the value goes to.
			CodRsFGTS = mcadCodRsFGTS
		End Get
		Set(ByVal Value As String)
			mcadCodRsFGTS = Value
		End Set
		
	End Property
	
	Public Property CodRsRAIS() As String
		Get
			CodRsRAIS = mcadCodRsRAIS
		End Get
		Set(ByVal Value As String)
			mcadCodRsRAIS = Value
		End Set
		
	End Property
	
	Public Property CodRsCAGED() As String
		Get
			CodRsCAGED = mcadCodRsCAGED
		End Get
		Set(ByVal Value As String)
			mcadCodRsCAGED = Value
		End Set
		
	End Property
	
	
	Public Property CodNivel() As String
		Get
			CodNivel = mcadCodNivel
		End Get
		Set(ByVal Value As String)
			mcadCodNivel = Value
		End Set
		
	End Property
	
	'TRATAMENTOS DE PRAZO
	Public Property Prazo() As String
		Get
			Prazo = mPrazo
		End Get
		Set(ByVal Value As String)
			mPrazo = Value
		End Set
		
	End Property
	
	'TRATAMENTO DE MATRICULA
	Public Property MATRIC() As String
		Get
			MATRIC = mMatric
		End Get
		Set(ByVal Value As String)
			mMatric = Value
		End Set
		
	End Property
	
	
	''' <summary>
	''' Deletes every row of CARACTERISTICA_DETALHE without a filter. Retorno becomes 0, or 2 after
	''' the error is reported under the label "Exclui".
	''' </summary>
	Public Sub Limpa_CaracDet()
		Dim Comandos As String
		On Error GoTo Trata_Erro
		Comandos = "DELETE FROM CARACTERISTICA_DETALHE"
		mvarCn.Execute(Comandos)
		mvarRetorno = 0
		On Error GoTo 0
		Exit Sub
Trata_Erro: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
		Exit Sub
	End Sub
	
	Public Property Reserva() As String
		Get
			Reserva = mcadReserva
		End Get
		Set(ByVal Value As String)
			
			mcadReserva = Value
		End Set
	End Property
	
	''' <summary>
	''' The caller owns this connection and must assign it before calling any SQL method.
	''' </summary>
	Public Property BD() As ADODB.Connection
		Get
			BD = mvarCn
		End Get
		Set(ByVal Value As ADODB.Connection)
			
			mvarCn = Value
		End Set
	End Property
	''' <summary>
	''' 0 means success, 1 means no row or end of set, 2 means an error occurred, 15 means Salva was
	''' in insert mode but the code already exists, and 45 means Salva was in update mode but the
	''' code was not found.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			Retorno = mvarRetorno
		End Get
	End Property
	
	
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			mvarTotalSet = Value
		End Set
	End Property
	
	''' <summary>
	''' Inserts or updates one CARACTERISTICA_DETALHE row identified by CodAssunto plus
	''' CodDetAssunto, depending on whether a SELECT on that pair returns a row.
	''' </summary>
	Public Sub SalvaCaracGeral()
		Dim rGrupo As ADODB.Recordset
		Dim Inclui As Short
		Dim Comandos As String
		
		On Error GoTo Trata_erro1
		Comandos = "SELECT * FROM CARACTERISTICA_DETALHE "
		' Each key goes through fAspas so that embedded quotes cannot end the SQL literal early.
		Comandos = Comandos & " WHERE cadCodAssunto = '" & fAspas(mcadCodAssunto) & "'"
		Comandos = Comandos & " AND cadCodDetAssunto ='" & fAspas(mcadCodDetAssunto) & "'"
		
		rGrupo = mvarCn.Execute(Comandos, , 0)
		' An empty result means the pair does not exist yet, so the method inserts; otherwise it
		' updates in place.
		If rGrupo.EOF Then
			Inclui = 1
		Else
			Inclui = 0
		End If
		
		If Inclui = 1 Then
			' The column list built here and the VALUES list built below are two separate chains.
			' For one set flag they pair up: for example, IdTpCtrTRCT alone gives the columns
			' cadCodRAIS and cadCodRsFGTS with the values CodTipoContrTRCT and
			' CodTipoContrEsocial. Keep both chains aligned when adding a flag.
			Comandos = "INSERT INTO CARACTERISTICA_DETALHE"
			Comandos = Comandos & "(cadCodAssunto,"
			Comandos = Comandos & " cadCodDetAssunto,"
			Comandos = Comandos & " cadDenominacao"
			' These three flags share the cadCodRAIS column. The value block below takes it from
			' CodRAIS, CodCausaRescMitadex or CodCausaRescMitadexES respectively.
			If mvarIdTabRais Or mvarIdTpAfHomologNet Or mvarIdTpRescESocial Then
				Comandos = Comandos & ",cadCodRAIS)"
			ElseIf mvarIdTpLograd Then 
				Comandos = Comandos & ",cadReserva)"
			ElseIf mvarIdTpCtrTRCT Then 
				' TRCT contract types and homologation salary types both reuse cadCodRAIS and
				' cadCodRsFGTS; the VALUES chain decides which pair of properties fills them.
				Comandos = Comandos & ",cadCodRAIS, cadCodRsFGTS)"
			ElseIf mvarIdTipoSalHmlg Then 
				Comandos = Comandos & ",cadCodRAIS, cadCodRsFGTS)"
			ElseIf mvarIdGrauInst Then 
				' Education level stores CodRAISGrauInst in cadCodRAIS and GrauInstESocial in
				' cadCodNivel.
				Comandos = Comandos & ",cadCodRAIS, cadCodNivel)"
			ElseIf mvarIdTabNivel Then 
				Comandos = Comandos & ",cadCodNIVEL)"
			ElseIf mvarIdCdResc Then 
				Comandos = Comandos & ",cadCodRsFGTS,cadCodRsRAIS,cadCodRsCAGED)"
			ElseIf mvarIdCdAdm = 1 Or mvarIdCdAdm = 2 Then 
				Comandos = Comandos & ",cadCodRsFGTS,cadCodRsRAIS,cadCodRsCAGED)"
			ElseIf mvarIdCdAdm = 3 Then 
				Comandos = Comandos & ",cadCodRAIS,cadCodRsFGTS,cadCodRsRAIS,cadCodRsCAGED)"
			Else 
				' With no flag set, only the three key and description columns are inserted.
				Comandos = Comandos & ")"
			End If
			Comandos = Comandos & " VALUES ("
			Comandos = Comandos & "'" & fAspas(mcadCodAssunto) & "',"
			Comandos = Comandos & "'" & fAspas(mcadCodDetAssunto) & "',"
			' The description goes through CR_fCheckTexto rather than fAspas, unlike every other
			' value.
			Comandos = Comandos & "'" & CR77Lib.oLib.CR_fCheckTexto(mcadDenominacao) & "'"
			If mvarIdTabRais Then
				Comandos = Comandos & ",'" & fAspas(mcadCodRAIS) & "')"
			ElseIf mvarIdTpLograd Then 
				Comandos = Comandos & ",'" & fAspas(mcadTpLograd) & "')"
			ElseIf mvarIdTpCtrTRCT Then 
				Comandos = Comandos & ",'" & fAspas(mcadCodTipoContrTRCT) & "'"
				Comandos = Comandos & ",'" & fAspas(mcadCodTipoContrESocial) & "')"
			ElseIf mvarIdTpAfHomologNet Then 
				Comandos = Comandos & ",'" & fAspas(mcadCausaRescMitadex) & "')"
			ElseIf mvarIdTpRescESocial Then 
				Comandos = Comandos & ",'" & fAspas(mcadCausaRescMitadexES) & "')"
			ElseIf mvarIdTipoSalHmlg Then 
				Comandos = Comandos & ",'" & fAspas(mcadTipoSalHmlg) & "'"
				Comandos = Comandos & ",'" & fAspas(mcadTipoSalESocial) & "')"
			ElseIf mvarIdGrauInst Then 
				Comandos = Comandos & ",'" & fAspas(mcadCodRAISGrauInst) & "'"
				Comandos = Comandos & ",'" & fAspas(mcadCodGrauInst) & "')"
			ElseIf mvarIdTabNivel Then 
				Comandos = Comandos & ",'" & fAspas(mcadCodNivel) & "')"
			ElseIf mvarIdCdResc Or mvarIdCdAdm = 1 Or mvarIdCdAdm = 2 Then 
				Comandos = Comandos & ",'" & fAspas(mcadCodRsFGTS) & "'"
				Comandos = Comandos & ",'" & fAspas(mcadCodRsRAIS) & "'"
				Comandos = Comandos & ",'" & fAspas(mcadCodRsCAGED) & "')"
			ElseIf mvarIdCdAdm = 3 Then 
				Comandos = Comandos & ",'" & fAspas(mcadCodRAIS) & "'"
				Comandos = Comandos & ",'" & fAspas(mcadCodRsFGTS) & "'"
				Comandos = Comandos & ",'" & fAspas(mcadCodRsRAIS) & "'"
				Comandos = Comandos & ",'" & fAspas(mcadCodRsCAGED) & "')"
			Else 
				Comandos = Comandos & ")"
			End If
		Else
			Comandos = "UPDATE CARACTERISTICA_DETALHE"
			' The description is always updated; the extra SET items are then appended, each one
			' starting with its own comma.
			Comandos = Comandos & " SET cadDenominacao ='" & CR77Lib.oLib.CR_fCheckTexto(mcadDenominacao) & "'"
			' This check stands apart from the chain below, so IdCdAdm = 3 writes cadCodRAIS here
			' and then the three cadCodRs* columns in the IdCdAdm <> 0 branch.
			If mvarIdTabRais Or mvarIdCdAdm = 3 Then
				Comandos = Comandos & ",cadCodRAIS='" & fAspas(mcadCodRAIS) & "'"
			End If
			If mvarIdTpLograd Then
				Comandos = Comandos & ",cadReserva='" & fAspas(mcadTpLograd) & "'"
			ElseIf mvarIdTabNivel Then
				Comandos = Comandos & ",cadCodNivel='" & fAspas(mcadCodNivel) & "'"
			ElseIf mvarIdGrauInst Then 
				Comandos = Comandos & ",cadCodRAIS='" & fAspas(mcadCodRAISGrauInst) & "'"
				Comandos = Comandos & ",cadCodNivel='" & fAspas(mcadCodGrauInst) & "'"
			ElseIf mvarIdTpCtrTRCT Then 
				Comandos = Comandos & ",cadCodRAIS='" & fAspas(mcadCodTipoContrTRCT) & "'"
				Comandos = Comandos & ",cadCodRsFGTS='" & fAspas(mcadCodTipoContrESocial) & "'"
			ElseIf mvarIdTpAfHomologNet Then 
				Comandos = Comandos & ",cadCodRAIS='" & fAspas(mcadCausaRescMitadex) & "'"
			ElseIf mvarIdTpRescESocial Then 
				Comandos = Comandos & ",cadCodRAIS='" & fAspas(mcadCausaRescMitadexES) & "'"
			ElseIf mvarIdTipoSalHmlg Then 
				Comandos = Comandos & ",cadCodRAIS='" & fAspas(mcadTipoSalHmlg) & "'"
				Comandos = Comandos & ",cadCodRsFGTS='" & fAspas(mcadTipoSalESocial) & "'"
			ElseIf mvarIdCdResc Then 
				Comandos = Comandos & ",cadCodRsFGTS='" & fAspas(mcadCodRsFGTS) & "'"
				Comandos = Comandos & ",cadCodRsRAIS='" & fAspas(mcadCodRsRAIS) & "'"
				Comandos = Comandos & ",cadCodRsCAGED='" & fAspas(mcadCodRsCAGED) & "'"
			ElseIf mvarIdCdAdm <> 0 Then 
				Comandos = Comandos & ",cadCodRsFGTS='" & fAspas(mcadCodRsFGTS) & "'"
				Comandos = Comandos & ",cadCodRsRAIS='" & fAspas(mcadCodRsRAIS) & "'"
				Comandos = Comandos & ",cadCodRsCAGED='" & fAspas(mcadCodRsCAGED) & "'"
			End If
			' The update matches on both codes, the same pair used by the existence check.
			Comandos = Comandos & " WHERE "
			Comandos = Comandos & " cadCodAssunto = '" & fAspas(mcadCodAssunto) & "'"
			Comandos = Comandos & " AND cadCodDetAssunto ='" & fAspas(mcadCodDetAssunto) & "'"
		End If
		' SQL CODIGO
		mvarCn.Execute(Comandos)
		mvarRetorno = 0
' Shared cleanup for the success path and for the error handler's Resume, so rGrupo is closed
' either way.
Trata_Erro: 
		If Not rGrupo Is Nothing Then
			rGrupo.Close()
		End If
		rGrupo = Nothing
		Exit Sub
		
' Reports the error, sets Retorno to 2, and uses Resume to clear the error state before cleanup
' runs.
Trata_erro1: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: SalvaGeral")
		mvarRetorno = 2
		Resume Trata_Erro
		
	End Sub
	
	''' <summary>
	''' For every FTRSINPE row, splits cadDescricao into four 250-character slices and writes a
	''' normalized code into cadReserva. Retorno is set only on error, so on success it keeps its
	''' previous value.
	''' </summary>
	Public Sub PreparaFTRSINPE()
		Dim rGrupo As ADODB.Recordset
		Dim ctCodigo As String
		Dim ctDenominacao As String
		Dim Comandos As String
		
		On Error GoTo Trata_erro1
		Comandos = "SELECT * FROM FTRSINPE "
		
		rGrupo = mvarCn.Execute(Comandos, , 0)
		ctDenominacao = ""
		Do While Not rGrupo.EOF
			ctCodigo = rGrupo.Fields("cadCodDetAssunto").Value
			' Prefixing "" turns a Null description into an empty string before Mid is applied.
			ctDenominacao = "" & rGrupo.Fields("cadDescricao").Value
			Comandos = "UPDATE FTRSINPE SET "
			' Mid returns "" past the end of the text. A 300-character description therefore fills
			' Descricao1 with characters 1 to 250 and Descricao2 with 251 to 300, and leaves
			' Descricao3 and Descricao4 empty; text beyond character 1000 is not stored.
			Comandos = Comandos & "cadDescricao1='" & fAspas(Mid(ctDenominacao, 1, 250)) & "'"
			Comandos = Comandos & ",cadDescricao2='" & fAspas(Mid(ctDenominacao, 251, 250)) & "'"
			Comandos = Comandos & ",cadDescricao3='" & fAspas(Mid(ctDenominacao, 501, 250)) & "'"
			Comandos = Comandos & ",cadDescricao4='" & fAspas(Mid(ctDenominacao, 751, 250)) & "'"
			' When the part after the sixth character is shorter than 3, it is left-padded with
			' zeros to 3. For example, "ABC1234" becomes "ABC123" plus Right("0004",3), which
			' gives "ABC123004". A code of 9 or more characters is stored unchanged.
			If VBLibrary.VB6Methods.Len6(Mid(rGrupo.Fields("cadCodDetAssunto").Value, 7)) < 3 Then
				Comandos = Comandos & ",cadReserva='" & fAspas(Left(rGrupo.Fields("cadCodDetAssunto").Value, 6) & Right("000" & Mid(rGrupo.Fields("cadCodDetAssunto").Value, 7), 3)) & "'"
			Else
				Comandos = Comandos & ",cadReserva='" & fAspas(rGrupo.Fields("cadCodDetAssunto").Value) & "'"
			End If
			Comandos = Comandos & " WHERE "
			' The WHERE clause uses the original code, so every row sharing that code receives the
			' same values.
			Comandos = Comandos & " cadCodDetAssunto ='" & fAspas(rGrupo.Fields("cadCodDetAssunto").Value) & "'"
			' SQL CODIGO
			mvarCn.Execute(Comandos)
			
			rGrupo.MoveNext()
		Loop 
		
Trata_Erro: 
		If Not rGrupo Is Nothing Then
			rGrupo.Close()
		End If
		rGrupo = Nothing
		
		Exit Sub
		
Trata_erro1: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Prepara FTRSINPE")
		mvarRetorno = 2
		Resume Trata_Erro
	End Sub
	
	
	
	Public WriteOnly Property TipoBanco() As Short
		Set(ByVal Value As Short)
			
			mvarTipoBanco = Value
		End Set
		
	End Property
	
	''' <summary>
	''' Opens mvarDset on table CodAssunto and loads its first row through sMoveDados. The row
	''' filter depends on TotalSet, and pOrdem chooses the sort order.
	''' </summary>
	Public Sub MontaSet(ByVal pOrdem As Short)
		Dim sqlvcat As String
		
		On Error GoTo TrataErro
		
		' Without a connection, the method shows error 1002 and returns 2 without querying.
		If mvarCn Is Nothing Then
			Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
			mvarRetorno = 2
			Exit Sub
		End If
		' Closing the previous recordset first keeps at most one set open per instance.
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
			mvarDset = Nothing
		End If
		sqlvcat = "SELECT * FROM " & mcadCodAssunto & " "
		If Not mvarTotalSet Then
			sqlvcat = sqlvcat & " WHERE cadCodDetAssunto ='" & fAspas(mcadCodDetAssunto) & "'"
		Else
			' pOrdem 0 sorts by code, except that table RISCOCUP sorts first by cadCodRAIS; any
			' other pOrdem sorts by cadDenominacao.
			If pOrdem = 0 Then
				If mcadCodAssunto = "RISCOCUP" Then
					sqlvcat = sqlvcat & " order by cadCodRAIS, cadCodDetAssunto ASC"
				Else
					sqlvcat = sqlvcat & " order by cadCodDetAssunto"
				End If
			Else
				sqlvcat = sqlvcat & " order by cadDenominacao"
			End If
		End If
		mvarDset = mvarCn.Execute(sqlvcat, , 0)
		
		' An empty result sets Retorno to 1 and leaves the properties holding their previous
		' values.
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		' sMoveDados sets Retorno to 0, or to 2 if a column read fails.
		sMoveDados()
		
		Exit Sub
' Unlike the other handlers, this one sets Retorno to 2 without calling CR_TrataErros.
TrataErro: 
		
		mvarRetorno = 2
		Exit Sub
	End Sub
	
	''' <summary>
	''' pModo 1 only inserts and any other value only updates. An insert of an existing code returns
	''' 15, and an update of a missing code returns 45; neither case executes SQL.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		Dim sqlvcat As String
		Dim rCorrente As ADODB.Recordset
		Dim Inclui As Short
		
		On Error GoTo TrataErro
		
		' The existence check uses CodDetAssunto alone, because here each table is keyed by the
		' detail code only.
		sqlvcat = "SELECT * FROM " & mcadCodAssunto
		sqlvcat = sqlvcat & " WHERE cadCodDetAssunto ='" & fAspas(mcadCodDetAssunto) & "'"
		
		rCorrente = mvarCn.Execute(sqlvcat, , 0)
		If rCorrente.EOF Then
			If pModo = 1 Then
				Inclui = 1
			Else
				mvarRetorno = 45
				GoTo LabelSai
			End If
		Else
			If pModo = 1 Then
				mvarRetorno = 15
				GoTo LabelSai
			Else
				Inclui = 0
			End If
		End If
		
		
		If Inclui = 1 Then
			' Here the column chain and the VALUES chain test the flags in the same order, so
			' exactly one flag's extra columns are inserted. The earliest flag wins, starting with
			' IdPrazo.
			sqlvcat = "INSERT INTO " & mcadCodAssunto
			sqlvcat = sqlvcat & " (cadCodDetAssunto,"
			sqlvcat = sqlvcat & "  cadDenominacao"
			If mvarIdPrazo Then
				sqlvcat = sqlvcat & ",cadPrazo)"
			ElseIf mvarIdMatric Then 
				sqlvcat = sqlvcat & ",Responsavel)"
			ElseIf mvarIdTabRais Or mvarIdTpLograd Then 
				sqlvcat = sqlvcat & ",cadCodRAIS)"
			ElseIf mvarIdTpCtrTRCT Then 
				sqlvcat = sqlvcat & ",cadCodTipoContrTRCT,cadCodTipoContrESocial)"
			ElseIf mvarIdTpAfHomologNet Then 
				sqlvcat = sqlvcat & ",cadCausaRescMitadex)"
			ElseIf mvarIdTpRescESocial Then 
				' The eSocial termination cause shares cadCausaRescMitadex. sMoveDados reads it
				' back into CodCausaRescMitadexES.
				sqlvcat = sqlvcat & ",cadCausaRescMitadex)"
			ElseIf mvarIdTipoSalHmlg Then 
				sqlvcat = sqlvcat & ",cadTipoSalHmlg,cadTipoSalESocial)"
			ElseIf mvarIdTabNivel Then 
				sqlvcat = sqlvcat & ",cadCodNIVEL)"
			ElseIf mvarIdCdResc Then 
				sqlvcat = sqlvcat & ",cadCodRsFGTS,cadCodRsRAIS,cadCodRsCAGED)"
			ElseIf mvarIdCdAdm = 1 Or mvarIdCdAdm = 2 Then 
				' In the subject tables, admission codes go to cadCodAdm* columns, but their
				' values still come from the CodRsFGTS, CodRsRAIS and CodRsCAGED properties.
				sqlvcat = sqlvcat & ",cadCodAdmFGTS,cadCodAdmRAIS,cadCodAdmCAGED)"
			ElseIf mvarIdCdAdm = 3 Then 
				sqlvcat = sqlvcat & ",cadCodRAIS,cadCodAdmFGTS,cadCodAdmRAIS,cadCodAdmCAGED)"
			ElseIf mvarIdGrauInst Then 
				sqlvcat = sqlvcat & ",cadCodRAIS,cadGrauInstESocial)"
			ElseIf mvarNvlIDM Then 
				sqlvcat = sqlvcat & ",cadReserva)"
			Else 
				sqlvcat = sqlvcat & ")"
			End If
			sqlvcat = sqlvcat & " VALUES ("
			sqlvcat = sqlvcat & "'" & fAspas(mcadCodDetAssunto) & "',"
			sqlvcat = sqlvcat & "'" & CR77Lib.oLib.CR_fCheckTexto(mcadDenominacao) & "'"
			If mvarIdPrazo Then
				sqlvcat = sqlvcat & ",'" & fAspas(mPrazo) & "')"
			ElseIf mvarIdMatric Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mMatric) & "')"
			ElseIf mvarIdTabRais Or mvarIdTpLograd Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodRAIS) & "')"
			ElseIf mvarIdTpCtrTRCT Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodTipoContrTRCT) & "'"
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodTipoContrESocial) & "')"
			ElseIf mvarIdTpAfHomologNet Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCausaRescMitadex) & "')"
			ElseIf mvarIdTpRescESocial Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCausaRescMitadexES) & "')"
			ElseIf mvarIdTipoSalHmlg Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mcadTipoSalHmlg) & "'"
				sqlvcat = sqlvcat & ",'" & fAspas(mcadTipoSalESocial) & "')"
			ElseIf mvarIdTabNivel Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodNivel) & "')"
			ElseIf mvarIdCdResc Or mvarIdCdAdm = 1 Or mvarIdCdAdm = 2 Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodRsFGTS) & "'"
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodRsRAIS) & "'"
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodRsCAGED) & "')"
			ElseIf mvarIdCdAdm = 3 Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodRAIS) & "'"
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodRsFGTS) & "'"
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodRsRAIS) & "'"
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodRsCAGED) & "')"
			ElseIf mvarIdGrauInst Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodRAISGrauInst) & "'"
				sqlvcat = sqlvcat & ",'" & fAspas(mcadCodGrauInst) & "')"
			ElseIf mvarNvlIDM Then 
				sqlvcat = sqlvcat & ",'" & fAspas(mcadReserva) & "')"
			Else 
				sqlvcat = sqlvcat & ")"
			End If
		Else
			' Prazo, MATRIC and Reserva are appended by independent checks, so they can combine
			' with one branch of the chain that follows.
			sqlvcat = "UPDATE " & mcadCodAssunto
			sqlvcat = sqlvcat & " SET cadDenominacao ='" & CR77Lib.oLib.CR_fCheckTexto(mcadDenominacao) & "'"
			If mvarIdPrazo Then
				sqlvcat = sqlvcat & ",cadPrazo='" & fAspas(mPrazo) & "'"
			End If
			If mvarIdMatric Then
				sqlvcat = sqlvcat & ",Responsavel='" & fAspas(mMatric) & "'"
			End If
			If mvarNvlIDM Then
				sqlvcat = sqlvcat & ",cadReserva='" & fAspas(mcadReserva) & "'"
			End If
			' IdTabRais, IdTpLograd and IdCdAdm = 3 write cadCodRAIS. The nested check then adds
			' the cadCodAdm* columns for any nonzero IdCdAdm; for example, IdCdAdm = 3 gives
			' cadCodRAIS plus three admission columns.
			If mvarIdTabRais Or mvarIdTpLograd Or mvarIdCdAdm = 3 Then
				sqlvcat = sqlvcat & ",cadCodRAIS='" & fAspas(mcadCodRAIS) & "'"
				If mvarIdCdAdm <> 0 Then
					sqlvcat = sqlvcat & ",cadCodAdmFGTS='" & fAspas(mcadCodRsFGTS) & "'"
					sqlvcat = sqlvcat & ",cadCodAdmRAIS='" & fAspas(mcadCodRsRAIS) & "'"
					sqlvcat = sqlvcat & ",cadCodAdmCAGED='" & fAspas(mcadCodRsCAGED) & "'"
				End If
			ElseIf mvarIdTpCtrTRCT Then 
				sqlvcat = sqlvcat & ",cadCodTipoContrTRCT='" & fAspas(mcadCodTipoContrTRCT) & "'"
				sqlvcat = sqlvcat & ",cadCodTipoContrESocial='" & fAspas(mcadCodTipoContrESocial) & "'"
			ElseIf mvarIdTpAfHomologNet Then 
				sqlvcat = sqlvcat & ",cadCausaRescMitadex='" & fAspas(mcadCausaRescMitadex) & "'"
			ElseIf mvarIdTpRescESocial Then 
				sqlvcat = sqlvcat & ",cadCausaRescMitadex='" & fAspas(mcadCausaRescMitadexES) & "'"
			ElseIf mvarIdTipoSalHmlg Then 
				sqlvcat = sqlvcat & ",cadTipoSalHmlg='" & fAspas(mcadTipoSalHmlg) & "'"
				sqlvcat = sqlvcat & ",cadTipoSalESocial='" & fAspas(mcadTipoSalESocial) & "'"
			ElseIf mvarIdTabNivel Then 
				sqlvcat = sqlvcat & ",cadCodNivel='" & fAspas(mcadCodNivel) & "'"
			ElseIf mvarIdCdResc Then 
				sqlvcat = sqlvcat & ",cadCodRsFGTS='" & fAspas(mcadCodRsFGTS) & "'"
				sqlvcat = sqlvcat & ",cadCodRsRAIS='" & fAspas(mcadCodRsRAIS) & "'"
				sqlvcat = sqlvcat & ",cadCodRsCAGED='" & fAspas(mcadCodRsCAGED) & "'"
			ElseIf mvarIdCdAdm <> 0 Then 
				sqlvcat = sqlvcat & ",cadCodAdmFGTS='" & fAspas(mcadCodRsFGTS) & "'"
				sqlvcat = sqlvcat & ",cadCodAdmRAIS='" & fAspas(mcadCodRsRAIS) & "'"
				sqlvcat = sqlvcat & ",cadCodAdmCAGED='" & fAspas(mcadCodRsCAGED) & "'"
			ElseIf mvarIdGrauInst Then 
				sqlvcat = sqlvcat & ",cadCodRAIS='" & fAspas(mcadCodRAISGrauInst) & "'"
				sqlvcat = sqlvcat & ",cadGrauInstESocial='" & fAspas(mcadCodGrauInst) & "'"
			End If
			' The update matches only on the detail code within table CodAssunto.
			sqlvcat = sqlvcat & " WHERE "
			sqlvcat = sqlvcat & " cadCodDetAssunto ='" & fAspas(mcadCodDetAssunto) & "'"
		End If
		
		
		' SQL CODIGO
		mvarCn.Execute(sqlvcat)
		mvarRetorno = 0
' Common exit for success, for the 15 and 45 outcomes, and for errors; it closes the lookup
' recordset.
LabelSai: 
		If Not rCorrente Is Nothing Then
			rCorrente.Close()
		End If
		rCorrente = Nothing
		
		Exit Sub
		
' Reports the error, sets Retorno to 2, then resumes at LabelSai for cleanup.
TrataErro: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
		mvarRetorno = 2
		Resume LabelSai
		Resume
		
	End Sub
	
	''' <summary>
	''' Copies the current mvarDset row into the fields. Each flag decides which columns are read,
	''' and fields for flags that are off are cleared to "" so that values from an earlier row do
	''' not remain.
	''' </summary>
	Private Sub sMoveDados()
		
		On Error GoTo LeftErr
		
		' A missing or exhausted set returns 1 and leaves the fields untouched.
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		If IsDBNull(mvarDset.Fields("cadCodDetAssunto").Value) Then
			mcadCodDetAssunto = ""
		Else
			mcadCodDetAssunto = mvarDset.Fields("cadCodDetAssunto").Value
		End If
		If IsDBNull(mvarDset.Fields("cadDenominacao").Value) Then
			mcadDenominacao = ""
		Else
			mcadDenominacao = mvarDset.Fields("cadDenominacao").Value
		End If
		' The "" prefix handles Null. When any of the three flags is set, cadReserva is not read
		' and mcadReserva keeps its previous value.
		If Not mvarIdGrauInst And Not mvarIdTabRais And Not mvarIdTpRescESocial Then
			mcadReserva = "" & mvarDset.Fields("cadReserva").Value
		End If
		
		If mvarIdPrazo Then
			If IsDBNull(mvarDset.Fields("cadPrazo").Value) Then
				mPrazo = ""
			Else
				mPrazo = mvarDset.Fields("cadPrazo").Value
			End If
		End If
		If mvarIdMatric Then
			If IsDBNull(mvarDset.Fields("Responsavel").Value) Then
				mMatric = ""
			Else
				mMatric = mvarDset.Fields("Responsavel").Value
			End If
		End If
		
		' On the education-level path, cadCodRAIS goes into mcadCodRAISGrauInst, not mcadCodRAIS.
		If mvarIdGrauInst Then
			'Conversor eSocial_Rais_2019 - INICIO
			If IsDBNull(mvarDset.Fields("cadGrauInstESocial").Value) Then
				mcadCodGrauInst = ""
			Else
				mcadCodGrauInst = mvarDset.Fields("cadGrauInstESocial").Value
			End If
			'Conversor eSocial_Rais_2019 - FIM
			
			If IsDBNull(mvarDset.Fields("cadCodRAIS").Value) Then
				mcadCodRAISGrauInst = ""
			Else
				mcadCodRAISGrauInst = mvarDset.Fields("cadCodRAIS").Value
			End If
		Else
			' Clearing mcadCodRAIS here is overridden by the next block whenever IdTabRais,
			' IdTpLograd or IdCdAdm = 3 is set.
			mcadCodGrauInst = ""
			mcadCodRAIS = ""
		End If
		
		If mvarIdTabRais Or mvarIdTpLograd Or mvarIdCdAdm = 3 Then
			If IsDBNull(mvarDset.Fields("cadCodRAIS").Value) Then
				mcadCodRAIS = ""
			Else
				mcadCodRAIS = mvarDset.Fields("cadCodRAIS").Value
			End If
		Else
			mcadCodRAIS = ""
		End If
		
		If mvarIdTpCtrTRCT Then
			If IsDBNull(mvarDset.Fields("cadCodTipoContrTRCT").Value) Then
				mcadCodTipoContrTRCT = ""
			Else
				mcadCodTipoContrTRCT = mvarDset.Fields("cadCodTipoContrTRCT").Value
			End If
			If IsDBNull(mvarDset.Fields("cadCodTipoContrESocial").Value) Then
				mcadCodTipoContrESocial = ""
			Else
				mcadCodTipoContrESocial = mvarDset.Fields("cadCodTipoContrESocial").Value
			End If
		Else
			'Conversor eSocial_Rais_2019 - INICIO
			mcadCodTipoContrESocial = ""
			mcadCodTipoContrTRCT = ""
			'Conversor eSocial_Rais_2019 - FIM
		End If
		
		If mvarIdTpAfHomologNet Then
			If IsDBNull(mvarDset.Fields("cadCausaRescMitadex").Value) Then
				mcadCausaRescMitadex = ""
			Else
				mcadCausaRescMitadex = mvarDset.Fields("cadCausaRescMitadex").Value
			End If
		Else
			mcadCausaRescMitadex = ""
		End If
		
		' Reads the same cadCausaRescMitadex column as the IdTpAfHomologNet block above, but into
		' the ES field.
		If mvarIdTpRescESocial Then
			If IsDBNull(mvarDset.Fields("cadCausaRescMitadex").Value) Then
				mcadCausaRescMitadexES = ""
			Else
				mcadCausaRescMitadexES = mvarDset.Fields("cadCausaRescMitadex").Value
			End If
		Else
			mcadCausaRescMitadexES = ""
		End If
		
		If mvarIdTipoSalHmlg Then
			If IsDBNull(mvarDset.Fields("cadTipoSalHmlg").Value) Then
				mcadTipoSalHmlg = ""
			Else
				mcadTipoSalHmlg = mvarDset.Fields("cadTipoSalHmlg").Value
			End If
			
			'Conversor eSocial_Rais_2019 - INICIO
			If IsDBNull(mvarDset.Fields("cadTipoSalESocial").Value) Then
				mcadTipoSalESocial = ""
			Else
				mcadTipoSalESocial = mvarDset.Fields("cadTipoSalESocial").Value
			End If
			'Conversor eSocial_Rais_2019 - FIM
		Else
			'Conversor eSocial_Rais_2019 - INICIO
			mcadTipoSalESocial = ""
			'Conversor eSocial_Rais_2019 - FIM
			mcadTipoSalHmlg = ""
		End If
		
		If mvarIdTabNivel Then
			If IsDBNull(mvarDset.Fields("cadCodNivel").Value) Then
				mcadCodNivel = ""
			Else
				mcadCodNivel = mvarDset.Fields("cadCodNivel").Value
			End If
		Else
			mcadCodNivel = ""
		End If
		
		
		' Termination and admission codes share the three CodRs* fields; IdCdResc reads cadCodRs*
		' and takes precedence, while a nonzero IdCdAdm reads cadCodAdm*.
		If mvarIdCdResc Then
			If IsDBNull(mvarDset.Fields("cadCodRsFGTS").Value) Then
				mcadCodRsFGTS = ""
			Else
				mcadCodRsFGTS = mvarDset.Fields("cadCodRsFGTS").Value
			End If
			If IsDBNull(mvarDset.Fields("cadCodRsRAIS").Value) Then
				mcadCodRsRAIS = ""
			Else
				mcadCodRsRAIS = mvarDset.Fields("cadCodRsRAIS").Value
			End If
			If IsDBNull(mvarDset.Fields("cadCodRsCAGED").Value) Then
				mcadCodRsCAGED = ""
			Else
				mcadCodRsCAGED = mvarDset.Fields("cadCodRsCAGED").Value
			End If
		ElseIf mvarIdCdAdm <> 0 Then 
			If IsDBNull(mvarDset.Fields("cadCodAdmFGTS").Value) Then
				mcadCodRsFGTS = ""
			Else
				mcadCodRsFGTS = mvarDset.Fields("cadCodAdmFGTS").Value
			End If
			If IsDBNull(mvarDset.Fields("cadCodAdmRAIS").Value) Then
				mcadCodRsRAIS = ""
			Else
				mcadCodRsRAIS = mvarDset.Fields("cadCodAdmRAIS").Value
			End If
			If IsDBNull(mvarDset.Fields("cadCodAdmCAGED").Value) Then
				mcadCodRsCAGED = ""
			Else
				mcadCodRsCAGED = mvarDset.Fields("cadCodAdmCAGED").Value
			End If
		Else
			mcadCodRsFGTS = ""
			mcadCodRsRAIS = ""
			mcadCodRsCAGED = ""
		End If
		
		' With IdTpLograd, cadCodRAIS is copied into both CodRAIS and TpLograd.
		If mvarIdTpLograd Then
			If IsDBNull(mvarDset.Fields("cadCodRAIS").Value) Then
				mcadTpLograd = ""
			Else
				mcadTpLograd = mvarDset.Fields("cadCodRAIS").Value
			End If
		Else
			mcadTpLograd = ""
		End If
		
		
		mvarRetorno = 0
		
		Exit Sub
' On a failed column read, fields already assigned keep their new values and Retorno becomes 2.
LeftErr: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
		mvarRetorno = 2
		
	End Sub
	
	''' <summary>
	''' Deletes every row of table CodAssunto whose detail code matches. Retorno becomes 0 even if
	''' no row matched, or 2 on error.
	''' </summary>
	Public Sub Exclui()
		Dim sqlvcat As String
		
		On Error GoTo TrataErro
		sqlvcat = "DELETE FROM " & mcadCodAssunto & " WHERE cadCodDetAssunto ='" & fAspas(mcadCodDetAssunto) & "'"
		
		mvarCn.Execute(sqlvcat)
		mvarRetorno = 0
		
		Exit Sub
TrataErro: 
		Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		mvarRetorno = 2
	End Sub
	
	''' <summary>
	''' Advances the set opened by MontaSet. Retorno is 1 when there is no set or the end has been
	''' passed, so callers can loop while Retorno is 0.
	''' </summary>
	Public Sub LeProximo()
		
		' Errors are suppressed here; a failure inside sMoveDados is still reported through its
		' own handler.
		On Error Resume Next
		
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		End If
		mvarDset.MoveNext()
		If mvarDset.EOF Then
			mvarRetorno = 1
			Exit Sub
		End If
		sMoveDados()
		
	End Sub
	
	''' <summary>
	''' Doubles each single quote so the text fits inside a quoted SQL literal; for example, a'b
	''' becomes a''b.
	''' </summary>
	Private Function fAspas(ByVal pTexto As String) As String
		fAspas = Replace(pTexto, "'", "''")
	End Function
	
	Private Sub Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Closes the recordset and ignores errors such as an already-closed set. The connection is
	''' left open for whoever supplied it.
	''' </summary>
	Private Sub Class_Terminate_VB6()
		
		On Error Resume Next
		If Not mvarDset Is Nothing Then
			mvarDset.Close()
		End If
		mvarDset = Nothing
	End Sub
	
	''' <summary>
	''' Every string field starts as "" rather than Nothing, so concatenation into SQL and
	''' comparisons such as the RISCOCUP check see an empty string.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mvarCn = Nothing
		mvarDset = Nothing
		mcadCodAssunto = ""
		mcadCodDetAssunto = ""
		mcadDenominacao = ""
		mcadCodRAIS = ""
		mcadCodNivel = ""
		mcadReserva = ""
		mcadCodRsFGTS = ""
		mcadCodRsRAIS = ""
		mcadCodRsCAGED = ""
		mcadCodGrauInst = ""
		mcadTpLograd = ""
		mcadCodRAISGrauInst = ""
		mPrazo = ""
		mMatric = ""
		mcadCodTipoContrTRCT = ""
		mcadCodTipoContrESocial = ""
		mcadCausaRescMitadex = ""
		mcadTipoSalHmlg = ""
		mcadTipoSalESocial = ""
		mcadCausaRescMitadexES = ""
		Class_Initialize_VB6()
	End Sub
	
	''' <summary>
	''' Runs the cleanup once and suppresses finalization, since no finalizer is needed afterwards.
	''' </summary>
	Public Sub Dispose() Implements System.IDisposable.Dispose
		Dispose(True)
		System.GC.SuppressFinalize(Me)
	End Sub
	
	''' <summary>
	''' The disposing argument is ignored; the recordset cleanup runs in every case.
	''' </summary>
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		Class_Terminate_VB6()
	End Sub
End Class
