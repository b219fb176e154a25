' Keeps one row of the ESO_S2400_BENEF_PREVID table in memory as properties and moves it to and
' from the database through an ADODB connection the caller supplies. MontaSet, BuscaChave and
' VerifExistenciaRecAnterior refuse to run until BDConexao and BDClasse are assigned. MontaSet
' opens either one keyed row or a whole generation, sMoveDados copies the current row into the
' fields, and LeProximo steps forward through the set. BuscaChave must run before Salva, which
' uses its result to choose INSERT or UPDATE, while Exclui, ExcluiVinc and
' VerifExistenciaRecAnterior work on the same key columns. Each statement is written with markers,
' passed to CR77Lib.oSQL.CR_Traduz and run from its CR_SQLGerado text, and the outcome is reported
' through Retorno.
Option Explicit On

Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Implements IDisposable so that callers using Using or calling Dispose close the open recordset
''' at a known point instead of waiting for collection.
''' </summary>
Friend Class o77EsoS2400BenPrevid
	Implements IDisposable
	Private Const ctObj As String = "o77EsoS2400BenPrevid"
	''' <summary>
	''' Answer from the last completed BuscaChave: True when a row with the full key exists. Salva
	''' reads it to choose UPDATE (True) or INSERT (False).
	''' </summary>
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after BuscaChave ran its query to the end; it is reset to False at the start of
	''' every BuscaChave and on its errors, and Salva refuses to write while it is False.
	''' </summary>
	Private mBuscaChave As Boolean
	''' <summary>
	''' Connection supplied through BDConexao; this class runs statements on it but never opens or
	''' closes it, and cleanup only drops the reference.
	''' </summary>
	Private mCnx As ADODB.Connection
	''' <summary>
	''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados always reads its current
	''' row. It is closed before each new MontaSet and on Dispose.
	''' </summary>
	Private mDset As ADODB.Recordset
	''' <summary>
	''' Status exposed as Retorno: 0 after success, 1 when MontaSet or LeProximo find no row, 2
	''' after an error or a refused call.
	''' </summary>
	Private mRetorno As Short
	''' <summary>
	''' When True, MontaSet returns every row of the generation in a fixed order instead of the
	''' single row picked by the key; assigning BDConexao turns it on.
	''' </summary>
	Private mTotalSet As Boolean
	Private mOrdemSet As Short
	''' <summary>
	''' Database class set through BDClasse; the constructor's -1 means unset and is rejected with
	''' error 1020. Value 1 drops one receipt condition in VerifExistenciaRecAnterior.
	''' </summary>
	Private mTipoBanco As Short

	''' <summary>
	''' Date fields are Object so they can hold either a database date or an empty string;
	''' sMoveDados stores "" for a NULL column and Salva turns that "" back into NULL.
	''' </summary>
	Private mDataGeracao As Object
	Private mHoraGeracao As String
	Private mCodEmpresa As String
	Private mCompetencia As Integer
	Private mNroFilial As Short
	Private mcpfTrab As String
	Private mnisTrab As String
	Private mCodPessoa As Integer
	''' <summary>
	''' Together with tpBenef, nrBenef and the generation columns it forms the row key used by
	''' BuscaChave, MontaSet, Salva and both deletes; Exclui treats an empty value as no key filter.
	''' </summary>
	Private mchvIdentificacao As String
	Private mmatricula As String
	Private mESTipoCategoria As Short
	Private mESTipoVinculo As Short
	Private mIndExportacao As String
	''' <summary>
	''' Compared against 'S' and 'E': rows with either value are kept by Exclui and ExcluiVinc, and
	''' VerifExistenciaRecAnterior only looks at rows marked 'S'.
	''' </summary>
	Private mExportado As String
	Private mEvento As String
	Private midEvento As String
	Private mindRetificacao As Short
	Private mnrRecibo As String
	Private mtpAmb As Short
	Private mprocEmi As Short
	Private mverProc As String
	Private mtpInscricao As Short
	Private mnrInscricao As String
	Private mnomeTrab As String
	Private mcpfBenef As String
	Private mnmBenefic As String
	Private mdtNascto As Object
	Private mcodMunicipioNascto As String
	Private mufNascto As String
	Private mpaisNascto As String
	Private mpaisNacionalidade As String
	Private mnomeMae As String
	Private mnomePai As String
	Private mtpLogradouroEndBR As String
	Private mdescLogradouroEndBR As String
	Private mnrLogradouroEndBR As String
	Private mcomplementoEndBR As String
	Private mbairroEndBR As String
	Private mcepEndBR As String
	Private mcodMunicipioEndBR As String
	Private mufEndBR As String
	Private mpaisResidenciaEndExt As String
	Private mdescLogradouroEndExt As String
	Private mnrLogradouroEndExt As String
	Private mcomplementoEndExt As String
	Private mbairroEndExt As String
	Private mnomeCidadeEndExt As String
	Private mcodPostalEndExt As String
	Private mtpPlanRP As Short
	Private mtpBenef As String
	Private mnrBenef As String
	Private mtpBenefIni As String
	Private mnrBenefIni As String
	Private mdtBenefIni As Object
	''' <summary>
	''' Loaded through CR_fFormataValor and written after a # marker; a NULL column loads as 0, so
	''' zero and missing look the same after a load.
	''' </summary>
	Private mvrBenefIni As Double
	Private midQuotaIni As String
	Private mcpfInstIni As String
	Private mtpBenefAlt As String
	Private mnrBenefAlt As String
	Private mdtIniBenefAlt As Object
	Private mvrBenefAlt As Double
	Private midQuotaAlt As String
	Private mcpfInstAlt As String
	Private mtpBenefFim As String
	Private mnrBenefFim As String
	Private mdtBenefFim As Object
	Private mmtvFim As String
	''' <summary>
	''' Returned by VerifExistenciaRecAnterior from earlier exported rows; a NULL column loads as
	''' "".
	''' </summary>
	Private mnrReciboRetorno As String

	''' <summary>
	''' First column of the row key. MontaSet, BuscaChave, Salva's UPDATE and Exclui append it after
	''' an @ marker as it stands, while only Salva's INSERT writes NULL for a blank value.
	''' </summary>
	Public Property DataGeracao() As Object
		Get
			DataGeracao = mDataGeracao
		End Get
		Set(ByVal Value As Object)
			mDataGeracao = Value
		End Set
	End Property

	''' <summary>
	''' Second key column, kept as text and compared as a string in every WHERE clause;
	''' VerifExistenciaRecAnterior also sorts on it to find the newest row.
	''' </summary>
	Public Property HoraGeracao() As String
		Get
			HoraGeracao = mHoraGeracao
		End Get
		Set(ByVal Value As String)
			mHoraGeracao = Value
		End Set
	End Property

	''' <summary>
	''' Used in every query this class builds; in VerifExistenciaRecAnterior its single quotes are
	''' doubled before it is placed between quotes.
	''' </summary>
	Public Property CodEmpresa() As String
		Get
			CodEmpresa = mCodEmpresa
		End Get
		Set(ByVal Value As String)
			mCodEmpresa = Value
		End Set
	End Property

	''' <summary>
	''' Integer written after a % marker; a value never assigned stays 0 and then matches only rows
	''' stored with 0.
	''' </summary>
	Public Property Competencia() As Integer
		Get
			Competencia = mCompetencia
		End Get
		Set(ByVal Value As Integer)
			mCompetencia = Value
		End Set
	End Property

	''' <summary>
	''' Not part of the row key for MontaSet or BuscaChave, so Salva's UPDATE can change it;
	''' ExcluiVinc does filter on it, and MontaSet sorts by it first in whole-set mode.
	''' </summary>
	Public Property NroFilial() As Short
		Get
			NroFilial = mNroFilial
		End Get
		Set(ByVal Value As Short)
			mNroFilial = Value
		End Set
	End Property

	Public Property cpfTrab() As String
		Get
			cpfTrab = mcpfTrab
		End Get
		Set(ByVal Value As String)
			mcpfTrab = Value
		End Set
	End Property

	Public Property nisTrab() As String
		Get
			nisTrab = mnisTrab
		End Get
		Set(ByVal Value As String)
			mnisTrab = Value
		End Set
	End Property

	''' <summary>
	''' In the INSERT it is appended after % without CStr, unlike the other numbers; for an Integer
	''' both forms give the same digits.
	''' </summary>
	Public Property CodPessoa() As Integer
		Get
			CodPessoa = mCodPessoa
		End Get
		Set(ByVal Value As Integer)
			mCodPessoa = Value
		End Set
	End Property

	Public Property chvIdentificacao() As String
		Get
			chvIdentificacao = mchvIdentificacao
		End Get
		Set(ByVal Value As String)
			mchvIdentificacao = Value
		End Set
	End Property

	Public Property matricula() As String
		Get
			matricula = mmatricula
		End Get
		Set(ByVal Value As String)
			mmatricula = Value
		End Set
	End Property

	Public Property ESTipoCategoria() As Short
		Get
			ESTipoCategoria = mESTipoCategoria
		End Get
		Set(ByVal Value As Short)
			mESTipoCategoria = Value
		End Set
	End Property

	Public Property ESTipoVinculo() As Short
		Get
			ESTipoVinculo = mESTipoVinculo
		End Get
		Set(ByVal Value As Short)
			mESTipoVinculo = Value
		End Set
	End Property

	Public Property IndExportacao() As String
		Get
			IndExportacao = mIndExportacao
		End Get
		Set(ByVal Value As String)
			mIndExportacao = Value
		End Set
	End Property

	Public Property Exportado() As String
		Get
			Exportado = mExportado
		End Get
		Set(ByVal Value As String)
			mExportado = Value
		End Set
	End Property

	Public Property Evento() As String
		Get
			Evento = mEvento
		End Get
		Set(ByVal Value As String)
			mEvento = Value
		End Set
	End Property

	''' <summary>
	''' MontaSet adds an Idevento filter from this value only while the global gAbrirSomenteEvento
	''' is True and the value is not empty.
	''' </summary>
	Public Property idEvento() As String
		Get
			idEvento = midEvento
		End Get
		Set(ByVal Value As String)
			midEvento = Value
		End Set
	End Property

	Public Property indRetificacao() As Short
		Get
			indRetificacao = mindRetificacao
		End Get
		Set(ByVal Value As Short)
			mindRetificacao = Value
		End Set
	End Property

	Public Property nrRecibo() As String
		Get
			nrRecibo = mnrRecibo
		End Get
		Set(ByVal Value As String)
			mnrRecibo = Value
		End Set
	End Property

	''' <summary>
	''' Stored per row, but VerifExistenciaRecAnterior and ExcluiVinc filter on the global
	''' gTipoAmbAtualeSocial rather than on this property.
	''' </summary>
	Public Property tpAmb() As Short
		Get
			tpAmb = mtpAmb
		End Get
		Set(ByVal Value As Short)
			mtpAmb = Value
		End Set
	End Property

	Public Property procEmi() As Short
		Get
			procEmi = mprocEmi
		End Get
		Set(ByVal Value As Short)
			mprocEmi = Value
		End Set
	End Property

	Public Property verProc() As String
		Get
			verProc = mverProc
		End Get
		Set(ByVal Value As String)
			mverProc = Value
		End Set
	End Property

	Public Property tpInscricao() As Short
		Get
			tpInscricao = mtpInscricao
		End Get
		Set(ByVal Value As Short)
			mtpInscricao = Value
		End Set
	End Property

	Public Property nrInscricao() As String
		Get
			nrInscricao = mnrInscricao
		End Get
		Set(ByVal Value As String)
			mnrInscricao = Value
		End Set
	End Property

	''' <summary>
	''' Second sort column in MontaSet's whole-set mode, after NroFilial.
	''' </summary>
	Public Property nomeTrab() As String
		Get
			nomeTrab = mnomeTrab
		End Get
		Set(ByVal Value As String)
			mnomeTrab = Value
		End Set
	End Property

	''' <summary>
	''' Looks for an earlier exported row with the same company, competence, key and benefit that
	''' already holds a return receipt, and hands that receipt back through pnrReciboRetorno. It
	''' ignores DataGeracao and HoraGeracao, so a row from any generation counts. Returns True when
	''' such a row is found; a missing connection or unset database class returns False and leaves
	''' pnrReciboRetorno untouched.
	''' </summary>
	Public Function VerifExistenciaRecAnterior(ByRef pnrReciboRetorno As String) As Boolean
		On Error GoTo VB6_ErrorHandler
		Dim pSQL As String

		Dim pDSet As ADODB.Recordset

		' Both guards exit with the default False result after showing error 1002 or 1020.
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: VerifExistenciaRecAnteerior", 1)
			Exit Function
		End If

		' Cleared only after the guards pass, so the caller's value survives an early exit.
		pnrReciboRetorno = ""

		pSQL = "SELECT * FROM ESO_S2400_BENEF_PREVID"
		pSQL = pSQL & " WHERE "
		' Here string values are placed in plain quotes with each single quote doubled, e.g. X'Y
		' becomes 'X''Y'; the other methods pass values inside $[...] markers instead.
		pSQL = pSQL & " CodEmpresa ='" & Replace(mCodEmpresa, "'", "''") & "'"
		pSQL = pSQL & " AND Competencia = " & CStr(mCompetencia)
		pSQL = pSQL & " AND chvIdentificacao ='" & Replace(mchvIdentificacao, "'", "''") & "'"
		pSQL = pSQL & " AND tpBenef ='" & Replace(mtpBenef, "'", "''") & "'"
		pSQL = pSQL & " AND nrBenef ='" & Replace(mnrBenef, "'", "''") & "'"
		' Only rows already marked 'S' count, and only those of the current environment held in
		' gTipoAmbAtualeSocial.
		pSQL = pSQL & " AND Exportado = 'S'"
		pSQL = pSQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial
		pSQL = pSQL & " AND nrReciboRetorno Is not Null"
		' Database classes other than 1 get a further inequality on nrReciboRetorno; class 1
		' relies on the IS NOT NULL test alone.
		If mTipoBanco <> 1 Then
			pSQL = pSQL & " AND nrReciboRetorno <> $[@@] "
		End If
		' Newest generation first, so the first row read below carries the latest receipt; when
		' date and time tie, the higher receipt number wins.
		pSQL = pSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nrReciboRetorno DESC"

		With CR77Lib.oSQL
			' The only CR_Traduz call in this class that passes True as the second argument; every
			' other method passes False.
			If .CR_Traduz(pSQL, True) Then
				pDSet = mCnx.Execute(.CR_SQLGerado, , 0)
			Else
				' A failed translation shows error 1019 with the message and the generated text,
				' then jumps to cleanup with the result still False.
				Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: VerifExistenciaRecAnteerior", 0)
				GoTo VB6_Finally
			End If
		End With

		If Not pDSet.EOF Then
			' Only the first row is read; the ORDER BY above makes it the newest match.
			pnrReciboRetorno = "" & pDSet.Fields("nrReciboRetorno").Value
			VerifExistenciaRecAnterior = True
		Else
			pnrReciboRetorno = ""
			VerifExistenciaRecAnterior = False
		End If

VB6_Finally:
		' The recordset reference is dropped on every exit path, including after an error through
		' Resume.
		pDSet = Nothing
		Exit Function
VB6_ErrorHandler:
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: VerifExistenciaRecAnteerior", 0)
		VerifExistenciaRecAnterior = False
		Resume VB6_Finally
	End Function

	Public Property cpfBenef() As String
		Get
			cpfBenef = mcpfBenef
		End Get
		Set(ByVal Value As String)
			mcpfBenef = Value
		End Set
	End Property

	Public Property nmBenefic() As String
		Get
			nmBenefic = mnmBenefic
		End Get
		Set(ByVal Value As String)
			mnmBenefic = Value
		End Set
	End Property

	''' <summary>
	''' Holds a date or ""; Salva writes NULL for it when it is blank on INSERT and when IsDate6
	''' rejects it on UPDATE.
	''' </summary>
	Public Property dtNascto() As Object
		Get
			dtNascto = mdtNascto
		End Get
		Set(ByVal Value As Object)
			mdtNascto = Value
		End Set
	End Property

	Public Property codMunicipioNascto() As String
		Get
			codMunicipioNascto = mcodMunicipioNascto
		End Get
		Set(ByVal Value As String)
			mcodMunicipioNascto = Value
		End Set
	End Property

	Public Property ufNascto() As String
		Get
			ufNascto = mufNascto
		End Get
		Set(ByVal Value As String)
			mufNascto = Value
		End Set
	End Property

	Public Property paisNascto() As String
		Get
			paisNascto = mpaisNascto
		End Get
		Set(ByVal Value As String)
			mpaisNascto = Value
		End Set
	End Property

	Public Property paisNacionalidade() As String
		Get
			paisNacionalidade = mpaisNacionalidade
		End Get
		Set(ByVal Value As String)
			mpaisNacionalidade = Value
		End Set
	End Property

	Public Property NomeMae() As String
		Get
			NomeMae = mnomeMae
		End Get
		Set(ByVal Value As String)
			mnomeMae = Value
		End Set
	End Property

	Public Property nomePai() As String
		Get
			nomePai = mnomePai
		End Get
		Set(ByVal Value As String)
			mnomePai = Value
		End Set
	End Property

	Public Property tpLogradouroEndBR() As String
		Get
			tpLogradouroEndBR = mtpLogradouroEndBR
		End Get
		Set(ByVal Value As String)
			mtpLogradouroEndBR = Value
		End Set
	End Property

	Public Property descLogradouroEndBR() As String
		Get
			descLogradouroEndBR = mdescLogradouroEndBR
		End Get
		Set(ByVal Value As String)
			mdescLogradouroEndBR = Value
		End Set
	End Property

	Public Property nrLogradouroEndBR() As String
		Get
			nrLogradouroEndBR = mnrLogradouroEndBR
		End Get
		Set(ByVal Value As String)
			mnrLogradouroEndBR = Value
		End Set
	End Property

	Public Property complementoEndBR() As String
		Get
			complementoEndBR = mcomplementoEndBR
		End Get
		Set(ByVal Value As String)
			mcomplementoEndBR = Value
		End Set
	End Property

	Public Property bairroEndBR() As String
		Get
			bairroEndBR = mbairroEndBR
		End Get
		Set(ByVal Value As String)
			mbairroEndBR = Value
		End Set
	End Property

	Public Property cepEndBR() As String
		Get
			cepEndBR = mcepEndBR
		End Get
		Set(ByVal Value As String)
			mcepEndBR = Value
		End Set
	End Property

	Public Property codMunicipioEndBR() As String
		Get
			codMunicipioEndBR = mcodMunicipioEndBR
		End Get
		Set(ByVal Value As String)
			mcodMunicipioEndBR = Value
		End Set
	End Property

	Public Property ufEndBR() As String
		Get
			ufEndBR = mufEndBR
		End Get
		Set(ByVal Value As String)
			mufEndBR = Value
		End Set
	End Property

	Public Property paisResidenciaEndExt() As String
		Get
			paisResidenciaEndExt = mpaisResidenciaEndExt
		End Get
		Set(ByVal Value As String)
			mpaisResidenciaEndExt = Value
		End Set
	End Property

	Public Property descLogradouroEndExt() As String
		Get
			descLogradouroEndExt = mdescLogradouroEndExt
		End Get
		Set(ByVal Value As String)
			mdescLogradouroEndExt = Value
		End Set
	End Property

	Public Property nrLogradouroEndExt() As String
		Get
			nrLogradouroEndExt = mnrLogradouroEndExt
		End Get
		Set(ByVal Value As String)
			mnrLogradouroEndExt = Value
		End Set
	End Property

	Public Property complementoEndExt() As String
		Get
			complementoEndExt = mcomplementoEndExt
		End Get
		Set(ByVal Value As String)
			mcomplementoEndExt = Value
		End Set
	End Property

	Public Property bairroEndExt() As String
		Get
			bairroEndExt = mbairroEndExt
		End Get
		Set(ByVal Value As String)
			mbairroEndExt = Value
		End Set
	End Property

	Public Property nomeCidadeEndExt() As String
		Get
			nomeCidadeEndExt = mnomeCidadeEndExt
		End Get
		Set(ByVal Value As String)
			mnomeCidadeEndExt = Value
		End Set
	End Property

	Public Property codPostalEndExt() As String
		Get
			codPostalEndExt = mcodPostalEndExt
		End Get
		Set(ByVal Value As String)
			mcodPostalEndExt = Value
		End Set
	End Property

	Public Property tpPlanRP() As Short
		Get
			tpPlanRP = mtpPlanRP
		End Get
		Set(ByVal Value As Short)
			mtpPlanRP = Value
		End Set
	End Property

	''' <summary>
	''' Key column with nrBenef; Salva's UPDATE never changes it because it appears only in the
	''' WHERE clause.
	''' </summary>
	Public Property tpBenef() As String
		Get
			tpBenef = mtpBenef
		End Get
		Set(ByVal Value As String)
			mtpBenef = Value
		End Set
	End Property

	Public Property nrBenef() As String
		Get
			nrBenef = mnrBenef
		End Get
		Set(ByVal Value As String)
			mnrBenef = Value
		End Set
	End Property

	Public Property tpBenefIni() As String
		Get
			tpBenefIni = mtpBenefIni
		End Get
		Set(ByVal Value As String)
			mtpBenefIni = Value
		End Set
	End Property

	Public Property nrBenefIni() As String
		Get
			nrBenefIni = mnrBenefIni
		End Get
		Set(ByVal Value As String)
			mnrBenefIni = Value
		End Set
	End Property

	Public Property dtBenefIni() As Object
		Get
			dtBenefIni = mdtBenefIni
		End Get
		Set(ByVal Value As Object)
			mdtBenefIni = Value
		End Set
	End Property

	Public Property vrBenefIni() As Double
		Get
			vrBenefIni = mvrBenefIni
		End Get
		Set(ByVal Value As Double)
			mvrBenefIni = Value
		End Set
	End Property

	Public Property idQuotaIni() As String
		Get
			idQuotaIni = midQuotaIni
		End Get
		Set(ByVal Value As String)
			midQuotaIni = Value
		End Set
	End Property

	Public Property cpfInstIni() As String
		Get
			cpfInstIni = mcpfInstIni
		End Get
		Set(ByVal Value As String)
			mcpfInstIni = Value
		End Set
	End Property

	Public Property tpBenefAlt() As String
		Get
			tpBenefAlt = mtpBenefAlt
		End Get
		Set(ByVal Value As String)
			mtpBenefAlt = Value
		End Set
	End Property

	Public Property nrBenefAlt() As String
		Get
			nrBenefAlt = mnrBenefAlt
		End Get
		Set(ByVal Value As String)
			mnrBenefAlt = Value
		End Set
	End Property

	Public Property dtIniBenefAlt() As Object
		Get
			dtIniBenefAlt = mdtIniBenefAlt
		End Get
		Set(ByVal Value As Object)
			mdtIniBenefAlt = Value
		End Set
	End Property

	Public Property vrBenefAlt() As Double
		Get
			vrBenefAlt = mvrBenefAlt
		End Get
		Set(ByVal Value As Double)
			mvrBenefAlt = Value
		End Set
	End Property

	Public Property idQuotaAlt() As String
		Get
			idQuotaAlt = midQuotaAlt
		End Get
		Set(ByVal Value As String)
			midQuotaAlt = Value
		End Set
	End Property

	Public Property cpfInstAlt() As String
		Get
			cpfInstAlt = mcpfInstAlt
		End Get
		Set(ByVal Value As String)
			mcpfInstAlt = Value
		End Set
	End Property

	Public Property tpBenefFim() As String
		Get
			tpBenefFim = mtpBenefFim
		End Get
		Set(ByVal Value As String)
			mtpBenefFim = Value
		End Set
	End Property
	
	''' <summary>
	''' Deletes the not yet exported rows for this company, branch, competence, key and benefit in
	''' the current environment, whatever their generation date and time. Rows with Exportado 'S' or
	''' 'E' are kept. It has no connection or database-class checks, so mCnx must be assigned first;
	''' any error shows its message and sets Retorno to 2.
	''' </summary>
	Public Sub ExcluiVinc()
		On Error GoTo VB6_ErrorHandler
		Dim pSQL As String
		
        pSQL = "DELETE FROM ESO_S2400_BENEF_PREVID"
		pSQL = pSQL & " WHERE "
		pSQL = pSQL & " CodEmpresa =$[" & Me.CodEmpresa & "]"
		pSQL = pSQL & " AND NroFilial = %" & CStr(Me.NroFilial)
		pSQL = pSQL & " AND Competencia = %" & CStr(Me.Competencia)
		pSQL = pSQL & " AND chvIdentificacao =$[" & Me.chvIdentificacao & "]"
		pSQL = pSQL & " AND tpBenef =$[" & Me.tpBenef & "]"
        pSQL = pSQL & " AND nrBenef =$[" & Me.nrBenef & "]"
        ' The IS NULL branch is needed because a NULL Exportado makes both inequalities unknown,
        ' and such a row would otherwise never be deleted.
        pSQL = pSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        ' Uses the global current environment, not the tpAmb property, so rows of the other
        ' environment are left alone.
        pSQL = pSQL & " AND tpAmb = %" & CR77LibWS_eSocial.gTipoAmbAtualeSocial

        With CR77Lib.oSQL
            If .CR_Traduz(pSQL, False) Then
                mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: ExcluiVinc", 0)
                ' Exit Sub here skips the VB6_Finally label, so a translation failure keeps
                ' Retorno at 2, while a successful delete falls through to 0.
                mRetorno = 2
                Exit Sub
            End If
        End With

VB6_Finally: 
		mRetorno = 0
		Exit Sub
VB6_ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: ExcluiVinc", 0)
		mRetorno = 2
	End Sub
	
	Public Property nrBenefFim() As String
		Get
			
			nrBenefFim = mnrBenefFim
			
		End Get
		Set(ByVal Value As String)
			
			mnrBenefFim = Value
			
		End Set
	End Property
	
	Public Property dtBenefFim() As Object
		Get
			
			dtBenefFim = mdtBenefFim
			
		End Get
		Set(ByVal Value As Object)
			
			mdtBenefFim = Value
			
		End Set
	End Property
	
	Public Property mtvFim() As String
		Get
			
			mtvFim = mmtvFim
			
		End Get
		Set(ByVal Value As String)
			
			mmtvFim = Value
			
		End Set
	End Property
	
	Public Property nrReciboRetorno() As String
		Get
			
			nrReciboRetorno = mnrReciboRetorno
			
		End Get
		Set(ByVal Value As String)
			
			mnrReciboRetorno = Value
			
		End Set
	End Property
	
	
	''' <summary>
	''' Assigning the connection also sets mTotalSet to True, so a keyed MontaSet needs TotalSet =
	''' False after this assignment, not before it.
	''' </summary>
	Public Property BDConexao() As ADODB.Connection
		Get
			
			BDConexao = mCnx
			
		End Get
		Set(ByVal Value As ADODB.Connection)
			
			mCnx = New ADODB.Connection
			mCnx = Value
			mTotalSet = True
			
		End Set
	End Property
	
	''' <summary>
	''' Read after each call: 0 success, 1 no row, 2 error or refusal.
	''' </summary>
	Public ReadOnly Property Retorno() As Short
		Get
			
			Retorno = mRetorno
			
		End Get
	End Property
	
	''' <summary>
	''' The value stays until it is changed again, so it steers every later MontaSet, not only the
	''' next one.
	''' </summary>
	Public WriteOnly Property TotalSet() As Boolean
		Set(ByVal Value As Boolean)
			
			mTotalSet = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Must be set to something other than -1 before MontaSet, BuscaChave or
	''' VerifExistenciaRecAnterior will run.
	''' </summary>
	Public WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			
			mTipoBanco = Value
			
		End Set
	End Property
	
	Public WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			
			mOrdemSet = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Opens mDset for the generation identified by DataGeracao, HoraGeracao, CodEmpresa and
	''' Competencia, and loads its first row into the properties. With mTotalSet False the full key
	''' narrows this to one row; with mTotalSet True every row of that generation comes back, sorted
	''' for LeProximo. Retorno ends as 0 with a row loaded, 1 when nothing matched, or 2 on failure.
	''' </summary>
	Public Sub MontaSet()
		On Error GoTo VB6_ErrorHandler
		Dim pSQL As String
		' A missing connection or unset class shows error 1002 or 1020 and sets Retorno to 2
		' before any recordset is touched.
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' The previous recordset is closed and replaced before the new query, so rows from an
		' earlier call cannot be read after this one.
		FechaRecordset(mDset)
		mDset = Nothing
		mDset = New ADODB.Recordset

        pSQL = "SELECT * FROM ESO_S2400_BENEF_PREVID"
		
		pSQL = pSQL & " WHERE "
        pSQL = pSQL & " DataGeracao = @" & Me.DataGeracao
		pSQL = pSQL & " AND HoraGeracao =$[" & Me.HoraGeracao & "]"
		pSQL = pSQL & " AND CodEmpresa =$[" & Me.CodEmpresa & "]"
		pSQL = pSQL & " AND Competencia = %" & CStr(Me.Competencia)


		' One-shot filter: the global flag is cleared as soon as it is applied. With an empty
		' idEvento the flag stays set and applies to a later call that has one.
		If CR77LibWS_eSocial.gAbrirSomenteEvento And midEvento <> "" Then
			pSQL = pSQL & " AND Idevento =$[" & Me.idEvento & "]"
			CR77LibWS_eSocial.gAbrirSomenteEvento = False
		End If
		
		' Keyed mode adds the last three key columns; whole-set mode adds none and sorts by
		' NroFilial, nomeTrab, tpBenef and nrBenef, the order LeProximo then walks.
		If Not mTotalSet Then
			pSQL = pSQL & " AND chvIdentificacao =$[" & Me.chvIdentificacao & "]"
			pSQL = pSQL & " AND tpBenef =$[" & Me.tpBenef & "]"
            pSQL = pSQL & " AND nrBenef =$[" & Me.nrBenef & "]"
		Else
			pSQL = pSQL & " Order By NroFilial, nomeTrab, tpBenef, nrBenef ASC"
		End If

		With CR77Lib.oSQL
			If .CR_Traduz(pSQL, False) Then
                ' Execute returns a new recordset that replaces the empty one created above.
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

		' An empty result sets 1 and leaves the properties with whatever they held before;
		' otherwise sMoveDados fills them and sets 0.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		Else
			Call sMoveDados()
		End If
		Exit Sub
VB6_ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Checks whether a row with the full key (DataGeracao, HoraGeracao, CodEmpresa, Competencia,
	''' chvIdentificacao, tpBenef, nrBenef) exists, and records the answer for Salva. Returns True
	''' only when the row exists; it neither loads the row nor changes Retorno.
	''' </summary>
	Public Function BuscaChave() As Boolean
		On Error GoTo VB6_ErrorHandler
		Dim pSQL As String
		
		Dim pDSet As ADODB.Recordset
		
		' Both flags start False, so every early exit below leaves Salva blocked.
		mBuscaChave = False
		BuscaChave = False
		
		If mCnx Is Nothing Then
			CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		If mTipoBanco = -1 Then
			CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
			Exit Function
		End If
		
        pSQL = "SELECT * FROM ESO_S2400_BENEF_PREVID"
		
		pSQL = pSQL & " WHERE "
        pSQL = pSQL & " DataGeracao = @" & Me.DataGeracao
		pSQL = pSQL & " AND HoraGeracao =$[" & Me.HoraGeracao & "]"
		pSQL = pSQL & " AND CodEmpresa =$[" & Me.CodEmpresa & "]"
		pSQL = pSQL & " AND Competencia = %" & CStr(Me.Competencia)
		pSQL = pSQL & " AND chvIdentificacao =$[" & Me.chvIdentificacao & "]"
		pSQL = pSQL & " AND tpBenef =$[" & Me.tpBenef & "]"
        pSQL = pSQL & " AND nrBenef =$[" & Me.nrBenef & "]"
		
		With CR77Lib.oSQL
			If .CR_Traduz(pSQL, False) Then
                pDSet = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                ' Jumping to cleanup here keeps mBuscaChave False, because the assignment after
                ' the EOF test is skipped.
                GoTo VB6_Finally
            End If
        End With
		
		If pDSet.EOF Then
			mChaveExiste = False
			BuscaChave = False
		Else
			mChaveExiste = True
			BuscaChave = True
		End If
		
		' Set only after the query ran, which marks mChaveExiste as valid for the next Salva.
		mBuscaChave = True
		
VB6_Finally: 
		' Closes the probe recordset on both the normal path and the error path, since Resume in
		' the handler lands here.
		FechaRecordset(pDSet)
		pDSet = Nothing
		Exit Function
VB6_ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
		mBuscaChave = False
		BuscaChave = False
		Resume VB6_Finally
	End Function
	
	''' <summary>
	''' Writes the properties to the table: pModo 1 asks for a new row and any other value for an
	''' update of the existing one. The choice relies on the last BuscaChave: key absent with pModo
	''' 1 inserts, key present with another pModo updates, and the two mismatches show errors 45 and
	''' 15 and set Retorno 2. Neither flag changes here, so after an insert BuscaChave must run
	''' again before the next Salva sees the new row.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
		On Error GoTo VB6_ErrorHandler
		Dim pResp As Short
		Dim pSQL As String
		
		If Not mBuscaChave Then
			CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
			mRetorno = 2
			Exit Sub
		End If
		
		' Example: BuscaChave found nothing (mChaveExiste False) and pModo is 2, so error 45 is
		' shown; with pModo 1 the same state sets pResp to 1 and an INSERT is built.
		If Not mChaveExiste Then
			If pModo = 1 Then
				pResp = 1
			Else
				CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		Else
			If pModo <> 1 Then
				pResp = 0
			Else
				CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
				mRetorno = 2
				Exit Sub
			End If
		End If
		
' Reached again from the error handler, which rebuilds and reruns the statement when the error
' display returns 4.
VB6_MontaSQL:
		If pResp = 1 Then

            ' The column list and the VALUES list must keep the same order and count; a new column
            ' has to be added to both, to the UPDATE and to sMoveDados.
            pSQL = "INSERT INTO ESO_S2400_BENEF_PREVID("
			pSQL = pSQL & "DataGeracao,"
			pSQL = pSQL & "HoraGeracao,"
			pSQL = pSQL & "CodEmpresa,"
			pSQL = pSQL & "Competencia,"
			pSQL = pSQL & "NroFilial,"
			pSQL = pSQL & "cpfTrab,"
			pSQL = pSQL & "nisTrab,"
			pSQL = pSQL & "CodPessoa,"
			pSQL = pSQL & "chvIdentificacao,"
			pSQL = pSQL & "matricula,"
			pSQL = pSQL & "ESTipoCategoria,"
			pSQL = pSQL & "ESTipoVinculo,"
			pSQL = pSQL & "IndExportacao,"
			pSQL = pSQL & "Exportado,"
			pSQL = pSQL & "Evento,"
			pSQL = pSQL & "idEvento,"
			pSQL = pSQL & "indRetificacao,"
			pSQL = pSQL & "nrRecibo,"
			pSQL = pSQL & "tpAmb,"
			pSQL = pSQL & "procEmi,"
			pSQL = pSQL & "verProc,"
			pSQL = pSQL & "tpInscricao,"
			pSQL = pSQL & "nrInscricao,"
			pSQL = pSQL & "nomeTrab,"
            pSQL = pSQL & "cpfBenef,"
            pSQL = pSQL & "nmBenefic,"
            pSQL = pSQL & "dtNascto,"
            pSQL = pSQL & "codMunicipioNascto,"
            pSQL = pSQL & "ufNascto,"
            pSQL = pSQL & "paisNascto,"
            pSQL = pSQL & "paisNacionalidade,"
            pSQL = pSQL & "nomeMae,"
            pSQL = pSQL & "nomePai,"
            pSQL = pSQL & "tpLogradouroEndBR,"
            pSQL = pSQL & "descLogradouroEndBR,"
            pSQL = pSQL & "nrLogradouroEndBR,"
            pSQL = pSQL & "complementoEndBR,"
            pSQL = pSQL & "bairroEndBR,"
            pSQL = pSQL & "cepEndBR,"
            pSQL = pSQL & "codMunicipioEndBR,"
            pSQL = pSQL & "ufEndBR,"
            pSQL = pSQL & "paisResidenciaEndExt,"
            pSQL = pSQL & "descLogradouroEndExt,"
            pSQL = pSQL & "nrLogradouroEndExt,"
            pSQL = pSQL & "complementoEndExt,"
            pSQL = pSQL & "bairroEndExt,"
            pSQL = pSQL & "nomeCidadeEndExt,"
            pSQL = pSQL & "codPostalEndExt,"
			pSQL = pSQL & "tpPlanRP,"
			pSQL = pSQL & "tpBenef,"
            pSQL = pSQL & "nrBenef,"
            pSQL = pSQL & "tpBenefIni,"
            pSQL = pSQL & "nrBenefIni,"
            pSQL = pSQL & "dtBenefIni,"
            pSQL = pSQL & "vrBenefIni,"
            pSQL = pSQL & "idQuotaIni,"
            pSQL = pSQL & "cpfInstIni,"
            pSQL = pSQL & "tpBenefAlt,"
            pSQL = pSQL & "nrBenefAlt,"
            pSQL = pSQL & "dtIniBenefAlt,"
            pSQL = pSQL & "vrBenefAlt,"
            pSQL = pSQL & "idQuotaAlt,"
            pSQL = pSQL & "cpfInstAlt,"
            pSQL = pSQL & "tpBenefFim,"
            pSQL = pSQL & "nrBenefFim,"
            pSQL = pSQL & "dtBenefFim,"
            pSQL = pSQL & "mtvFim,"
            pSQL = pSQL & "nrReciboRetorno)"
			pSQL = pSQL & " VALUES ("
            ' On INSERT a date becomes NULL only when its text form is blank, which is what
            ' sMoveDados stores for a NULL column; any other text is written after the @ marker.
            If Trim(CStr(Me.DataGeracao)) = "" Then
                pSQL = pSQL & "NULL,"
            Else
                pSQL = pSQL & "@" & Me.DataGeracao & ","
            End If
            pSQL = pSQL & "$[" & Me.HoraGeracao & "],"
            pSQL = pSQL & "$[" & Me.CodEmpresa & "],"
            pSQL = pSQL & "%" & CStr(Me.Competencia) & ","
            pSQL = pSQL & "%" & CStr(Me.NroFilial) & ","
            pSQL = pSQL & "$[" & Me.cpfTrab & "],"
            pSQL = pSQL & "$[" & Me.nisTrab & "],"
            pSQL = pSQL & "%" & Me.CodPessoa & ","
            pSQL = pSQL & "$[" & Me.chvIdentificacao & "],"
            pSQL = pSQL & "$[" & Me.matricula & "],"
            pSQL = pSQL & "%" & CStr(Me.ESTipoCategoria) & ","
            pSQL = pSQL & "%" & CStr(Me.ESTipoVinculo) & ","
            pSQL = pSQL & "$[" & Me.IndExportacao & "],"
            pSQL = pSQL & "$[" & Me.Exportado & "],"
            pSQL = pSQL & "$[" & Me.Evento & "],"
            pSQL = pSQL & "$[" & Me.idEvento & "],"
            pSQL = pSQL & "%" & CStr(Me.indRetificacao) & ","
            pSQL = pSQL & "$[" & Me.nrRecibo & "],"
            pSQL = pSQL & "%" & CStr(Me.tpAmb) & ","
            pSQL = pSQL & "%" & CStr(Me.procEmi) & ","
            pSQL = pSQL & "$[" & Me.verProc & "],"
            pSQL = pSQL & "%" & CStr(Me.tpInscricao) & ","
            pSQL = pSQL & "$[" & Me.nrInscricao & "],"
            pSQL = pSQL & "$[" & Me.nomeTrab & "],"
            pSQL = pSQL & "$[" & Me.cpfBenef & "],"
            pSQL = pSQL & "$[" & Me.nmBenefic & "],"
            If Trim(CStr(Me.dtNascto)) = "" Then
                pSQL = pSQL & "NULL,"
            Else
                pSQL = pSQL & "@" & Me.dtNascto & ","
            End If
            pSQL = pSQL & "$[" & Me.codMunicipioNascto & "],"
            pSQL = pSQL & "$[" & Me.ufNascto & "],"
            pSQL = pSQL & "$[" & Me.paisNascto & "],"
            pSQL = pSQL & "$[" & Me.paisNacionalidade & "],"
            pSQL = pSQL & "$[" & Me.nomeMae & "],"
            pSQL = pSQL & "$[" & Me.nomePai & "],"
            pSQL = pSQL & "$[" & Me.tpLogradouroEndBR & "],"
            pSQL = pSQL & "$[" & Me.descLogradouroEndBR & "],"
            pSQL = pSQL & "$[" & Me.nrLogradouroEndBR & "],"
            pSQL = pSQL & "$[" & Me.complementoEndBR & "],"
            pSQL = pSQL & "$[" & Me.bairroEndBR & "],"
            pSQL = pSQL & "$[" & Me.cepEndBR & "],"
            pSQL = pSQL & "$[" & Me.codMunicipioEndBR & "],"
            pSQL = pSQL & "$[" & Me.ufEndBR & "],"
            pSQL = pSQL & "$[" & Me.paisResidenciaEndExt & "],"
            pSQL = pSQL & "$[" & Me.descLogradouroEndExt & "],"
            pSQL = pSQL & "$[" & Me.nrLogradouroEndExt & "],"
            pSQL = pSQL & "$[" & Me.complementoEndExt & "],"
            pSQL = pSQL & "$[" & Me.bairroEndExt & "],"
            pSQL = pSQL & "$[" & Me.nomeCidadeEndExt & "],"
            pSQL = pSQL & "$[" & Me.codPostalEndExt & "],"
            pSQL = pSQL & "%" & CStr(Me.tpPlanRP) & ","
            pSQL = pSQL & "$[" & Me.tpBenef & "],"
            pSQL = pSQL & "$[" & Me.nrBenef & "],"
            pSQL = pSQL & "$[" & Me.tpBenefIni & "],"
            pSQL = pSQL & "$[" & Me.nrBenefIni & "],"
            If Trim(CStr(Me.dtBenefIni)) = "" Then
                pSQL = pSQL & "NULL,"
            Else
                pSQL = pSQL & "@" & Me.dtBenefIni & ","
            End If
            ' Double values go after a # marker and are turned into text by CStr, which follows
            ' the current culture's decimal separator.
            pSQL = pSQL & "#" & CStr(Me.vrBenefIni) & ","
            pSQL = pSQL & "$[" & Me.idQuotaIni & "],"
            pSQL = pSQL & "$[" & Me.cpfInstIni & "],"
            pSQL = pSQL & "$[" & Me.tpBenefAlt & "],"
            pSQL = pSQL & "$[" & Me.nrBenefAlt & "],"
            If Trim(CStr(Me.dtIniBenefAlt)) = "" Then
                pSQL = pSQL & "NULL,"
            Else
                pSQL = pSQL & "@" & Me.dtIniBenefAlt & ","
            End If
            pSQL = pSQL & "#" & CStr(Me.vrBenefAlt) & ","
            pSQL = pSQL & "$[" & Me.idQuotaAlt & "],"
            pSQL = pSQL & "$[" & Me.cpfInstAlt & "],"
            pSQL = pSQL & "$[" & Me.tpBenefFim & "],"
            pSQL = pSQL & "$[" & Me.nrBenefFim & "],"
            If Trim(CStr(Me.dtBenefFim)) = "" Then
                pSQL = pSQL & "NULL,"
            Else
                pSQL = pSQL & "@" & Me.dtBenefFim & ","
            End If
            pSQL = pSQL & "$[" & Me.mtvFim & "],"
			' The last value closes the VALUES parenthesis, so a column added after it must move
			' the parenthesis and add a comma.
			pSQL = pSQL & "$[" & Me.nrReciboRetorno & "])"
			
			
		Else
			
			' The seven key columns are left out of SET and all used in the WHERE clause, so a key
			' change cannot be saved with this UPDATE.
			pSQL = "UPDATE ESO_S2400_BENEF_PREVID SET "
            pSQL = pSQL & "NroFilial = %" & CStr(Me.NroFilial) & ","
            pSQL = pSQL & "cpfTrab =$[" & Me.cpfTrab & "],"
            pSQL = pSQL & "nisTrab =$[" & Me.nisTrab & "],"
            pSQL = pSQL & "CodPessoa = %" & CStr(Me.CodPessoa) & ","
            pSQL = pSQL & "matricula =$[" & Me.matricula & "],"
            pSQL = pSQL & "ESTipoCategoria = %" & CStr(Me.ESTipoCategoria) & ","
            pSQL = pSQL & "ESTipoVinculo = %" & CStr(Me.ESTipoVinculo) & ","
            pSQL = pSQL & "IndExportacao =$[" & Me.IndExportacao & "],"
            pSQL = pSQL & "Exportado =$[" & Me.Exportado & "],"
            pSQL = pSQL & "Evento =$[" & Me.Evento & "],"
            pSQL = pSQL & "idEvento =$[" & Me.idEvento & "],"
            pSQL = pSQL & "indRetificacao = %" & CStr(Me.indRetificacao) & ","
            pSQL = pSQL & "nrRecibo =$[" & Me.nrRecibo & "],"
            pSQL = pSQL & "tpAmb = %" & CStr(Me.tpAmb) & ","
            pSQL = pSQL & "procEmi = %" & CStr(Me.procEmi) & ","
            pSQL = pSQL & "verProc =$[" & Me.verProc & "],"
            pSQL = pSQL & "tpInscricao = %" & CStr(Me.tpInscricao) & ","
            pSQL = pSQL & "nrInscricao =$[" & Me.nrInscricao & "],"
            pSQL = pSQL & "nomeTrab =$[" & Me.nomeTrab & "],"
            pSQL = pSQL & "cpfBenef =$[" & Me.cpfBenef & "],"
            pSQL = pSQL & "nmBenefic =$[" & Me.nmBenefic & "],"
            ' On UPDATE the dates are tested with IsDate6 instead of the blank test used on
            ' INSERT, so a text that is not a date also becomes NULL here.
            If Not IsDate6(Me.dtNascto) Then
                pSQL = pSQL & "dtNascto = NULL,"
            Else
                pSQL = pSQL & "dtNascto = @" & Me.dtNascto & ","
            End If
            pSQL = pSQL & "codMunicipioNascto =$[" & Me.codMunicipioNascto & "],"
            pSQL = pSQL & "ufNascto =$[" & Me.ufNascto & "],"
            pSQL = pSQL & "paisNascto =$[" & Me.paisNascto & "],"
            pSQL = pSQL & "paisNacionalidade =$[" & Me.paisNacionalidade & "],"
            pSQL = pSQL & "nomeMae =$[" & Me.nomeMae & "],"
            pSQL = pSQL & "nomePai =$[" & Me.nomePai & "],"
            pSQL = pSQL & "tpLogradouroEndBR =$[" & Me.tpLogradouroEndBR & "],"
            pSQL = pSQL & "descLogradouroEndBR =$[" & Me.descLogradouroEndBR & "],"
            pSQL = pSQL & "nrLogradouroEndBR =$[" & Me.nrLogradouroEndBR & "],"
            pSQL = pSQL & "complementoEndBR =$[" & Me.complementoEndBR & "],"
            pSQL = pSQL & "bairroEndBR =$[" & Me.bairroEndBR & "],"
            pSQL = pSQL & "cepEndBR =$[" & Me.cepEndBR & "],"
            pSQL = pSQL & "codMunicipioEndBR =$[" & Me.codMunicipioEndBR & "],"
            pSQL = pSQL & "ufEndBR =$[" & Me.ufEndBR & "],"
            pSQL = pSQL & "paisResidenciaEndExt =$[" & Me.paisResidenciaEndExt & "],"
            pSQL = pSQL & "descLogradouroEndExt =$[" & Me.descLogradouroEndExt & "],"
            pSQL = pSQL & "nrLogradouroEndExt =$[" & Me.nrLogradouroEndExt & "],"
            pSQL = pSQL & "complementoEndExt =$[" & Me.complementoEndExt & "],"
            pSQL = pSQL & "bairroEndExt =$[" & Me.bairroEndExt & "],"
            pSQL = pSQL & "nomeCidadeEndExt =$[" & Me.nomeCidadeEndExt & "],"
            pSQL = pSQL & "codPostalEndExt =$[" & Me.codPostalEndExt & "],"
            pSQL = pSQL & "tpPlanRP = %" & CStr(Me.tpPlanRP) & ","
            pSQL = pSQL & "tpBenefIni =$[" & Me.tpBenefIni & "],"
            pSQL = pSQL & "nrBenefIni =$[" & Me.nrBenefIni & "],"
            If Not IsDate6(Me.dtBenefIni) Then
                pSQL = pSQL & "dtBenefIni = NULL,"
            Else
                pSQL = pSQL & "dtBenefIni = @" & Me.dtBenefIni & ","
            End If
            pSQL = pSQL & "vrBenefIni = #" & CStr(Me.vrBenefIni) & ","
            pSQL = pSQL & "idQuotaIni =$[" & Me.idQuotaIni & "],"
            pSQL = pSQL & "cpfInstIni =$[" & Me.cpfInstIni & "],"
            pSQL = pSQL & "tpBenefAlt =$[" & Me.tpBenefAlt & "],"
            pSQL = pSQL & "nrBenefAlt =$[" & Me.nrBenefAlt & "],"
            If Not IsDate6(Me.dtIniBenefAlt) Then
                pSQL = pSQL & "dtIniBenefAlt = NULL,"
            Else
                pSQL = pSQL & "dtIniBenefAlt = @" & Me.dtIniBenefAlt & ","
            End If
            pSQL = pSQL & "vrBenefAlt = #" & CStr(Me.vrBenefAlt) & ","
            pSQL = pSQL & "idQuotaAlt =$[" & Me.idQuotaAlt & "],"
            pSQL = pSQL & "cpfInstAlt =$[" & Me.cpfInstAlt & "],"
            pSQL = pSQL & "tpBenefFim =$[" & Me.tpBenefFim & "],"
            pSQL = pSQL & "nrBenefFim =$[" & Me.nrBenefFim & "],"
            If Not IsDate6(Me.dtBenefFim) Then
                pSQL = pSQL & "dtBenefFim = NULL,"
            Else
                pSQL = pSQL & "dtBenefFim = @" & Me.dtBenefFim & ","
            End If
            pSQL = pSQL & "mtvFim =$[" & Me.mtvFim & "],"
            ' This last SET item has no trailing comma, so a column added after it must add one.
            pSQL = pSQL & "nrReciboRetorno =$[" & Me.nrReciboRetorno & "]"
            pSQL = pSQL & " WHERE "
            pSQL = pSQL & " DataGeracao = @" & Me.DataGeracao
            pSQL = pSQL & " AND HoraGeracao =$[" & Me.HoraGeracao & "]"
            pSQL = pSQL & " AND CodEmpresa =$[" & Me.CodEmpresa & "]"
            pSQL = pSQL & " AND Competencia = %" & CStr(Me.Competencia)
            pSQL = pSQL & " AND chvIdentificacao =$[" & Me.chvIdentificacao & "]"
            pSQL = pSQL & " AND tpBenef =$[" & Me.tpBenef & "]"
            pSQL = pSQL & " AND nrBenef =$[" & Me.nrBenef & "]"
			
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(pSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

		' Reached only when the statement ran; the mismatch and translation branches have already
		' exited with 2.
		mRetorno = 0
VB6_Finally: 
		Exit Sub
VB6_ErrorHandler: 
		' Any return other than 4 gives up with Retorno 2; Resume is needed to leave error
		' handling before exiting.
		If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Salva", 0) = 4 Then
			Resume VB6_MontaSQL
		End If
		mRetorno = 2
		Resume VB6_Finally
	End Sub
	
	''' <summary>
	''' Copies every column of mDset's current row into the matching field, putting "" in text and
	''' date fields and 0 in numeric ones when the column is NULL. MontaSet and LeProximo call it
	''' after they find a row; it repeats the Nothing and EOF checks and sets Retorno to 1 in those
	''' cases. Each lookup is by column name, so these names must match the table.
	''' </summary>
	Private Sub sMoveDados()
		On Error GoTo VB6_ErrorHandler
		
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		
		' MontaSet and LeProximo already test EOF; the repeat keeps a direct call from reading
		' past the end.
		If mDset.EOF Then
			mRetorno = 1
			Exit Sub
		End If

        ' A NULL generation date becomes "", which a later Salva INSERT writes back as NULL.
        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If IsNull6(mDset.Fields("Competencia").Value) Then
            mCompetencia = 0
        Else
            mCompetencia = mDset.Fields("Competencia").Value
        End If
        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If
        If IsNull6(mDset.Fields("CodPessoa").Value) Then
            mCodPessoa = 0
        Else
            mCodPessoa = mDset.Fields("CodPessoa").Value
        End If
        If IsNull6(mDset.Fields("chvIdentificacao").Value) Then
            mchvIdentificacao = ""
        Else
            mchvIdentificacao = mDset.Fields("chvIdentificacao").Value
        End If
        If IsNull6(mDset.Fields("matricula").Value) Then
            mmatricula = ""
        Else
            mmatricula = mDset.Fields("matricula").Value
        End If
        If IsNull6(mDset.Fields("ESTipoCategoria").Value) Then
            mESTipoCategoria = 0
        Else
            mESTipoCategoria = mDset.Fields("ESTipoCategoria").Value
        End If
        If IsNull6(mDset.Fields("ESTipoVinculo").Value) Then
            mESTipoVinculo = 0
        Else
            mESTipoVinculo = mDset.Fields("ESTipoVinculo").Value
        End If
        If IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        If IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        If IsNull6(mDset.Fields("indRetificacao").Value) Then
            mindRetificacao = 0
        Else
            mindRetificacao = mDset.Fields("indRetificacao").Value
        End If
        If IsNull6(mDset.Fields("nrRecibo").Value) Then
            mnrRecibo = ""
        Else
            mnrRecibo = mDset.Fields("nrRecibo").Value
        End If
        If IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If IsNull6(mDset.Fields("nomeTrab").Value) Then
            mnomeTrab = ""
        Else
            mnomeTrab = mDset.Fields("nomeTrab").Value
        End If
        If IsNull6(mDset.Fields("cpfBenef").Value) Then
            mcpfBenef = ""
        Else
            mcpfBenef = mDset.Fields("cpfBenef").Value
        End If
        If IsNull6(mDset.Fields("nmBenefic").Value) Then
            mnmBenefic = ""
        Else
            mnmBenefic = mDset.Fields("nmBenefic").Value
        End If
        If IsNull6(mDset.Fields("dtNascto").Value) Then
            mdtNascto = ""
        Else
            mdtNascto = mDset.Fields("dtNascto").Value
        End If
        If IsNull6(mDset.Fields("codMunicipioNascto").Value) Then
            mcodMunicipioNascto = ""
        Else
            mcodMunicipioNascto = mDset.Fields("codMunicipioNascto").Value
        End If
        If IsNull6(mDset.Fields("ufNascto").Value) Then
            mufNascto = ""
        Else
            mufNascto = mDset.Fields("ufNascto").Value
        End If
        If IsNull6(mDset.Fields("paisNascto").Value) Then
            mpaisNascto = ""
        Else
            mpaisNascto = mDset.Fields("paisNascto").Value
        End If
        If IsNull6(mDset.Fields("paisNacionalidade").Value) Then
            mpaisNacionalidade = ""
        Else
            mpaisNacionalidade = mDset.Fields("paisNacionalidade").Value
        End If
        ' ADO looks up field names without regard to case, so NomeMae reads the same column that
        ' Salva writes as nomeMae.
        If IsNull6(mDset.Fields("NomeMae").Value) Then
            mnomeMae = ""
        Else
            mnomeMae = mDset.Fields("NomeMae").Value
        End If
        If IsNull6(mDset.Fields("nomePai").Value) Then
            mnomePai = ""
        Else
            mnomePai = mDset.Fields("nomePai").Value
        End If
        If IsNull6(mDset.Fields("tpLogradouroEndBR").Value) Then
            mtpLogradouroEndBR = ""
        Else
            mtpLogradouroEndBR = mDset.Fields("tpLogradouroEndBR").Value
        End If
        If IsNull6(mDset.Fields("descLogradouroEndBR").Value) Then
            mdescLogradouroEndBR = ""
        Else
            mdescLogradouroEndBR = mDset.Fields("descLogradouroEndBR").Value
        End If
        If IsNull6(mDset.Fields("nrLogradouroEndBR").Value) Then
            mnrLogradouroEndBR = ""
        Else
            mnrLogradouroEndBR = mDset.Fields("nrLogradouroEndBR").Value
        End If
        If IsNull6(mDset.Fields("complementoEndBR").Value) Then
            mcomplementoEndBR = ""
        Else
            mcomplementoEndBR = mDset.Fields("complementoEndBR").Value
        End If
        If IsNull6(mDset.Fields("bairroEndBR").Value) Then
            mbairroEndBR = ""
        Else
            mbairroEndBR = mDset.Fields("bairroEndBR").Value
        End If
        If IsNull6(mDset.Fields("cepEndBR").Value) Then
            mcepEndBR = ""
        Else
            mcepEndBR = mDset.Fields("cepEndBR").Value
        End If
        If IsNull6(mDset.Fields("codMunicipioEndBR").Value) Then
            mcodMunicipioEndBR = ""
        Else
            mcodMunicipioEndBR = mDset.Fields("codMunicipioEndBR").Value
        End If
        If IsNull6(mDset.Fields("ufEndBR").Value) Then
            mufEndBR = ""
        Else
            mufEndBR = mDset.Fields("ufEndBR").Value
        End If
        If IsNull6(mDset.Fields("paisResidenciaEndExt").Value) Then
            mpaisResidenciaEndExt = ""
        Else
            mpaisResidenciaEndExt = mDset.Fields("paisResidenciaEndExt").Value
        End If
        If IsNull6(mDset.Fields("descLogradouroEndExt").Value) Then
            mdescLogradouroEndExt = ""
        Else
            mdescLogradouroEndExt = mDset.Fields("descLogradouroEndExt").Value
        End If
        If IsNull6(mDset.Fields("nrLogradouroEndExt").Value) Then
            mnrLogradouroEndExt = ""
        Else
            mnrLogradouroEndExt = mDset.Fields("nrLogradouroEndExt").Value
        End If
        If IsNull6(mDset.Fields("complementoEndExt").Value) Then
            mcomplementoEndExt = ""
        Else
            mcomplementoEndExt = mDset.Fields("complementoEndExt").Value
        End If
        If IsNull6(mDset.Fields("bairroEndExt").Value) Then
            mbairroEndExt = ""
        Else
            mbairroEndExt = mDset.Fields("bairroEndExt").Value
        End If
        If IsNull6(mDset.Fields("nomeCidadeEndExt").Value) Then
            mnomeCidadeEndExt = ""
        Else
            mnomeCidadeEndExt = mDset.Fields("nomeCidadeEndExt").Value
        End If
        If IsNull6(mDset.Fields("codPostalEndExt").Value) Then
            mcodPostalEndExt = ""
        Else
            mcodPostalEndExt = mDset.Fields("codPostalEndExt").Value
        End If
		If IsNull6(mDset.Fields("tpPlanRP").Value) Then
			mtpPlanRP = 0
		Else
			mtpPlanRP = mDset.Fields("tpPlanRP").Value
		End If
		If IsNull6(mDset.Fields("tpBenef").Value) Then
			mtpBenef = ""
		Else
			mtpBenef = mDset.Fields("tpBenef").Value
		End If
        If IsNull6(mDset.Fields("nrBenef").Value) Then
            mnrBenef = ""
        Else
            mnrBenef = mDset.Fields("nrBenef").Value
        End If
        If IsNull6(mDset.Fields("tpBenefIni").Value) Then
            mtpBenefIni = ""
        Else
            mtpBenefIni = mDset.Fields("tpBenefIni").Value
        End If
        If IsNull6(mDset.Fields("nrBenefIni").Value) Then
            mnrBenefIni = ""
        Else
            mnrBenefIni = mDset.Fields("nrBenefIni").Value
        End If
        If IsNull6(mDset.Fields("dtBenefIni").Value) Then
            mdtBenefIni = ""
        Else
            mdtBenefIni = mDset.Fields("dtBenefIni").Value
        End If
        If IsNull6(mDset.Fields("vrBenefIni").Value) Then
            mvrBenefIni = 0
        Else
            ' Money columns pass through CR_fFormataValor before landing in the Double; NULL gives
            ' 0.
            mvrBenefIni = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrBenefIni").Value)
        End If
        If IsNull6(mDset.Fields("idQuotaIni").Value) Then
            midQuotaIni = ""
        Else
            midQuotaIni = mDset.Fields("idQuotaIni").Value
        End If
        If IsNull6(mDset.Fields("cpfInstIni").Value) Then
            mcpfInstIni = ""
        Else
            mcpfInstIni = mDset.Fields("cpfInstIni").Value
        End If
        If IsNull6(mDset.Fields("tpBenefAlt").Value) Then
            mtpBenefAlt = ""
        Else
            mtpBenefAlt = mDset.Fields("tpBenefAlt").Value
        End If
        If IsNull6(mDset.Fields("nrBenefAlt").Value) Then
            mnrBenefAlt = ""
        Else
            mnrBenefAlt = mDset.Fields("nrBenefAlt").Value
        End If
        If IsNull6(mDset.Fields("dtIniBenefAlt").Value) Then
            mdtIniBenefAlt = ""
        Else
            mdtIniBenefAlt = mDset.Fields("dtIniBenefAlt").Value
        End If
        If IsNull6(mDset.Fields("vrBenefAlt").Value) Then
            mvrBenefAlt = 0
        Else
            mvrBenefAlt = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("vrBenefAlt").Value)
        End If
        If IsNull6(mDset.Fields("idQuotaAlt").Value) Then
            midQuotaAlt = ""
        Else
            midQuotaAlt = mDset.Fields("idQuotaAlt").Value
        End If
        If IsNull6(mDset.Fields("cpfInstAlt").Value) Then
            mcpfInstAlt = ""
        Else
            mcpfInstAlt = mDset.Fields("cpfInstAlt").Value
        End If
        If IsNull6(mDset.Fields("tpBenefFim").Value) Then
            mtpBenefFim = ""
        Else
            mtpBenefFim = mDset.Fields("tpBenefFim").Value
        End If
        If IsNull6(mDset.Fields("nrBenefFim").Value) Then
            mnrBenefFim = ""
        Else
            mnrBenefFim = mDset.Fields("nrBenefFim").Value
        End If
        If IsNull6(mDset.Fields("dtBenefFim").Value) Then
            mdtBenefFim = ""
        Else
            mdtBenefFim = mDset.Fields("dtBenefFim").Value
        End If
        If IsNull6(mDset.Fields("mtvFim").Value) Then
            mmtvFim = ""
        Else
            mmtvFim = mDset.Fields("mtvFim").Value
        End If
        If IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If

        ' Set only after every column was copied; a failing lookup or conversion jumps to the
        ' handler and leaves the fields copied so far already overwritten.
        mRetorno = 0

        Exit Sub
VB6_ErrorHandler:
		
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Deletes the unexported rows of one generation, identified by DataGeracao, HoraGeracao,
	''' CodEmpresa and Competencia. With a non-empty chvIdentificacao only the single key row goes;
	''' with an empty one every unexported row of that generation is removed, whatever its benefit.
	''' </summary>
	Public Sub Exclui()
		On Error GoTo VB6_ErrorHandler
		Dim pSQL As String
		
        pSQL = "DELETE FROM ESO_S2400_BENEF_PREVID"
		pSQL = pSQL & " WHERE "
        pSQL = pSQL & " DataGeracao = @" & mDataGeracao
		pSQL = pSQL & " AND HoraGeracao =$[" & mHoraGeracao & "]"
		pSQL = pSQL & " AND CodEmpresa =$[" & mCodEmpresa & "]"
		pSQL = pSQL & " AND Competencia = %" & mCompetencia
		' Rows marked 'S' or 'E' survive; a row with NULL Exportado is deleted through the IS NULL
		' branch.
		pSQL = pSQL & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
		' Only chvIdentificacao decides the narrowing; tpBenef and nrBenef are added with it and
		' ignored when it is empty.
		If mchvIdentificacao <> "" Then
            pSQL = pSQL & " AND chvIdentificacao =$[" & Me.chvIdentificacao & "]"
            pSQL = pSQL & " AND tpBenef =$[" & Me.tpBenef & "]"
            pSQL = pSQL & " AND nrBenef =$[" & Me.nrBenef & "]"
		End If
		
		With CR77Lib.oSQL
			If .CR_Traduz(pSQL, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

		mRetorno = 0
		Exit Sub
VB6_ErrorHandler: 
		Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
		mRetorno = 2
	End Sub
	
	''' <summary>
	''' Advances mDset and loads the next row, giving Retorno 1 at the end or when no set is open.
	''' On Error Resume Next skips errors raised here without showing them, while sMoveDados still
	''' reports its own errors with 2.
	''' </summary>
	Public Sub LeProximo()
		On Error Resume Next
		If mDset Is Nothing Then
			mRetorno = 1
			Exit Sub
		End If
		mDset.MoveNext()
		If mDset.EOF Then
			mRetorno = 1
		Else
			Call sMoveDados()
		End If
	End Sub
	
	Private Sub Class_Initialize_VB6()
	End Sub

    ''' <summary>
    ''' Closes the open recordset and drops both references; the connection is not closed here, so
    ''' whoever supplied it through BDConexao still closes it.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

	''' <summary>
	''' Starts with no connection, an unset database class (-1) and both key flags False, so queries
	''' and Salva refuse to run until the caller configures the object and calls BuscaChave. Text
	''' fields start as "" so they can be joined into SQL at once; the Object date fields are not
	''' assigned here.
	''' </summary>
	Public Sub New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		
		mTipoBanco = -1
		
		mHoraGeracao = ""
		mCodEmpresa = ""
        mcpfTrab = ""
        mnisTrab = ""
		mchvIdentificacao = ""
		mmatricula = ""
		mIndExportacao = ""
		mExportado = ""
		mEvento = ""
        midEvento = ""
		mnrRecibo = ""
		mverProc = ""
		mnrInscricao = ""
		mnomeTrab = ""
		mcpfBenef = ""
		mnmBenefic = ""
        mcodMunicipioNascto = ""
        mufNascto = ""
        mpaisNascto = ""
        mpaisNacionalidade = ""
        mnomeMae = ""
        mnomePai = ""
        mtpLogradouroEndBR = ""
        mdescLogradouroEndBR = ""
        mnrLogradouroEndBR = ""
        mcomplementoEndBR = ""
        mbairroEndBR = ""
        mcepEndBR = ""
        mcodMunicipioEndBR = ""
        mufEndBR = ""
        mpaisResidenciaEndExt = ""
        mdescLogradouroEndExt = ""
        mnrLogradouroEndExt = ""
        mcomplementoEndExt = ""
        mbairroEndExt = ""
        mnomeCidadeEndExt = ""
        mcodPostalEndExt = ""
        mtpBenef = ""
        mnrBenef = ""
        mtpBenefIni = ""
        mnrBenefIni = ""
        midQuotaIni = ""
		mcpfInstIni = ""
        mtpBenefAlt = ""
        mnrBenefAlt = ""
        midQuotaAlt = ""
		mcpfInstAlt = ""
        mtpBenefFim = ""
		mnrBenefFim = ""
		mmtvFim = ""
		mnrReciboRetorno = ""

		Call Class_Initialize_VB6()
	End Sub
	
    ''' <summary>
    ''' Runs the termination cleanup and tells the runtime that no finalizer work is left for this
    ''' instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not consulted; the cleanup is the same in both cases.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
	
End Class
