' Stores one SELECAO_RESCISAO termination row and a few PESSOA_FUNC payroll fields of a person in
' private fields. It reads and writes them with SQL text built from those fields, run on the
' connection given through BD. A caller sets keys and filters, opens a list with MontaSet or one
' of the two collective listings, and steps through it with LeProximo or LeProximoSelColet; each
' step copies the current row into the fields through sMoveDados or sMoveDadosSelColet. Salva,
' Exclui, ExcluiColet, BuscaInfFolhaResc and SalvaInfFolhaResc use CodPessoa or IdSelecao as they
' stand at call time, so inside a loop they act on the current row. BD must be set before
' TotalSet, and TipoBanco before anything that writes a date; the query and save methods hand
' errors to oErr.CR_TrataErros and report through Retorno instead of raising.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

''' <summary>
''' Holds one SELECAO_RESCISAO record plus the PESSOA_FUNC special-payroll fields of a person, over
''' an ADODB connection supplied through BD. One recordset, mvarDset, is the cursor for both the
''' termination list (MontaSet and LeProximo) and the collective employee list (MontaSetSelColet and
''' LeProximoSelColet). Outcomes are reported in Retorno: 0 done, 1 no row or end of list, 2 error,
''' and 15 or 45 from Salva.
''' </summary>
Friend Class o77SelecRescisaoNew
	Implements IDisposable
	
    ''' <summary>
    ''' Every statement in the class goes through this connection's Execute. MontaSet and the two
    ''' collective listings test it for Nothing and show a message box; the other methods have no
    ''' such test, and an Execute on a missing connection raises an error that their own handler
    ''' turns into Retorno 2. Class_Terminate_VB6 never closes it.
    ''' </summary>
    Private mvarCn As Connection = Nothing
    ''' <summary>
    ''' Stays open between calls so that LeProximo and LeProximoSelColet can move it forward. Salva
    ''' and BuscaInfFolhaResc use local recordsets for their lookups, so calling them inside a loop
    ''' does not move or close this cursor.
    ''' </summary>
    Private mvarDset As Recordset = Nothing
	
	
	''' <summary>
	''' Property setters never touch it, so it keeps the outcome of the last operation until the
	''' next one runs. A caller has to read Retorno right after the call it wants to check.
	''' </summary>
	Private mvarRetorno As Short
	''' <summary>
	''' When True, as BD leaves it, MontaSet lists many rows in order. When False, MontaSet is
	''' narrowed to CodPessoa.
	''' </summary>
	Private mvarTotalSet As Boolean
	''' <summary>
	''' Passed as the second argument to every oLib.CR_FormatData and oLib.CR_FormatDataEdit call.
	''' It stays 0 until TipoBanco is assigned.
	''' </summary>
	Private mvarTipoBanco As Short
	
	''' <summary>
	''' Key for Salva, Exclui, BuscaInfFolhaResc and SalvaInfFolhaResc, and a filter in MontaSet.
	''' Both row loaders overwrite it, so it follows the cursor during a walk.
	''' </summary>
	Private mrscCodPessoa As Integer
	Private mrscInicAvisoPrevio As String
	Private mrscFimAvisoPrevio As String
    ''' <summary>
    ''' The Single fields are converted to text with CStr and then passed through
    ''' oLib.CR_DesformatVlr before they go into SQL. When they are loaded, oLib.CR_fFormataValor
    ''' handles them.
    ''' </summary>
    Private mrscNroDiasAviso As Single
    ''' <summary>
    ''' Short flags like this one go into SQL through plain CStr. A Null column loads as 0.
    ''' </summary>
    Private mrscAvisoIndenizado As Short
    ''' <summary>
    ''' Dates are kept as text, and a blank value stands for NULL in the database.
    ''' </summary>
    Private mrscDataRescisao As String
	Private mrscDataPagamento As String
    Private mrscTempoServico As Single
    Private mrscAvosFeriasVenc As Single
    Private mrscAvosFeriasProp As Single
    Private mrscAvos13Salario As Single
	''' <summary>
	''' Serves both as the saved rscCompetRescisao and as the competence filter in MontaSet and
	''' MontaSetSelColetRescCompl.
	''' </summary>
	Private mrscCompetRescisao As Integer
	''' <summary>
	''' sMoveDadosSelColet fills this from mteNroMatrExterno. sMoveDados fills it from
	''' rscNroMatrExterno.
	''' </summary>
	Private mrscNroMatrExterno As Integer
	''' <summary>
	''' Serves both as the branch filter and as the saved rscNroFilial. sMoveDados replaces it with
	''' each loaded row's value, while sMoveDadosSelColet leaves it as the caller set it. A later
	''' MontaSet or Salva therefore uses whichever value was assigned last.
	''' </summary>
	Private mrscNroFilial As Short
	Private mrscDataAdmissao As String
	Private mrscDtInicPerAquisitivo As String
	''' <summary>
	''' Text fields that are saved as quoted literals start empty, so an unset one is saved as an
	''' empty quoted literal rather than NULL.
	''' </summary>
	Private mrscCausaRescisao As String = ""
	Private mrscDiasAteFimContrato As Integer
	Private mrscCausaRscRAIS As String = ""
	Private mrscCausaRscFGTS As String = ""
	Private mrscCausaRscCAGED As String = ""
	Private mrscCodMotivoSaida As String = ""
	Private mrscComplementar As Short
	Private mrscIdRecMesAnt As Short
	Private mrscIdRecMesAtu As Short
	Private mrscIdRefDissidio As Short
	''' <summary>
	''' Used in three ways: as an optional filter in MontaSet, as the only key of ExcluiColet, and
	''' as a saved column written through oLib.CR_fCheckTexto. sMoveDados overwrites it with the
	''' loaded row's value.
	''' </summary>
	Private mrscIdSelecao As String = ""
	Private mrscReposVaga As Short
	Private mrscDtHomologDissidio As String
	Private mrscCodigoSaque As String = ""
	
	''' <summary>
	''' Filled from mteNomeExtenso by both row loaders. It can only be read from outside, through
	''' NomeExtenso.
	''' </summary>
	Private mvarNomeExtenso As String = ""
	''' <summary>
	''' Filter on mteCodAgrupMatr in all three listings, set through CodAgrupMatric. A blank value
	''' adds no condition.
	''' </summary>
	Private mvarCodAgrupMatr As String = ""
    ''' <summary>
    ''' Chooses the comparison against DtAdmissaoCol: 0 is =, 1 is &gt;, 2 is &lt;, 3 is &gt;=, 4 is
    ''' &lt;= and 5 is &lt;&gt;.
    ''' </summary>
    Private mvarCondicao As Short
    ''' <summary>
    ''' Admission-date filter for the collective listings, set through DtAdmissaoCol. It is kept
    ''' apart from mrscDataAdmissao, which is the saved rscDataAdmissao column and plays no part in
    ''' any filter.
    ''' </summary>
    Private mvarDtAdmissao As String
    ''' <summary>
    ''' Filters the collective listings on pfuTipoContrato. A blank value adds no condition.
    ''' </summary>
    Private mvarTpContrato As String = ""
    ''' <summary>
    ''' Lower and upper bounds of the pfuCodLotacao range in the collective listings. Only a
    ''' non-blank LotacI turns the range on.
    ''' </summary>
    Private mvarLotacI As String = ""
    Private mvarLotacF As String = ""
    ''' <summary>
    ''' Bounds of the pffCodCargo range. Unlike LotacI, this range is switched off only by the exact
    ''' text "0".
    ''' </summary>
    Private mvarCargoI As String = ""
    Private mvarCargoF As String = ""
    ''' <summary>
    ''' Loaded only by sMoveDadosSelColet. sMoveDados never changes it, so after MontaSet it still
    ''' holds whatever the last collective row left.
    ''' </summary>
    Private mvarUltSituacao As String = ""
    ''' <summary>
    ''' Filters on pfuCodGRPS in the collective listings and is written without quotes. It is never
    ''' loaded from a row.
    ''' </summary>
    Private mvarCodGPS As Short
    ''' <summary>
    ''' A value that is blank after Trim leaves CAD_AREA_LOTACAO out of the collective queries
    ''' entirely.
    ''' </summary>
    Private mvarCodArea As String = ""
	
	''' <summary>
	''' Maps to pfuIdRecMesAtu in PESSOA_FUNC. It is a different field from mrscIdRecMesAtu, which
	''' maps to rscIdRecMesAtu in SELECAO_RESCISAO.
	''' </summary>
	Private mvarPartFolEsp As Short
	''' <summary>
	''' Calculation dates from PESSOA_FUNC, kept as text. BuscaInfFolhaResc sets them to blank when
	''' the column is Null.
	''' </summary>
	Private mvarDtIniCalcDesligado As String
	Private mvarDtFimCalcDesligado As String
	
	''' <summary>
	''' Three groups of four Short settings, for 13, Fer and AvPrv. Salva writes the twelve in the
	''' order 13, Fer, AvPrv, and the same order appears in both the insert column list and its
	''' values.
	''' </summary>
	Private mrscForCalcMed13 As Short
	Private mrscForApurBase13 As Short
	Private mrscQtdeMeses13 As Short
	Private mrscMaioresMeses13 As Short
	
	Private mrscForCalcMedFer As Short
	Private mrscForApurBaseFer As Short
	Private mrscQtdeMesesFer As Short
	Private mrscMaioresMesesFer As Short
	
	Private mrscForCalcMedAvPrv As Short
	Private mrscForApurBaseAvPrv As Short
	Private mrscQtdeMesesAvPrv As Short
	Private mrscMaioresMesesAvPrv As Short
	
	''' <summary>
	''' Seven Short flags that are saved and loaded as plain numbers, with Null loading as 0.
	''' </summary>
	Private mrscJorSemAfastCumpr As Short
	Private mrscJorSabCumprSemAfast As Short
	Private mrscComprovNovoEmpr As Short
	Private mrscDispCumprAvPrevio As Short
	Private mrscContrTempoParcial As Short
	Private mrscTipoTrabUrbanoRural As Short
	Private mrscSalMesAntPago As Short
	
	''' <summary>
	''' Text columns saved with quote doubling and loaded with Null as blank.
	''' </summary>
	Private mrscCausaRscHomologNet As String = ""
	Private mrscTipoContrTRCT As String = ""
	
	''' <summary>
	''' The eSocial-prefixed group. Its text fields are quoted, its Short fields are plain numbers,
	''' and its two dates, DtReciboAviso and DtCancelamento, follow the same NULL rules as the other
	''' dates.
	''' </summary>
	Private mrscESCausaRscESocial As String = ""
	Private mrscESTpAvisoPrevio As Short
	Private mrscESTpAvisoPrevioObs As String = ""
	Private mrscESNrReciboDeslig As String = ""
	Private mrscESDtReciboAviso As String
	Private mrscESNrProcTrabalhista As String = ""
	Private mrscESNrAtestadoObito As String = ""
	Private mrscESDiretorNaoEmpregado As Short
	Private mrscESMotivoCancelamento As Short
	Private mrscESDtCancelamento As String
	Private mrscESMotivoCancelamentoObs As String = ""
	Private mrscESNrInscricaoSucessao As String = ""
	Private mrscESSucessaoObs As String = ""
	
	''' <summary>
	''' Read and written only while IdCampoQuarentena is True. Otherwise its value never reaches the
	''' database.
	''' </summary>
	Private mrscESDtFimQuarentena As String
	
	''' <summary>
	''' True when SELECAO_RESCISAO has rscESDtFimQuarentena. It is refreshed on every BD assignment.
	''' </summary>
	Private IdCampoQuarentena As Boolean
	
	'variavel para controlar indCumprimentoAvisoPrevio do eSocial
	Private mrscESIndCumprAvPrevio As Short
	
	Private mvarIdEmprConsig As Short
	
	''' <summary>
	''' One base pair and three numbered pairs of text, plus ConsIdConsig. Salva writes them all as
	''' quoted text after ESIndCumprAvPrevio, and sMoveDados loads a Null as blank.
	''' </summary>
	Private mrscConsIdConsig As String = ""
	Private mrscConsInsConsig As String = ""
	Private mrscConsNrContr As String = ""
    Private mrscConsInsConsig1 As String = ""
    Private mrscConsNrContr1 As String = ""
    Private mrscConsInsConsig2 As String = ""
    Private mrscConsNrContr2 As String = ""
    Private mrscConsInsConsig3 As String = ""
    Private mrscConsNrContr3 As String = ""

    Public Property ConsInsConsig() As String
        Get
            ConsInsConsig = mrscConsInsConsig
        End Get
        Set(ByVal Value As String)
            mrscConsInsConsig = Value
        End Set
    End Property
    Public Property ConsInsConsig1() As String
        Get
            ConsInsConsig1 = mrscConsInsConsig1
        End Get
        Set(ByVal Value As String)
            mrscConsInsConsig1 = Value
        End Set
    End Property
    Public Property ConsInsConsig2() As String
        Get
            ConsInsConsig2 = mrscConsInsConsig2
        End Get
        Set(ByVal Value As String)
            mrscConsInsConsig2 = Value
        End Set
    End Property
	
	Public Property ConsInsConsig3() As String
		Get
			ConsInsConsig3 = mrscConsInsConsig3
		End Get
		Set(ByVal Value As String)
			mrscConsInsConsig3 = Value
		End Set
	End Property
	
	Public Property ConsNrContr() As String
		Get
			ConsNrContr = mrscConsNrContr
		End Get
		Set(ByVal Value As String)
			mrscConsNrContr = Value
		End Set
	End Property
	
	Public Property ConsNrContr1() As String
		Get
			ConsNrContr1 = mrscConsNrContr1
		End Get
		Set(ByVal Value As String)
			mrscConsNrContr1 = Value
		End Set
	End Property
	
	Public Property ConsNrContr2() As String
		Get
			ConsNrContr2 = mrscConsNrContr2
		End Get
		Set(ByVal Value As String)
			mrscConsNrContr2 = Value
		End Set
	End Property
	
	Public Property ConsNrContr3() As String
		Get
			ConsNrContr3 = mrscConsNrContr3
		End Get
		Set(ByVal Value As String)
			mrscConsNrContr3 = Value
		End Set
	End Property
	
	Public Property ConsIdConsig() As String
		Get
			ConsIdConsig = mrscConsIdConsig
		End Get
		Set(ByVal Value As String)
			mrscConsIdConsig = Value
		End Set
	End Property
	
	Public Property ESTpAvisoPrevioObs() As String
		Get
			ESTpAvisoPrevioObs = mrscESTpAvisoPrevioObs
		End Get
		Set(ByVal Value As String)
			mrscESTpAvisoPrevioObs = Value
		End Set
	End Property
	
	Public Property ESNrReciboDeslig() As String
		Get
			ESNrReciboDeslig = mrscESNrReciboDeslig
		End Get
		Set(ByVal Value As String)
			mrscESNrReciboDeslig = Value
		End Set
	End Property
	
	Public Property ESNrProcTrabalhista() As String
		Get
			ESNrProcTrabalhista = mrscESNrProcTrabalhista
		End Get
		Set(ByVal Value As String)
			mrscESNrProcTrabalhista = Value
		End Set
	End Property
	
	Public Property ESNrAtestadoObito() As String
		Get
			ESNrAtestadoObito = mrscESNrAtestadoObito
		End Get
		Set(ByVal Value As String)
			mrscESNrAtestadoObito = Value
		End Set
	End Property
	
	Public Property ESMotivoCancelamentoObs() As String
		Get
			ESMotivoCancelamentoObs = mrscESMotivoCancelamentoObs
		End Get
		Set(ByVal Value As String)
			mrscESMotivoCancelamentoObs = Value
		End Set
	End Property
	
	Public Property ESNrInscricaoSucessao() As String
		Get
			ESNrInscricaoSucessao = mrscESNrInscricaoSucessao
		End Get
		Set(ByVal Value As String)
			mrscESNrInscricaoSucessao = Value
		End Set
	End Property
	
	Public Property ESSucessaoObs() As String
		Get
			ESSucessaoObs = mrscESSucessaoObs
		End Get
		Set(ByVal Value As String)
			mrscESSucessaoObs = Value
		End Set
	End Property
	
	Public Property ForCalcMed13() As Short
		Get
			ForCalcMed13 = mrscForCalcMed13
		End Get
		Set(ByVal Value As Short)
			mrscForCalcMed13 = Value
		End Set
	End Property
	
	Public Property ForApurBase13() As Short
		Get
			ForApurBase13 = mrscForApurBase13
		End Get
		Set(ByVal Value As Short)
			mrscForApurBase13 = Value
		End Set
	End Property
	
	Public Property JorSemAfastCumpr() As Short
		Get
			JorSemAfastCumpr = mrscJorSemAfastCumpr
		End Get
		Set(ByVal Value As Short)
			mrscJorSemAfastCumpr = Value
		End Set
	End Property
	
	Public Property JorSabCumprSemAfast() As Short
		Get
			JorSabCumprSemAfast = mrscJorSabCumprSemAfast
		End Get
		Set(ByVal Value As Short)
			mrscJorSabCumprSemAfast = Value
		End Set
	End Property
	
	Public Property ComprovNovoEmpr() As Short
		Get
			ComprovNovoEmpr = mrscComprovNovoEmpr
		End Get
		Set(ByVal Value As Short)
			mrscComprovNovoEmpr = Value
		End Set
	End Property
	
	Public Property DispCumprAvPrevio() As Short
		Get
			DispCumprAvPrevio = mrscDispCumprAvPrevio
		End Get
		Set(ByVal Value As Short)
			mrscDispCumprAvPrevio = Value
		End Set
	End Property
	
	Public Property ContrTempoParcial() As Short
		Get
			ContrTempoParcial = mrscContrTempoParcial
		End Get
		Set(ByVal Value As Short)
			mrscContrTempoParcial = Value
		End Set
	End Property
	
	Public Property TipoTrabUrbanoRural() As Short
		Get
			TipoTrabUrbanoRural = mrscTipoTrabUrbanoRural
		End Get
		Set(ByVal Value As Short)
			mrscTipoTrabUrbanoRural = Value
		End Set
	End Property
	
	Public Property SalMesAntPago() As Short
		Get
			SalMesAntPago = mrscSalMesAntPago
		End Get
		Set(ByVal Value As Short)
			mrscSalMesAntPago = Value
		End Set
	End Property
	
	Public Property QtdeMeses13() As Short
		Get
			QtdeMeses13 = mrscQtdeMeses13
		End Get
		Set(ByVal Value As Short)
			mrscQtdeMeses13 = Value
		End Set
	End Property
	
	Public Property MaioresMeses13() As Short
		Get
			MaioresMeses13 = mrscMaioresMeses13
		End Get
		Set(ByVal Value As Short)
			mrscMaioresMeses13 = Value
		End Set
	End Property
	
	Public Property ForCalcMedFer() As Short
		Get
			ForCalcMedFer = mrscForCalcMedFer
		End Get
		Set(ByVal Value As Short)
			mrscForCalcMedFer = Value
		End Set
	End Property
	
	Public Property ForApurBaseFer() As Short
		Get
			ForApurBaseFer = mrscForApurBaseFer
		End Get
		Set(ByVal Value As Short)
			mrscForApurBaseFer = Value
		End Set
	End Property
	
	Public Property QtdeMesesFer() As Short
		Get
			QtdeMesesFer = mrscQtdeMesesFer
		End Get
		Set(ByVal Value As Short)
			mrscQtdeMesesFer = Value
		End Set
	End Property
	
	Public Property MaioresMesesFer() As Short
		Get
			MaioresMesesFer = mrscMaioresMesesFer
		End Get
		Set(ByVal Value As Short)
			mrscMaioresMesesFer = Value
		End Set
	End Property
	
	Public Property ForCalcMedAvPrv() As Short
		Get
			ForCalcMedAvPrv = mrscForCalcMedAvPrv
		End Get
		Set(ByVal Value As Short)
			mrscForCalcMedAvPrv = Value
		End Set
	End Property
	
	Public Property ForApurBaseAvPrv() As Short
		Get
			ForApurBaseAvPrv = mrscForApurBaseAvPrv
		End Get
		Set(ByVal Value As Short)
			mrscForApurBaseAvPrv = Value
		End Set
	End Property
	
	Public Property QtdeMesesAvPrv() As Short
		Get
			QtdeMesesAvPrv = mrscQtdeMesesAvPrv
		End Get
		Set(ByVal Value As Short)
			mrscQtdeMesesAvPrv = Value
		End Set
	End Property
	
	Public Property MaioresMesesAvPrv() As Short
		Get
			MaioresMesesAvPrv = mrscMaioresMesesAvPrv
		End Get
		Set(ByVal Value As Short)
			mrscMaioresMesesAvPrv = Value
		End Set
	End Property
	
	
	''' <summary>
	''' Assigning this changes only the field. The value reaches pfuIdRecMesAtu only when
	''' SalvaInfFolhaResc runs, and BuscaInfFolhaResc overwrites it from the database.
	''' </summary>
	Public Property PartFolEsp() As Short
		Get
			
			PartFolEsp = mvarPartFolEsp
			
		End Get
		Set(ByVal Value As Short)
			
			mvarPartFolEsp = Value
			
		End Set
	End Property
	
	
	''' <summary>
	''' Filled by BuscaInfFolhaResc and written back by SalvaInfFolhaResc, keyed by CodPessoa.
	''' </summary>
	Public Property DtIniCalcDesligado() As String
		Get
			
			DtIniCalcDesligado = mvarDtIniCalcDesligado
			
		End Get
		Set(ByVal Value As String)
			
			mvarDtIniCalcDesligado = Value
			
		End Set
	End Property
	
	
	''' <summary>
	''' Reads the special-payroll flag and calculation dates of CodPessoa from PESSOA_FUNC. The
	''' fields are cleared first, so a person without a PESSOA_FUNC row ends with 0 and blank dates.
	''' </summary>
	Public Sub BuscaInfFolhaResc()
		Dim mSql As String
		' A local recordset, so this lookup leaves the shared list cursor mvarDset where it was.
		Dim mDset As Recordset
		
		On Error GoTo L1
		
		' The column list is built before the fields are reset. The FROM and WHERE parts are
		' appended afterwards.
		mSql = "SELECT pfuIdRecMesAtu,pfuDtIniCalcDesligado, pfuDtFimCalcDesligado "
		
		' If the query raises an error, the handler only sets Retorno, so these cleared values
		' remain as the result.
		mvarPartFolEsp = 0
		mvarDtIniCalcDesligado = ""
		mvarDtFimCalcDesligado = ""
		' Retorno is set to 0 up front. Only the error handler changes it afterwards, so a person
		' with no PESSOA_FUNC row still gets 0 rather than 1.
		mvarRetorno = 0
		
		mSql = mSql & " FROM PESSOA_FUNC"
		' CodPessoa is an Integer written without quotes. A value of 0 is sent as is and simply
		' matches whatever row has that key.
		mSql = mSql & " WHERE pfuCodPessoa = " & CStr(mrscCodPessoa)
		
		mDset = mvarCn.Execute(mSql, , 0)
		
		' Only the first returned row is read. Any further rows for the same person are ignored.
		If Not (mDset.EOF) Then
			
			' Prefixing "0" turns a Null field into "0", which converts to 0. A stored 1 becomes
			' "01" and converts to 1. This relies on Option Strict Off for the implicit conversion
			' to Short.
			mvarPartFolEsp = 0 & mDset.Fields("pfuIdRecMesAtu").Value
			
			' A non-Null date is turned into text with CStr, so its form follows the current
			' culture. SalvaInfFolhaResc later passes that text to CR_FormatDataEdit.
			If VB6VariantMethods.IsNull6(mDset.Fields("pfuDtIniCalcDesligado").Value) Then
				mvarDtIniCalcDesligado = ""
			Else
				mvarDtIniCalcDesligado = CStr(mDset.Fields("pfuDtIniCalcDesligado").Value)
			End If
			
			If VB6VariantMethods.IsNull6(mDset.Fields("pfuDtFimCalcDesligado").Value) Then
				mvarDtFimCalcDesligado = ""
			Else
				mvarDtFimCalcDesligado = CStr(mDset.Fields("pfuDtFimCalcDesligado").Value)
			End If
			
		End If
		
L0: 
		' If Execute failed, mDset is still Nothing and the error path resumes here. The check
		' prevents calling Close on nothing.
		If Not mDset Is Nothing Then
			mDset.Close()
		End If
		' The local recordset is released on both the normal path and the error path, because the
		' handler resumes at L0.
		mDset = Nothing
		
		Exit Sub
		
L1: 
		' The error is reported through oErr with the method name. Retorno becomes 2, and Resume
		' L0 clears the error state before the cleanup.
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaInfFolhaResc")
		mvarRetorno = 2
		Resume L0
		
	End Sub
	
	Public Property DtFimCalcDesligado() As String
		Get
			
			DtFimCalcDesligado = mvarDtFimCalcDesligado
			
		End Get
		Set(ByVal Value As String)
			
			mvarDtFimCalcDesligado = Value
			
		End Set
	End Property
	
	Public Property CodPessoa() As Integer
		Get
			
			CodPessoa = mrscCodPessoa
			
		End Get
		Set(ByVal Value As Integer)
			
			mrscCodPessoa = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Deletes every row of selection IdSelecao at once, across all persons. Retorno is 0 even when
	''' no row matched.
	''' </summary>
	Public Sub ExcluiColet()
		Dim mSql As String
		
		mSql = ""
		
		On Error GoTo L0
		
		mSql = "DELETE FROM SELECAO_RESCISAO"
		' IdSelecao is used without any blank check, so it must hold the intended selection before
		' the call. Every person's row carrying that value is removed.
		mSql = mSql & " WHERE rscIdSelecao='" & Replace(mrscIdSelecao, "'", "''") & "'"
		
		' The DELETE returns no rows, and the class does not read the affected-row count, so it
		' can't tell a match from no match.
		mvarCn.Execute(mSql, , -1)
		
		mvarRetorno = 0
		Exit Sub
L0: 
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclusão Coletiva")
		' An error from Execute lands here with Retorno 2. Nothing has been deleted by that point
		' unless the database applied part of the statement.
		mvarRetorno = 2
	End Sub
	
	Public Property InicAvisoPrevio() As String
		Get
			
			InicAvisoPrevio = mrscInicAvisoPrevio
			
		End Get
		Set(ByVal Value As String)
			
			mrscInicAvisoPrevio = Value
			
		End Set
	End Property
	
	Public Property FimAvisoPrevio() As String
		Get
			
			FimAvisoPrevio = mrscFimAvisoPrevio
			
		End Get
		Set(ByVal Value As String)
			
			mrscFimAvisoPrevio = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Advances the list opened by MontaSetSelColet or MontaSetSelColetRescCompl. Resume Next hides
	''' errors from MoveNext, and Retorno 1 marks the end of the list.
	''' </summary>
	Public Sub LeProximoSelColet()
		
		On Error Resume Next
		
		' A list that was never opened is reported the same way as an exhausted one, with Retorno
		' 1.
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		Else
			' MoveNext moves forward only, so rows already passed can't be revisited without
			' opening the list again.
			mvarDset.MoveNext()
			If mvarDset.EOF Then
				mvarRetorno = 1
				Exit Sub
			End If
		End If
		' Only the four columns that sMoveDadosSelColet reads are copied. The termination fields
		' keep whatever they held before.
		Call sMoveDadosSelColet()
	End Sub
	
	''' <summary>
	''' Lists the employees of pEmp for a collective termination, filtered by the WriteOnly filter
	''' properties, and loads the first one. Retorno codes are the same as in MontaSet.
	''' </summary>
	Public Sub MontaSetSelColet(ByVal pEmp As String)
		Dim mSql As String
		
		mSql = ""
		
		If Not mvarCn Is Nothing Then
			On Error GoTo L0
			' The previous list, whichever method opened it, is handed to FechaRecordset before
			' mvarDset is replaced.
			FechaRecordset(mvarDset)
			
			' Only MATRICULA_EXTERNA columns are selected, which is why sMoveDadosSelColet can
			' read only mte fields. The PESSOA_FUNC and PESSOA_FIS_FUNC columns are used for
			' filtering only.
			mSql = "SELECT MATRICULA_EXTERNA.* "
			' The tables are joined by listing them with commas. The conditions added right after
			' the WHERE are what tie the rows together; without them every row would pair with
			' every other.
			mSql = mSql & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_FIS_FUNC "
            ' CAD_AREA_LOTACAO must be in the FROM list whenever its join conditions are added
            ' below. Both additions depend on CodArea.
            If Trim(mvarCodArea) <> "" Then
                mSql = mSql & " ,CAD_AREA_LOTACAO "
            End If

			' A person appears only with a row in all three tables: MATRICULA_EXTERNA, PESSOA_FUNC
			' and PESSOA_FIS_FUNC.
			mSql = mSql & " WHERE mtecodPessoa = pfuCodPessoa"
			mSql = mSql & " AND mtecodPessoa = pffCodPessoa"

            If Trim(mvarCodArea) <> "" Then
                mSql = mSql & " AND CAD_AREA_LOTACAO.CodLotacao = pfuCodLotacao"
                ' The area join uses company P_EmpLotac, not pEmp.
                mSql = mSql & " AND CAD_AREA_LOTACAO.CodEmpresa ='" & Replace(P_EmpLotac, "'", "''") & "'"
                mSql = mSql & " AND CAD_AREA_LOTACAO.CodArea = '" & Replace(mvarCodArea, "'", "''") & "'"
            End If

			' The company filter is always applied. Single quotes in pEmp are doubled so the value
			' stays one literal.
			mSql = mSql & " AND mteCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
            'se filial for '0=Todas' n processa regra
			If mrscNroFilial > 0 Then
				' The branch is an integer and is written without quotes.
				mSql = mSql & " AND mteNroFilial=" & CStr(mrscNroFilial)
			End If
			' A blank grouping means any group. The test is for the exact empty string, so a value
			' of spaces still adds a condition.
			If mvarCodAgrupMatr <> "" Then
				mSql = mSql & " AND mteCodAgrupMatr='" & Replace(mvarCodAgrupMatr, "'", "''") & "'"
			End If
			
            ' Worked example: with Condicao 3 and a non-blank date, this part becomes " AND
            ' pfuDtInicioContrato  >= " followed by the literal from CR_FormatData.
            If mvarDtAdmissao <> "" Then
                mSql = mSql & " AND pfuDtInicioContrato "
                ' Condicao must be 0 to 5. No operator is added for any other value.
                Select Case mvarCondicao
                    Case 0
                        mSql = mSql & " = "
                    Case 1
                        mSql = mSql & " > "
                    Case 2
                        mSql = mSql & " < "
                    Case 3
                        mSql = mSql & " >= "
                    Case 4
                        mSql = mSql & " <= "
                    Case 5
                        mSql = mSql & " <> "
                End Select
                ' The date literal depends on TipoBanco, so TipoBanco must be set before this
                ' call.
                mSql = mSql & oLib.CR_FormatData(mvarDtAdmissao, mvarTipoBanco)
            End If
            If mvarTpContrato <> "" Then
                ' An exact match on the contract type. There is no range here, unlike lotação and
                ' cargo.
                mSql = mSql & " AND pfuTipoContrato = '" & Replace(mvarTpContrato, "'", "''") & "'"
            End If

            If mvarLotacI <> "" Then
                ' The range is inclusive and compared as text. LotacF must be set whenever LotacI
                ' is, and with text ordering "10" falls between "1" and "2".
                mSql = mSql & " AND pfuCodLotacao BETWEEN '" & Replace(mvarLotacI, "'", "''") & "' AND '" & Replace(mvarLotacF, "'", "''") & "'"
            End If

            ' Only a CargoI of exactly "0" drops the job range. The default blank value keeps the
            ' filter, with blank bounds.
            If mvarCargoI <> "0" Then
                mSql = mSql & " AND pffCodCargo BETWEEN '" & Replace(mvarCargoI, "'", "''") & "' AND '" & Replace(mvarCargoF, "'", "''") & "'"
            End If

            ' A CodGPS of 0 means no GRPS filter.
            If mvarCodGPS <> 0 Then
                ' The code is appended as a bare number, with no quotes around it.
                mSql = mSql & " AND pfuCodGRPS = " & CStr(mvarCodGPS)
            End If

			' Rows with mteCandidato other than 0, or with last status '3', are never listed here.
			mSql = mSql & " AND mteCandidato=0"

            mSql = mSql & " AND mteUltSituacao<>'3'"
			
			' LeProximoSelColet walks the list by ascending external registration number.
			mSql = mSql & " ORDER BY mteNroMatrExterno ASC"
			
			' The returned recordset becomes the shared cursor. It is read only forward, through
			' LeProximoSelColet.
			mvarDset = mvarCn.Execute(mSql, , 0)
			
			' With no rows, sMoveDadosSelColet is not called, so every field keeps the value it
			' had before the call.
			If mvarDset.EOF Then
				mvarRetorno = 1
				Exit Sub
			End If
        Else
            ' The message box appears only when no connection was given. The routine then stops
            ' with Retorno 2 without touching mvarDset.
            VB6Methods.MsgBox6("oSelecRescisao:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		' The first row is loaded straight away. The caller should check Retorno before reading
		' the properties, then call LeProximoSelColet for the rest.
		Call sMoveDadosSelColet()
		Exit Sub
		
L0: 
		' Errors while building or running the query end here with Retorno 2. mvarDset may already
		' have been closed at that point.
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSetSelColet")
		mvarRetorno = 2
		Exit Sub
	End Sub
	
	
	''' <summary>
	''' Applies the same filters as MontaSetSelColet, limited to persons who already have a
	''' SELECAO_RESCISAO row in CompetRescisao and a non-null pffDtRescisao. Last status '3' is not
	''' excluded here.
	''' </summary>
	Public Sub MontaSetSelColetRescCompl(ByVal pEmp As String)
		Dim mSql As String
		
		mSql = ""
		
		If Not mvarCn Is Nothing Then
			On Error GoTo L0
			' This listing shares the same cursor, so it also ends any MontaSet or
			' MontaSetSelColet walk in progress.
			FechaRecordset(mvarDset)
			
			mSql = "SELECT MATRICULA_EXTERNA.* "
			' SELECAO_RESCISAO joins here only as a filter. Its columns aren't selected, and a
			' person matching several SELECAO_RESCISAO rows is listed once per row.
			mSql = mSql & " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_FIS_FUNC, SELECAO_RESCISAO"
            If Trim(mvarCodArea) <> "" Then
                mSql = mSql & " ,CAD_AREA_LOTACAO "
            End If
			mSql = mSql & " WHERE mtecodPessoa = pfuCodPessoa"
			mSql = mSql & " AND mtecodPessoa = pffCodPessoa"
			' Ties the termination table to the person, so only people who already have a
			' termination record can appear.
			mSql = mSql & " AND mteCodPessoa=rscCodPessoa"
            If Trim(mvarCodArea) <> "" Then
                mSql = mSql & " AND CAD_AREA_LOTACAO.CodLotacao = pfuCodLotacao"
                mSql = mSql & " AND CAD_AREA_LOTACAO.CodEmpresa ='" & Replace(P_EmpLotac, "'", "''") & "'"
                mSql = mSql & " AND CAD_AREA_LOTACAO.CodArea = '" & Replace(mvarCodArea, "'", "''") & "'"
            End If
			' From here down, the filters repeat those of MontaSetSelColet. A change to one
			' listing usually has to be made in the other as well.
			mSql = mSql & " AND mteCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
			If mrscNroFilial > 0 Then
				mSql = mSql & " AND mteNroFilial=" & CStr(mrscNroFilial)
			End If
            If mvarCodAgrupMatr <> "" Then
                mSql = mSql & " AND mteCodAgrupMatr='" & Replace(mvarCodAgrupMatr, "'", "''") & "'"
            End If

            If mvarDtAdmissao <> "" Then
                mSql = mSql & " AND pfuDtInicioContrato "
                Select Case mvarCondicao
                    Case 0
                        mSql = mSql & " = "
                    Case 1
                        mSql = mSql & " > "
                    Case 2
                        mSql = mSql & " < "
                    Case 3
                        mSql = mSql & " >= "
                    Case 4
                        mSql = mSql & " <= "
                    Case 5
                        mSql = mSql & " <> "
                End Select
                ' As in MontaSetSelColet, the date literal depends on TipoBanco, and Condicao
                ' chooses the operator placed in front of it.
                mSql = mSql & oLib.CR_FormatData(mvarDtAdmissao, mvarTipoBanco)
            End If
            If mvarTpContrato <> "" Then
                mSql = mSql & " AND pfuTipoContrato = '" & Replace(mvarTpContrato, "'", "''") & "'"
            End If

            If mvarLotacI <> "" Then
                mSql = mSql & " AND pfuCodLotacao BETWEEN '" & Replace(mvarLotacI, "'", "''") & "' AND '" & Replace(mvarLotacF, "'", "''") & "'"
            End If

            ' The same "0" test as in MontaSetSelColet: a blank CargoI still adds a range with
            ' blank bounds.
            If mvarCargoI <> "0" Then
                mSql = mSql & " AND pffCodCargo BETWEEN '" & Replace(mvarCargoI, "'", "''") & "' AND '" & Replace(mvarCargoF, "'", "''") & "'"
            End If

            If mvarCodGPS <> 0 Then
                mSql = mSql & " AND pfuCodGRPS = " & CStr(mvarCodGPS)
            End If

			mSql = mSql & " AND mteCandidato=0"

            ' CompetRescisao must be set before the call. Only rows of exactly that competence
            ' match.
            mSql = mSql & " AND rscCompetRescisao = " & CStr(mrscCompetRescisao)
			' Keeps only persons whose PESSOA_FIS_FUNC row has a termination date recorded.
			mSql = mSql & " AND Not pffDtRescisao Is Null"
			
			mSql = mSql & " ORDER BY mteNroMatrExterno ASC"
			
			' The result replaces mvarDset. LeProximoSelColet advances it and sMoveDadosSelColet
			' loads it, the same as for MontaSetSelColet.
			mvarDset = mvarCn.Execute(mSql, , 0)
			
			' An empty result gives Retorno 1 and leaves the fields untouched.
			If mvarDset.EOF Then
				mvarRetorno = 1
				Exit Sub
			End If
        Else
            VB6Methods.MsgBox6("oSelecRescisao:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
			mvarRetorno = 2
			Exit Sub
		End If
		
		' Loads only person, registration number, name and status from the first row.
		Call sMoveDadosSelColet()
		Exit Sub
		
L0: 
		' Errors end here with Retorno 2.
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSetSelColet")
		mvarRetorno = 2
		Exit Sub
	End Sub
	
	Public Property NroDiasAviso() As Single
		Get
			
			NroDiasAviso = mrscNroDiasAviso
			
		End Get
		Set(ByVal Value As Single)
			
			mrscNroDiasAviso = Value
			
		End Set
	End Property
	
    Public Property ESTpAvisoPrevio() As Short
        Get

            ESTpAvisoPrevio = mrscESTpAvisoPrevio

        End Get
        Set(ByVal Value As Short)

            mrscESTpAvisoPrevio = Value

        End Set
    End Property
	
    Public Property ESMotivoCancelamento() As Short
        Get

            ESMotivoCancelamento = mrscESMotivoCancelamento

        End Get
        Set(ByVal Value As Short)

            mrscESMotivoCancelamento = Value

        End Set
    End Property
	
    Public Property ESDiretorNaoEmpregado() As Short
        Get

            ESDiretorNaoEmpregado = mrscESDiretorNaoEmpregado

        End Get
        Set(ByVal Value As Short)

            mrscESDiretorNaoEmpregado = Value

        End Set
    End Property
	
	''' <summary>
	''' Set to "0" to drop the job range. Any other value, including blank, filters from CargoI to
	''' CargoF as text.
	''' </summary>
	Public WriteOnly Property CargoI() As String
		Set(ByVal Value As String)
			
			mvarCargoI = Value
			
		End Set
	End Property
	
	Public WriteOnly Property CargoF() As String
		Set(ByVal Value As String)
			
			mvarCargoF = Value
			
		End Set
	End Property
	

	
	''' <summary>
	''' Has no effect unless DtAdmissaoCol is non-blank.
	''' </summary>
	Public WriteOnly Property Condicao() As Short
		Set(ByVal Value As Short)
			
			mvarCondicao = Value
			
		End Set
	End Property
	
	

	
	Public Property AvisoIndenizado() As Short
		Get
			
			AvisoIndenizado = mrscAvisoIndenizado
			
		End Get
		Set(ByVal Value As Short)
			
			mrscAvisoIndenizado = Value
			
		End Set
	End Property
	
    Public Property ESindCumprAvPrevio() As Short
        Get

            ESindCumprAvPrevio = mrscESIndCumprAvPrevio

        End Get
        Set(ByVal Value As Short)

            mrscESIndCumprAvPrevio = Value

        End Set
    End Property
	
	
	Public Property CodGPS() As Short
		Get
			
			CodGPS = mvarCodGPS
			
		End Get
		Set(ByVal Value As Short)
			
			mvarCodGPS = Value
			
		End Set
	End Property
	
	

	
	Public Property ReposVaga() As Short
		Get
			
			ReposVaga = mrscReposVaga
			
		End Get
		Set(ByVal Value As Short)
			
			mrscReposVaga = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Text in any form can be assigned. Insert sends any non-blank text to CR_FormatDataEdit,
	''' while update first tests it with IsDate6 and writes NULL when it fails.
	''' </summary>
	Public Property DataRescisao() As String
		Get
			
			DataRescisao = mrscDataRescisao
			
		End Get
		Set(ByVal Value As String)
			
			mrscDataRescisao = Value
			
		End Set
	End Property
	
	Public Property DataPagamento() As String
		Get
			
			DataPagamento = mrscDataPagamento
			
		End Get
		Set(ByVal Value As String)
			
			mrscDataPagamento = Value
			
		End Set
	End Property
	
    Public Property ESDtReciboAviso() As String
        Get

            ESDtReciboAviso = mrscESDtReciboAviso

        End Get
        Set(ByVal Value As String)

            mrscESDtReciboAviso = Value

        End Set
    End Property
	
	
	Public Property ESDtFimQuarentena() As String
		Get
			
			ESDtFimQuarentena = mrscESDtFimQuarentena
			
		End Get
		Set(ByVal Value As String)
			
			mrscESDtFimQuarentena = Value
			
		End Set
	End Property
	
	
    Public Property ESDtCancelamento() As String
        Get

            ESDtCancelamento = mrscESDtCancelamento

        End Get
        Set(ByVal Value As String)

            mrscESDtCancelamento = Value

        End Set
    End Property
	

	
	''' <summary>
	''' A non-blank value adds CAD_AREA_LOTACAO to both collective queries. It matches on the
	''' person's lotação, on company P_EmpLotac and on this area code.
	''' </summary>
	Public Property CodArea() As String
		Get
			
			CodArea = mvarCodArea
			
		End Get
		Set(ByVal Value As String)
			
			mvarCodArea = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Loads only four fields: person, external registration number, full name and last status. The
	''' termination fields are not reset, so while walking a collective list they may still hold
	''' values from an earlier person or from the caller.
	''' </summary>
	Private Sub sMoveDadosSelColet()
		
		On Error GoTo L0
		
		' Repeats the tests LeProximoSelColet already made, so the loader is also safe when called
		' straight after an open.
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		Else
			If mvarDset.EOF Then
				mvarRetorno = 1
				Exit Sub
			End If
		End If
		
		' Each column is tested for Null first. Only a non-Null value reaches the implicit
		' conversion that Option Strict Off allows.
		If VB6VariantMethods.IsNull6(mvarDset.Fields("mteNroMatrExterno").Value) Then
			mrscNroMatrExterno = 0
		Else
			' A value that does not fit an Integer raises an error here. That error jumps to L0
			' with Retorno 2, and the fields loaded earlier keep their new values.
			mrscNroMatrExterno = mvarDset.Fields("mteNroMatrExterno").Value
		End If
		
		If VB6VariantMethods.IsNull6(mvarDset.Fields("mteNomeExtenso").Value) Then
			mvarNomeExtenso = ""
		Else
			mvarNomeExtenso = mvarDset.Fields("mteNomeExtenso").Value
		End If
		
		If VB6VariantMethods.IsNull6(mvarDset.Fields("mteUltSituacao").Value) Then
			mvarUltSituacao = ""
		Else
			mvarUltSituacao = mvarDset.Fields("mteUltSituacao").Value
		End If
		
		' After each move CodPessoa holds the current row's person. Salva, Exclui,
		' BuscaInfFolhaResc and SalvaInfFolhaResc called inside the loop act on that person.
		If VB6VariantMethods.IsNull6(mvarDset.Fields("mteCodPessoa").Value) Then
			mrscCodPessoa = 0
		Else
			mrscCodPessoa = mvarDset.Fields("mteCodPessoa").Value
		End If
		
		' Retorno becomes 0 only after all four fields are loaded. An error on any field leaves 2.
		mvarRetorno = 0
		
		Exit Sub
L0: 
		' Reports the error through oErr and leaves Retorno 2. The cursor is not moved, so
		' LeProximoSelColet can still go on to the next row.
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDadosSelColet")
		mvarRetorno = 2
		
	End Sub
	
	Public Property TempoServico() As Single
		Get
			
			TempoServico = mrscTempoServico
			
		End Get
		Set(ByVal Value As Single)
			
			mrscTempoServico = Value
			
		End Set
	End Property
	
	Public Property AvosFeriasVenc() As Single
		Get
			
			AvosFeriasVenc = mrscAvosFeriasVenc
			
		End Get
		Set(ByVal Value As Single)
			
			mrscAvosFeriasVenc = Value
			
		End Set
	End Property
	
	Public Property AvosFeriasProp() As Single
		Get
			
			AvosFeriasProp = mrscAvosFeriasProp
			
		End Get
		Set(ByVal Value As Single)
			
			mrscAvosFeriasProp = Value
			
		End Set
	End Property
	
	Public Property Avos13Salario() As Single
		Get
			
			Avos13Salario = mrscAvos13Salario
			
		End Get
		Set(ByVal Value As Single)
			
			mrscAvos13Salario = Value
			
		End Set
	End Property
	
	''' <summary>
	''' sMoveDados overwrites this with the loaded row's competence. A second MontaSet after a walk
	''' therefore filters on the last row's value, not on the one first set.
	''' </summary>
	Public Property CompetRescisao() As Integer
		Get
			
			CompetRescisao = mrscCompetRescisao
			
		End Get
		Set(ByVal Value As Integer)
			
			mrscCompetRescisao = Value
			
		End Set
	End Property
	
	Public Property NroMatrExterno() As Integer
		Get
			
			NroMatrExterno = mrscNroMatrExterno
			
		End Get
		Set(ByVal Value As Integer)
			
			mrscNroMatrExterno = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Also filters the collective listings and MontaSet. A value of 0 means every branch.
	''' </summary>
	Public Property NroFilial() As Short
		Get
			
			NroFilial = mrscNroFilial
			
		End Get
		Set(ByVal Value As Short)
			
			mrscNroFilial = Value
			
		End Set
	End Property
	
	''' <summary>
	''' A blank admission date turns the filter off. Condicao chooses the comparison.
	''' </summary>
	Public WriteOnly Property DtAdmissaoCol() As String
		Set(ByVal Value As String)
			
			mvarDtAdmissao = Value
			
		End Set
	End Property
	
	Public Property DataAdmissao() As String
		Get
			
			DataAdmissao = mrscDataAdmissao
			
		End Get
		Set(ByVal Value As String)
			
			mrscDataAdmissao = Value
			
		End Set
	End Property
    
	
	Public Property DtHomologDissidio() As String
		Get
			
			DtHomologDissidio = mrscDtHomologDissidio
			
		End Get
		Set(ByVal Value As String)
			
			mrscDtHomologDissidio = Value
			
		End Set
	End Property
	
	Public Property DtInicPerAquisitivo() As String
		Get
			
			DtInicPerAquisitivo = mrscDtInicPerAquisitivo
			
		End Get
		Set(ByVal Value As String)
			
			mrscDtInicPerAquisitivo = Value
			
		End Set
	End Property
	
	Public WriteOnly Property TpContrato() As String
		Set(ByVal Value As String)
			
			mvarTpContrato = Value
			
		End Set
	End Property
	
	Public WriteOnly Property LotacI() As String
		Set(ByVal Value As String)
			
			mvarLotacI = Value
			
		End Set
	End Property
	
	Public WriteOnly Property LotacF() As String
		Set(ByVal Value As String)
			
			mvarLotacF = Value
			
		End Set
	End Property
	
	Public Property CausaRescisao() As String
		Get
			
			CausaRescisao = mrscCausaRescisao
			
		End Get
		Set(ByVal Value As String)
			
			mrscCausaRescisao = Value
			
		End Set
	End Property
	
	Public Property TipoContrTRCT() As String
		Get
			
			TipoContrTRCT = mrscTipoContrTRCT
			
		End Get
		Set(ByVal Value As String)
			
			mrscTipoContrTRCT = Value
			
		End Set
	End Property
	
	
	Public Property CodigoSaque() As String
		Get
			
			CodigoSaque = mrscCodigoSaque
			
		End Get
		Set(ByVal Value As String)
			
			mrscCodigoSaque = Value
			
		End Set
	End Property
	
	
	''' <summary>
	''' Blank means no selection filter in MontaSet. sMoveDados replaces it with each row's
	''' rscIdSelecao.
	''' </summary>
	Public Property IdSelecao() As String
		Get
			
			IdSelecao = mrscIdSelecao
			
		End Get
		Set(ByVal Value As String)
			
			mrscIdSelecao = Value
			
		End Set
	End Property
	
	
	''' <summary>
	''' Only sMoveDadosSelColet fills this, from mteUltSituacao. MontaSet rows leave it unchanged.
	''' </summary>
	Public ReadOnly Property UltSituacao() As String
		Get
			
			UltSituacao = mvarUltSituacao
			
		End Get
	End Property
	
	Public Property DiasAteFimContrato() As Integer
		Get
			
			DiasAteFimContrato = mrscDiasAteFimContrato
			
		End Get
		Set(ByVal Value As Integer)
			
			mrscDiasAteFimContrato = Value
			
		End Set
	End Property
	
	Public Property CausaRscRAIS() As String
		Get
			
			CausaRscRAIS = mrscCausaRscRAIS
			
		End Get
		Set(ByVal Value As String)
			
			mrscCausaRscRAIS = Value
			
		End Set
	End Property
	
	Public Property CausaRscFGTS() As String
		Get
			
			CausaRscFGTS = mrscCausaRscFGTS
			
		End Get
		Set(ByVal Value As String)
			
			mrscCausaRscFGTS = Value
			
		End Set
	End Property
	
	Public Property CausaRscCAGED() As String
		Get
			
			CausaRscCAGED = mrscCausaRscCAGED
			
		End Get
		Set(ByVal Value As String)
			
			mrscCausaRscCAGED = Value
			
		End Set
	End Property
	
	
	Public Property CausaRscHomologNet() As String
		Get
			
			CausaRscHomologNet = mrscCausaRscHomologNet
			
		End Get
		Set(ByVal Value As String)
			
			mrscCausaRscHomologNet = Value
			
		End Set
	End Property
	
	
	Public Property ESCausaRscESocial() As String
		Get
			
			ESCausaRscESocial = mrscESCausaRscESocial
			
		End Get
		Set(ByVal Value As String)
			
			mrscESCausaRscESocial = Value
			
		End Set
	End Property
	
	Public Property CodMotivoSaida() As String
		Get
			
			CodMotivoSaida = mrscCodMotivoSaida
			
		End Get
		Set(ByVal Value As String)
			
			mrscCodMotivoSaida = Value
			
		End Set
	End Property
	
	Public Property Complementar() As Short
		Get
			
			Complementar = mrscComplementar
			
		End Get
		Set(ByVal Value As Short)
			
			mrscComplementar = Value
			
		End Set
	End Property
	
	Public Property IdRecMesAnt() As Short
		Get
			
			IdRecMesAnt = mrscIdRecMesAnt
			
		End Get
		Set(ByVal Value As Short)
			
			mrscIdRecMesAnt = Value
			
		End Set
	End Property
	
	
	Public Property IdEmprConsig() As Short
		Get
			
			IdEmprConsig = mvarIdEmprConsig
			
		End Get
		Set(ByVal Value As Short)
			
			mvarIdEmprConsig = Value
			
		End Set
	End Property
	
	
	Public Property IdRecMesAtu() As Short
		Get
			
			IdRecMesAtu = mrscIdRecMesAtu
			
		End Get
		Set(ByVal Value As Short)
			
			mrscIdRecMesAtu = Value
			
		End Set
	End Property
	
	
	Public Property IdRefDissidio() As Short
		Get
			
			IdRefDissidio = mrscIdRefDissidio
			
		End Get
		Set(ByVal Value As Short)
			
			mrscIdRefDissidio = Value
			
		End Set
	End Property
	
	''' <summary>
	''' Filled from mteNomeExtenso by both loaders. A Null name loads as blank.
	''' </summary>
	Public ReadOnly Property NomeExtenso() As String
		Get
			
			NomeExtenso = mvarNomeExtenso
			
		End Get
	End Property
	
    ''' <summary>
    ''' The property is called CodAgrupMatric, but it sets the field mvarCodAgrupMatr used by all
    ''' three listings.
    ''' </summary>
    Public WriteOnly Property CodAgrupMatric() As String
        Set(ByVal Value As String)

            mvarCodAgrupMatr = Value

        End Set
    End Property
    ''' <summary>
    ''' Returns the same connection object that was assigned, not a copy.
    ''' </summary>
    Public Property BD() As Connection
        Get

            BD = mvarCn

        End Get
        Set(ByVal Value As Connection)

            ' Assigning BD also sets TotalSet back to True. A caller that wants the single-person
            ' query in MontaSet must therefore set TotalSet to False after BD, not before.
            mvarCn = Value
            mvarTotalSet = True
            ' The column check runs on every BD assignment. Salva and sMoveDados touch
            ' rscESDtFimQuarentena only when the flag is set, so the class works against a
            ' SELECAO_RESCISAO with or without that column.
            If Not oModObj.CR_f77ExisteColunaTabela("SELECAO_RESCISAO", "rscESDtFimQuarentena") Then
                IdCampoQuarentena = False
            Else
                IdCampoQuarentena = True
            End If

        End Set
    End Property
	
    ''' <summary>
    ''' Holds the outcome of the last query or save method: 0, 1, 2, 15 or 45.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get

            Retorno = mvarRetorno

        End Get
    End Property
	
    ''' <summary>
    ''' Must be set after BD, because assigning BD sets it to True.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)

            mvarTotalSet = Value

        End Set
    End Property
	
    ''' <summary>
    ''' Used in every date literal this class writes, so it must be set before any query or save.
    ''' </summary>
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)

            mvarTipoBanco = Value

        End Set
    End Property

    ''' <summary>
    ''' Opens the termination records of company pEmp and loads the first one into the properties.
    ''' Retorno is 0 on a row, 1 when nothing matches, and 2 on a missing connection or an error.
    ''' </summary>
    Public Sub MontaSet(ByVal pEmp As String)
        ' The statement is built up piece by piece in this variable and then run with one Execute.
        Dim mSql As String

        mSql = ""

        If Not mvarCn Is Nothing Then
            On Error GoTo L0
            ' MontaSet and the collective listings share mvarDset. Opening one closes the other,
            ' which ends any walk in progress over it.
            FechaRecordset(mvarDset)

            ' SELECT * returns the columns of both tables. sMoveDados reads them by name, relying
            ' on the rsc and mte prefixes to keep the names apart.
            mSql = "SELECT * FROM SELECAO_RESCISAO, MATRICULA_EXTERNA "
            ' Every row must belong to company pEmp. Quote doubling keeps a name with an
            ' apostrophe inside the literal.
            mSql = mSql & " WHERE mteCodEmpresa='" & Replace(pEmp, "'", "''") & "'"

            If mvarCodAgrupMatr <> "" Then
                mSql = mSql & " AND mteCodAgrupMatr='" & Replace(mvarCodAgrupMatr, "'", "''") & "'"
            End If
            'Inclusao selecao na B.D.
            If mrscIdSelecao <> "" Then
                ' A blank IdSelecao adds no condition, so rows of every selection match.
                mSql = mSql & " AND rscIdSelecao='" & Replace(mrscIdSelecao, "'", "''") & "'"
            End If
            ' Excludes registrations whose mteCandidato is not 0.
            mSql = mSql & " AND mteCandidato=0"
            If mrscNroFilial > 0 Then
                ' A value of 0 or less adds no branch condition.
                mSql = mSql & " AND mteNroFilial=" & CStr(mrscNroFilial)
            End If
            ' This is the join between the two tables. Without it every termination row would pair
            ' with every registration of the company.
            mSql = mSql & " AND mteCodPessoa=rscCodPessoa"


            ' With TotalSet False the query matches CodPessoa in any competence and has no ORDER
            ' BY, so LeProximo visits that person's rows in whatever order the database returns.
            If Not mvarTotalSet Then
                mSql = mSql & " AND rscCodPessoa=" & CStr(mrscCodPessoa)
            Else
                ' A CodPessoa above 0 lists that person's terminations from CompetRescisao onward.
                ' A CodPessoa of 0 lists every person whose termination is in exactly
                ' CompetRescisao, ordered by external registration number.
                If mrscCodPessoa > 0 Then
                    mSql = mSql & " AND rscCodPessoa=" & CStr(mrscCodPessoa)
                    mSql = mSql & " AND rscCompetRescisao >= " & CStr(mrscCompetRescisao)
                Else
                    ' Worked example: with TotalSet True, CodPessoa 0 and CompetRescisao 7, the
                    ' query ends " AND rscCompetRescisao = 7 ORDER BY mteNroMatrExterno ASC".
                    mSql = mSql & " AND rscCompetRescisao = " & CStr(mrscCompetRescisao)
                End If
                mSql = mSql & " ORDER BY mteNroMatrExterno ASC"
            End If

            ' The result becomes the shared cursor, which LeProximo advances.
            mvarDset = mvarCn.Execute(mSql, , 0)

            ' No match gives Retorno 1, and sMoveDados does not run, so the fields keep the values
            ' that were used as filters.
            If mvarDset.EOF Then
                mvarRetorno = 1
                Exit Sub
            End If
            ' sMoveDados sets Retorno to 0 after the full load, or to 2 if any column fails.
            Call sMoveDados()
        Else
            VB6Methods.MsgBox6("oSelecRescisao:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If
        Exit Sub

L0: 
        ' An error while the query is built or run ends here with Retorno 2.
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
        Exit Sub
    End Sub
	
    ''' <summary>
    ''' A pModo of 1 inserts, and any other value updates. The lookup decides whether the mode is
    ''' allowed. Inserting over an existing row gives Retorno 15 and updating a missing row gives
    ''' 45; nothing is written in either case.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim mSql As String
        Dim mDset As Recordset
        ' 1 means insert and 0 means update. It is set only after the lookup has decided that the
        ' requested mode fits.
        Dim mInclusao As Short

        mSql = ""

        On Error GoTo L3

        ' This SELECT only checks whether the person already has a row. Its columns are never
        ' read.
        mSql = "SELECT * FROM SELECAO_RESCISAO"
        mSql = mSql & " WHERE "
        ' The existence check is keyed by rscCodPessoa alone. Competence and selection play no
        ' part, so insert and update both expect one row per person.
        mSql = mSql & " rscCodPessoa = " & CStr(mrscCodPessoa)

        ' A local recordset, so the shared list cursor isn't touched by a save inside a loop.
        mDset = mvarCn.Execute(mSql, , 0)

        ' Worked example: pModo 2 with no row gives Retorno 45 and jumps to L2; pModo 1 with an
        ' existing row gives 15. In both cases no write is made and the lookup is still closed.
        If mDset.EOF Then
            If pModo = 1 Then
                mInclusao = 1
            Else
                mvarRetorno = 45
                GoTo L2
            End If
        Else
            If pModo = 1 Then
                mvarRetorno = 15
                GoTo L2
            Else
                mInclusao = 0
            End If
        End If

L0: 
        ' The column list and the VALUES list are positional. Every column added to the list needs
        ' its value at the same position below, under the same condition.
        If mInclusao = 1 Then
            ' The insert names every SELECAO_RESCISAO column the class keeps. Columns not listed
            ' are left to the table's defaults.
            mSql = "INSERT INTO SELECAO_RESCISAO("
            mSql = mSql & " rscCodPessoa,"
            mSql = mSql & " rscInicAvisoPrevio,"
            mSql = mSql & " rscFimAvisoPrevio,"
            mSql = mSql & " rscNroDiasAviso,"
            mSql = mSql & " rscAvisoIndenizado,"
            mSql = mSql & " rscDataRescisao,"
            mSql = mSql & " rscDataPagamento,"
            mSql = mSql & " rscTempoServico,"
            mSql = mSql & " rscAvosFeriasVenc,"
            mSql = mSql & " rscAvosFeriasProp,"
            mSql = mSql & " rscAvos13Salario,"
            mSql = mSql & " rscCompetRescisao,"
            mSql = mSql & " rscNroMatrExterno,"
            mSql = mSql & " rscNroFilial,"
            mSql = mSql & " rscDataAdmissao,"
            mSql = mSql & " rscDtInicPerAquisitivo,"
            mSql = mSql & " rscCausaRescisao,"
            mSql = mSql & " rscDiasAteFimContrato,"
            mSql = mSql & " rscCausaRscRAIS,"
            mSql = mSql & " rscCausaRscFGTS,"
            mSql = mSql & " rscCausaRscCAGED,"
            mSql = mSql & " rscCodMotivoSaida,"
            mSql = mSql & " rscComplementar,"
            mSql = mSql & " rscIdRecMesAnt,"
            mSql = mSql & " rscIdRecMesAtu,"
            mSql = mSql & " rscIdRefDissidio,"
            ' Several columns share one line here. Their values appear later in the same order:
            ' IdSelecao, ReposVaga, DtHomologDissidio, CodigoSaque.
            mSql = mSql & " rscIdSelecao, rscReposVaga, rscDtHomologDissidio, rscCodigoSaque,"
            mSql = mSql & " rscForCalcMed13, rscForApurBase13, rscQtdeMeses13, rscMaioresMeses13,"
            mSql = mSql & " rscForCalcMedFer, rscForApurBaseFer, rscQtdeMesesFer, rscMaioresMesesFer,"
            mSql = mSql & " rscForCalcMedAvPrv, rscForApurBaseAvPrv, rscQtdeMesesAvPrv, rscMaioresMesesAvPrv,"
            mSql = mSql & " rscJorSemAfastCumpr, rscJorSabCumprSemAfast, rscComprovNovoEmpr,"
            mSql = mSql & " rscDispCumprAvPrevio, rscContrTempoParcial, rscTipoTrabUrbanoRural,"
            mSql = mSql & " rscSalMesAntPago, rscCausaRscHomologNet, rscTipoContrTRCT,"
            mSql = mSql & " rscESCausaRscESocial,"
            mSql = mSql & " rscESTpAvisoPrevio,"
            mSql = mSql & " rscESTpAvisoPrevioObs,"
            mSql = mSql & " rscESNrReciboDeslig,"
            mSql = mSql & " rscESDtReciboAviso,"
            mSql = mSql & " rscESNrProcTrabalhista,"
            mSql = mSql & " rscESNrAtestadoObito,"
            mSql = mSql & " rscESDiretorNaoEmpregado,"
            mSql = mSql & " rscESMotivoCancelamento,"
            mSql = mSql & " rscESDtCancelamento,"
            mSql = mSql & " rscESMotivoCancelamentoObs,"
            mSql = mSql & " rscESNrInscricaoSucessao,"
            ' The quarantine column is named only when it exists in the table. The matching value
            ' block below tests the same flag, which keeps both lists the same length.
            If Not IdCampoQuarentena Then
                mSql = mSql & " rscESSucessaoObs,"
            Else
                mSql = mSql & " rscESSucessaoObs, rscESDtFimQuarentena,"
            End If
            ' This column closes the list without a trailing comma, so every column after it
            ' starts with its own comma.
            mSql = mSql & " rscESIndCumprAvPrevio" 'adicao controle de "Indicativo de cumprimento de aviso prévio" para o eSocial

            mSql = mSql & ",rscConsIdConsig, rscConsInsConsig, rscConsNrContr"
            mSql = mSql & ", rscConsInsConsig1, rscConsNrContr1"
            mSql = mSql & ", rscConsInsConsig2, rscConsNrContr2"
			mSql = mSql & ", rscConsInsConsig3, rscConsNrContr3"
			
            mSql = mSql & ")"
            mSql = mSql & " VALUES ("
            ' CodPessoa is the first value, matching rscCodPessoa as the first column.
            mSql = mSql & CStr(mrscCodPessoa) & ","
            ' On insert only a blank date becomes NULL. Any other text goes to CR_FormatDataEdit
            ' as it is.
            If Trim(mrscInicAvisoPrevio) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & oLib.CR_FormatDataEdit(mrscInicAvisoPrevio, mvarTipoBanco, "") & ","
            End If
            If Trim(mrscFimAvisoPrevio) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & oLib.CR_FormatDataEdit(mrscFimAvisoPrevio, mvarTipoBanco, "") & ","
            End If
            ' CStr follows the current culture, so 2.5 may come out as "2,5". The text goes
            ' through CR_DesformatVlr before it is placed in the SQL.
            mSql = mSql & oLib.CR_DesformatVlr(CStr(mrscNroDiasAviso)) & ","
            ' AvisoIndenizado is a Short and goes in as a plain number.
            mSql = mSql & CStr(mrscAvisoIndenizado) & ","
            If Trim(mrscDataRescisao) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & oLib.CR_FormatDataEdit(mrscDataRescisao, mvarTipoBanco, "") & ","
            End If
            If Trim(mrscDataPagamento) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & oLib.CR_FormatDataEdit(mrscDataPagamento, mvarTipoBanco, "") & ","
            End If
            mSql = mSql & oLib.CR_DesformatVlr(CStr(mrscTempoServico)) & ","
            mSql = mSql & oLib.CR_DesformatVlr(CStr(mrscAvosFeriasVenc)) & ","
            mSql = mSql & oLib.CR_DesformatVlr(CStr(mrscAvosFeriasProp)) & ","
            mSql = mSql & oLib.CR_DesformatVlr(CStr(mrscAvos13Salario)) & ","
            ' Integer and Short fields are written with plain CStr, with no quoting and no
            ' DesformatVlr.
            mSql = mSql & CStr(mrscCompetRescisao) & ","
            mSql = mSql & CStr(mrscNroMatrExterno) & ","
            mSql = mSql & CStr(mrscNroFilial) & ","
            If Trim(mrscDataAdmissao) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & oLib.CR_FormatDataEdit(mrscDataAdmissao, mvarTipoBanco, "") & ","
            End If
            If Trim(mrscDtInicPerAquisitivo) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & oLib.CR_FormatDataEdit(mrscDtInicPerAquisitivo, mvarTipoBanco, "") & ","
            End If
            ' Single quotes are doubled inside text literals, so it's is written 'it''s'.
            mSql = mSql & "'" & Replace(mrscCausaRescisao, "'", "''") & "',"
            mSql = mSql & CStr(mrscDiasAteFimContrato) & ","
            mSql = mSql & "'" & Replace(mrscCausaRscRAIS, "'", "''") & "',"
            mSql = mSql & "'" & Replace(mrscCausaRscFGTS, "'", "''") & "',"
            mSql = mSql & "'" & Replace(mrscCausaRscCAGED, "'", "''") & "',"
            mSql = mSql & "'" & Replace(mrscCodMotivoSaida, "'", "''") & "',"
            mSql = mSql & CStr(mrscComplementar) & ","
            mSql = mSql & CStr(mrscIdRecMesAnt) & ","
            mSql = mSql & CStr(mrscIdRecMesAtu) & ","
            mSql = mSql & CStr(mrscIdRefDissidio) & ","
            ' IdSelecao goes through oLib.CR_fCheckTexto instead of Replace. The UPDATE branch
            ' does the same, so both paths treat it alike.
            mSql = mSql & "'" & oLib.CR_fCheckTexto(mrscIdSelecao) & "',"
            mSql = mSql & CStr(mrscReposVaga) & ","
            If Trim(mrscDtHomologDissidio) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & oLib.CR_FormatDataEdit(mrscDtHomologDissidio, mvarTipoBanco, "") & ","
            End If
            mSql = mSql & "'" & Replace(mrscCodigoSaque, "'", "''") & "',"
            'DESONERACAO FOLHA
            mSql = mSql & CStr(mrscForCalcMed13) & ","
            mSql = mSql & CStr(mrscForApurBase13) & ","
            mSql = mSql & CStr(mrscQtdeMeses13) & ","
            mSql = mSql & CStr(mrscMaioresMeses13) & ","
            mSql = mSql & CStr(mrscForCalcMedFer) & ","
            mSql = mSql & CStr(mrscForApurBaseFer) & ","
            mSql = mSql & CStr(mrscQtdeMesesFer) & ","
            mSql = mSql & CStr(mrscMaioresMesesFer) & ","
            mSql = mSql & CStr(mrscForCalcMedAvPrv) & ","
            mSql = mSql & CStr(mrscForApurBaseAvPrv) & ","
            mSql = mSql & CStr(mrscQtdeMesesAvPrv) & ","
            mSql = mSql & CStr(mrscMaioresMesesAvPrv) & ","

            ' These seven values follow the column list order, with DispCumprAvPrevio before
            ' ContrTempoParcial.
            mSql = mSql & CStr(mrscJorSemAfastCumpr) & ","
            mSql = mSql & CStr(mrscJorSabCumprSemAfast) & ","
            mSql = mSql & CStr(mrscComprovNovoEmpr) & ","
            mSql = mSql & CStr(mrscDispCumprAvPrevio) & ","
            mSql = mSql & CStr(mrscContrTempoParcial) & ","
            mSql = mSql & CStr(mrscTipoTrabUrbanoRural) & ","
            mSql = mSql & CStr(mrscSalMesAntPago) & ","
            mSql = mSql & "'" & Replace(mrscCausaRscHomologNet, "'", "''") & "',"
            mSql = mSql & "'" & Replace(mrscTipoContrTRCT, "'", "''") & "',"
            mSql = mSql & "'" & Replace(mrscESCausaRscESocial, "'", "''") & "',"
            mSql = mSql & CStr(mrscESTpAvisoPrevio) & ","
            ' ESTpAvisoPrevioObs is the second text value passed through CR_fCheckTexto.
            mSql = mSql & "'" & oLib.CR_fCheckTexto(mrscESTpAvisoPrevioObs) & "',"
            mSql = mSql & "'" & Replace(mrscESNrReciboDeslig, "'", "''") & "',"
            If Trim(mrscESDtReciboAviso) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & oLib.CR_FormatDataEdit(mrscESDtReciboAviso, mvarTipoBanco, "") & ","
            End If
            mSql = mSql & "'" & Replace(mrscESNrProcTrabalhista, "'", "''") & "',"
            mSql = mSql & "'" & Replace(mrscESNrAtestadoObito, "'", "''") & "',"
            mSql = mSql & CStr(mrscESDiretorNaoEmpregado) & ","
            mSql = mSql & CStr(mrscESMotivoCancelamento) & ","
            If Trim(mrscESDtCancelamento) = "" Then
                mSql = mSql & "NULL,"
            Else
                mSql = mSql & oLib.CR_FormatDataEdit(mrscESDtCancelamento, mvarTipoBanco, "") & ","
            End If
            mSql = mSql & "'" & Replace(mrscESMotivoCancelamentoObs, "'", "''") & "',"
            mSql = mSql & "'" & Replace(mrscESNrInscricaoSucessao, "'", "''") & "',"
            ' Both branches write ESSucessaoObs. Only the True branch adds the quarantine date,
            ' mirroring the column list.
            If Not IdCampoQuarentena Then
                mSql = mSql & "'" & oLib.CR_fCheckTexto(mrscESSucessaoObs) & "',"
            Else
                mSql = mSql & "'" & oLib.CR_fCheckTexto(mrscESSucessaoObs) & "',"
                If Trim(mrscESDtFimQuarentena) = "" Then
                    mSql = mSql & "NULL,"
                Else
                    mSql = mSql & oLib.CR_FormatDataEdit(mrscESDtFimQuarentena, mvarTipoBanco, "") & ","
                End If
            End If
            ' The value a Null indicator was loaded as goes straight back into the row.
            mSql = mSql & CStr(mrscESIndCumprAvPrevio) 'adicao controle de "Indicativo de cumprimento de aviso prévio" para o eSocial

            ' Each consignment value starts with its own comma, because ESIndCumprAvPrevio had
            ' none after it.
            mSql = mSql & ",'" & Replace(mrscConsIdConsig, "'", "''") & "'"
            mSql = mSql & ",'" & Replace(mrscConsInsConsig, "'", "''") & "'"
            mSql = mSql & ",'" & Replace(mrscConsNrContr, "'", "''") & "'"
            mSql = mSql & ",'" & Replace(mrscConsInsConsig1, "'", "''") & "'"
            mSql = mSql & ",'" & Replace(mrscConsNrContr1, "'", "''") & "'"
            mSql = mSql & ",'" & Replace(mrscConsInsConsig2, "'", "''") & "'"
            mSql = mSql & ",'" & Replace(mrscConsNrContr2, "'", "''") & "'"
			mSql = mSql & ",'" & Replace(mrscConsInsConsig3, "'", "''") & "'"
			mSql = mSql & ",'" & Replace(mrscConsNrContr3, "'", "''") & "'"
			
            mSql = mSql & ")"
        Else
            ' The SET list assigns every kept column. Fields never loaded or set are saved with
            ' their current in-memory values.
            mSql = "UPDATE SELECAO_RESCISAO SET "
            ' On update any text that IsDate6 rejects becomes NULL, not only blank text.
            If Not VB6Methods.IsDate6(mrscInicAvisoPrevio) Then
                mSql = mSql & "rscInicAvisoPrevio = NULL,"
            Else
                mSql = mSql & "rscInicAvisoPrevio = " & oLib.CR_FormatDataEdit(mrscInicAvisoPrevio, mvarTipoBanco, "") & ","
            End If
            If Not VB6Methods.IsDate6(mrscFimAvisoPrevio) Then
                mSql = mSql & "rscFimAvisoPrevio = NULL,"
            Else
                mSql = mSql & "rscFimAvisoPrevio = " & oLib.CR_FormatDataEdit(mrscFimAvisoPrevio, mvarTipoBanco, "") & ","
            End If
            ' Single values go through the same CStr and CR_DesformatVlr steps as on insert.
            mSql = mSql & "rscNroDiasAviso = " & oLib.CR_DesformatVlr(CStr(mrscNroDiasAviso)) & ","
            mSql = mSql & "rscAvisoIndenizado = " & CStr(mrscAvisoIndenizado) & ","
            If Not VB6Methods.IsDate6(mrscDataRescisao) Then
                mSql = mSql & "rscDataRescisao = NULL,"
            Else
                mSql = mSql & "rscDataRescisao = " & oLib.CR_FormatDataEdit(mrscDataRescisao, mvarTipoBanco, "") & ","
            End If
            If Not VB6Methods.IsDate6(mrscDataPagamento) Then
                mSql = mSql & "rscDataPagamento = NULL,"
            Else
                mSql = mSql & "rscDataPagamento = " & oLib.CR_FormatDataEdit(mrscDataPagamento, mvarTipoBanco, "") & ","
            End If
            mSql = mSql & "rscTempoServico = " & oLib.CR_DesformatVlr(CStr(mrscTempoServico)) & ","
            mSql = mSql & "rscAvosFeriasVenc = " & oLib.CR_DesformatVlr(CStr(mrscAvosFeriasVenc)) & ","
            mSql = mSql & "rscAvosFeriasProp = " & oLib.CR_DesformatVlr(CStr(mrscAvosFeriasProp)) & ","
            mSql = mSql & "rscAvos13Salario = " & oLib.CR_DesformatVlr(CStr(mrscAvos13Salario)) & ","
            ' Because the WHERE matches every row of the person, each of them receives this one
            ' competence.
            mSql = mSql & "rscCompetRescisao = " & CStr(mrscCompetRescisao) & ","
            mSql = mSql & "rscNroMatrExterno = " & CStr(mrscNroMatrExterno) & ","
            mSql = mSql & "rscNroFilial = " & CStr(mrscNroFilial) & ","
            If Not VB6Methods.IsDate6(mrscDataAdmissao) Then
                mSql = mSql & "rscDataAdmissao = NULL,"
            Else
                mSql = mSql & "rscDataAdmissao = " & oLib.CR_FormatDataEdit(mrscDataAdmissao, mvarTipoBanco, "") & ","
            End If
            If Not VB6Methods.IsDate6(mrscDtInicPerAquisitivo) Then
                mSql = mSql & "rscDtInicPerAquisitivo = NULL,"
            Else
                mSql = mSql & "rscDtInicPerAquisitivo = " & oLib.CR_FormatDataEdit(mrscDtInicPerAquisitivo, mvarTipoBanco, "") & ","
            End If
            mSql = mSql & "rscCausaRescisao ='" & Replace(mrscCausaRescisao, "'", "''") & "',"
            mSql = mSql & "rscDiasAteFimContrato = " & CStr(mrscDiasAteFimContrato) & ","
            mSql = mSql & "rscCausaRscRAIS ='" & Replace(mrscCausaRscRAIS, "'", "''") & "',"
            mSql = mSql & "rscCausaRscFGTS ='" & Replace(mrscCausaRscFGTS, "'", "''") & "',"
            mSql = mSql & "rscCausaRscCAGED ='" & Replace(mrscCausaRscCAGED, "'", "''") & "',"
            mSql = mSql & "rscCodMotivoSaida ='" & Replace(mrscCodMotivoSaida, "'", "''") & "',"
            mSql = mSql & "rscComplementar = " & CStr(mrscComplementar) & ","
            mSql = mSql & "rscIdRecMesAnt = " & CStr(mrscIdRecMesAnt) & ","
            mSql = mSql & "rscIdRecMesAtu = " & CStr(mrscIdRecMesAtu) & ","
            mSql = mSql & "rscIdRefDissidio = " & CStr(mrscIdRefDissidio) & ","
            mSql = mSql & "rscIdSelecao ='" & oLib.CR_fCheckTexto(mrscIdSelecao) & "',"
            mSql = mSql & "rscReposVaga = " & CStr(mrscReposVaga) & ","
            If Not VB6Methods.IsDate6(mrscDtHomologDissidio) Then
                mSql = mSql & "rscDtHomologDissidio = NULL,"
            Else
                mSql = mSql & "rscDtHomologDissidio = " & oLib.CR_FormatDataEdit(mrscDtHomologDissidio, mvarTipoBanco, "") & ","
            End If
            mSql = mSql & "rscCodigoSaque ='" & Replace(mrscCodigoSaque, "'", "''") & "',"
            'Desoneracao Folha
            mSql = mSql & "rscForCalcMed13 =" & CStr(mrscForCalcMed13) & ","
            mSql = mSql & "rscForApurBase13 =" & CStr(mrscForApurBase13) & ","
            mSql = mSql & "rscQtdeMeses13 =" & CStr(mrscQtdeMeses13) & ","
            mSql = mSql & "rscMaioresMeses13 =" & CStr(mrscMaioresMeses13) & ","
            mSql = mSql & "rscForCalcMedFer =" & CStr(mrscForCalcMedFer) & ","
            mSql = mSql & "rscForApurBaseFer =" & CStr(mrscForApurBaseFer) & ","
            mSql = mSql & "rscQtdeMesesFer =" & CStr(mrscQtdeMesesFer) & ","
            mSql = mSql & "rscMaioresMesesFer =" & CStr(mrscMaioresMesesFer) & ","
            mSql = mSql & "rscForCalcMedAvPrv =" & CStr(mrscForCalcMedAvPrv) & ","
            mSql = mSql & "rscForApurBaseAvPrv =" & CStr(mrscForApurBaseAvPrv) & ","
            mSql = mSql & "rscQtdeMesesAvPrv =" & CStr(mrscQtdeMesesAvPrv) & ","
            mSql = mSql & "rscMaioresMesesAvPrv =" & CStr(mrscMaioresMesesAvPrv) & ","

            mSql = mSql & "rscJorSemAfastCumpr =" & CStr(mrscJorSemAfastCumpr) & ","
            mSql = mSql & "rscJorSabCumprSemAfast =" & CStr(mrscJorSabCumprSemAfast) & ","
            mSql = mSql & "rscComprovNovoEmpr =" & CStr(mrscComprovNovoEmpr) & ","
            ' The order differs from the insert list, which is harmless in an UPDATE because each
            ' value is named.
            mSql = mSql & "rscContrTempoParcial =" & CStr(mrscContrTempoParcial) & ","
            mSql = mSql & "rscDispCumprAvPrevio =" & CStr(mrscDispCumprAvPrevio) & ","
            mSql = mSql & "rscTipoTrabUrbanoRural =" & CStr(mrscTipoTrabUrbanoRural) & ","
            mSql = mSql & "rscSalMesAntPago =" & CStr(mrscSalMesAntPago) & ","
            mSql = mSql & "rscCausaRscHomologNet ='" & Replace(mrscCausaRscHomologNet, "'", "''") & "',"
            mSql = mSql & "rscTipoContrTRCT ='" & Replace(mrscTipoContrTRCT, "'", "''") & "',"
            mSql = mSql & "rscESCausaRscESocial ='" & Replace(mrscESCausaRscESocial, "'", "''") & "',"
            mSql = mSql & "rscESTpAvisoPrevio =" & CStr(mrscESTpAvisoPrevio) & ","
            mSql = mSql & "rscESTpAvisoPrevioObs ='" & oLib.CR_fCheckTexto(mrscESTpAvisoPrevioObs) & "',"
            mSql = mSql & "rscESNrReciboDeslig ='" & Replace(mrscESNrReciboDeslig, "'", "''") & "',"
            If Not VB6Methods.IsDate6(mrscESDtReciboAviso) Then
                mSql = mSql & "rscESDtReciboAviso = NULL,"
            Else
                mSql = mSql & "rscESDtReciboAviso = " & oLib.CR_FormatDataEdit(mrscESDtReciboAviso, mvarTipoBanco, "") & ","
            End If
            mSql = mSql & "rscESNrProcTrabalhista ='" & Replace(mrscESNrProcTrabalhista, "'", "''") & "',"
            mSql = mSql & "rscESNrAtestadoObito ='" & Replace(mrscESNrAtestadoObito, "'", "''") & "',"
            mSql = mSql & "rscESDiretorNaoEmpregado =" & CStr(mrscESDiretorNaoEmpregado) & ","
            mSql = mSql & "rscESMotivoCancelamento =" & CStr(mrscESMotivoCancelamento) & ","
            If Not VB6Methods.IsDate6(mrscESDtCancelamento) Then
                mSql = mSql & "rscESDtCancelamento = NULL,"
            Else
                mSql = mSql & "rscESDtCancelamento = " & oLib.CR_FormatDataEdit(mrscESDtCancelamento, mvarTipoBanco, "") & ","
            End If
            mSql = mSql & "rscESMotivoCancelamentoObs ='" & Replace(mrscESMotivoCancelamentoObs, "'", "''") & "',"
            mSql = mSql & "rscESNrInscricaoSucessao ='" & Replace(mrscESNrInscricaoSucessao, "'", "''") & "',"
            ' Same flag as the insert path. Without the column, rscESDtFimQuarentena is not
            ' mentioned at all.
            If Not IdCampoQuarentena Then
                mSql = mSql & "rscESSucessaoObs ='" & oLib.CR_fCheckTexto(mrscESSucessaoObs) & "',"
            Else
                mSql = mSql & "rscESSucessaoObs ='" & oLib.CR_fCheckTexto(mrscESSucessaoObs) & "',"
                If Not VB6Methods.IsDate6(mrscESDtFimQuarentena) Then
                    mSql = mSql & "rscESDtFimQuarentena = NULL,"
                Else
                    mSql = mSql & "rscESDtFimQuarentena = " & oLib.CR_FormatDataEdit(mrscESDtFimQuarentena, mvarTipoBanco, "") & ","
                End If
            End If
            ' This is the last assignment without a trailing comma. Each assignment after it
            ' starts with its own comma.
            mSql = mSql & "rscESIndCumprAvPrevio = " & CStr(mrscESIndCumprAvPrevio) 'adicao controle de "Indicativo de cumprimento de aviso prévio" para o eSocial

            ' Each consignment assignment starts with its own comma, continuing after
            ' ESIndCumprAvPrevio.
            mSql = mSql & ",rscConsIdConsig ='" & Replace(mrscConsIdConsig, "'", "''") & "'"
            mSql = mSql & ",rscConsInsConsig ='" & Replace(mrscConsInsConsig, "'", "''") & "'"
            mSql = mSql & ",rscConsNrContr ='" & Replace(mrscConsNrContr, "'", "''") & "'"
            mSql = mSql & ",rscConsInsConsig1 ='" & Replace(mrscConsInsConsig1, "'", "''") & "'"
            mSql = mSql & ",rscConsNrContr1 ='" & Replace(mrscConsNrContr1, "'", "''") & "'"
            mSql = mSql & ",rscConsInsConsig2 ='" & Replace(mrscConsInsConsig2, "'", "''") & "'"
            mSql = mSql & ",rscConsNrContr2 ='" & Replace(mrscConsNrContr2, "'", "''") & "'"
            mSql = mSql & ",rscConsInsConsig3 ='" & Replace(mrscConsInsConsig3, "'", "''") & "'"
            mSql = mSql & ",rscConsNrContr3 ='" & Replace(mrscConsNrContr3, "'", "''") & "'"
            mSql = mSql & " WHERE "
            ' Every SELECAO_RESCISAO row of the person is updated, whatever its competence.
            mSql = mSql & " rscCodPessoa = " & CStr(mrscCodPessoa)
        End If

        ' One Execute runs either the INSERT or the UPDATE built above.
        mvarCn.Execute(mSql, , -1)
        ' Reached only if Execute returns without error. A failure goes to L3 with Retorno 2.
        mvarRetorno = 0

' Reached after a successful write, after the 15 or 45 jumps, and after an error through Resume
' L2.
L2: 
        ' If the lookup itself failed, mDset is still Nothing here. The check keeps the cleanup
        ' after an error from raising again.
        If Not mDset Is Nothing Then
            mDset.Close()
        End If
        mDset = Nothing
        Exit Sub

' On any error Retorno becomes 2 and execution resumes at L2, so the lookup recordset is still
' closed.
L3: 
        ' The method name is passed to oErr along with the error.
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2
        Resume L2
    End Sub
	
    ''' <summary>
    ''' Writes back the three PESSOA_FUNC columns that BuscaInfFolhaResc reads, keyed by CodPessoa.
    ''' PartFolEsp goes into pfuIdRecMesAtu.
    ''' </summary>
    Public Sub SalvaInfFolhaResc()
        ' The UPDATE is built in this variable and run once.
        Dim mSql As String

        mSql = ""

        On Error GoTo L1

        mSql = "UPDATE PESSOA_FUNC "
        ' PartFolEsp is a Short written without quotes.
        mSql = mSql & " SET pfuIdRecMesAtu =" & CStr(mvarPartFolEsp) & ","
        ' Unlike Salva, blank dates are not turned into NULL here. The text, blank or not, goes to
        ' CR_FormatDataEdit.
        mSql = mSql & " pfuDtIniCalcDesligado =" & oLib.CR_FormatDataEdit(mvarDtIniCalcDesligado, mvarTipoBanco, "") & ","
        mSql = mSql & " pfuDtFimCalcDesligado =" & oLib.CR_FormatDataEdit(mvarDtFimCalcDesligado, mvarTipoBanco, "")

        ' A CodPessoa with no PESSOA_FUNC row changes nothing, and Retorno is still 0.
        mSql = mSql & " WHERE pfuCodPessoa=" & CStr(mrscCodPessoa)

        mvarCn.Execute(mSql, , -1)
        mvarRetorno = 0

L0: 
        Exit Sub
L1: 
        ' The error is reported through oErr, Retorno becomes 2, and Resume L0 exits.
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: SalvaInfFolhaResc")
        mvarRetorno = 2
        Resume L0
        Resume
    End Sub

    ''' <summary>
    ''' Copies the current row's rsc columns plus mteNomeExtenso into the fields, turning Null into
    ''' 0, blank, or 9 for the indicator. It does not set UltSituacao. An error on any column jumps
    ''' to L0: fields read before it hold the new row, and those after it keep the old values.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo L0

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        Else
            If mvarDset.EOF Then
                mvarRetorno = 1
                Exit Sub
            End If
        End If
        ' The name comes from MATRICULA_EXTERNA, which MontaSet joins on mteCodPessoa =
        ' rscCodPessoa.
        If VB6VariantMethods.IsNull6(mvarDset.Fields("mteNomeExtenso").Value) Then
            mvarNomeExtenso = ""
        Else
            mvarNomeExtenso = mvarDset.Fields("mteNomeExtenso").Value
        End If
        ' This is the key that Salva and Exclui use next, so after each move they act on the row
        ' just loaded.
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscCodPessoa").Value) Then
            mrscCodPessoa = 0
        Else
            mrscCodPessoa = mvarDset.Fields("rscCodPessoa").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscInicAvisoPrevio").Value) Then
            mrscInicAvisoPrevio = ""
        Else
            ' Date columns become text in the current culture's date format. Salva later passes
            ' that text back through CR_FormatDataEdit.
            mrscInicAvisoPrevio = mvarDset.Fields("rscInicAvisoPrevio").Value
        End If


        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscFimAvisoPrevio").Value) Then
            mrscFimAvisoPrevio = ""
        Else
            mrscFimAvisoPrevio = mvarDset.Fields("rscFimAvisoPrevio").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscNroDiasAviso").Value) Then
            mrscNroDiasAviso = 0
        Else
            ' The column is turned into text with CStr and then handed to CR_fFormataValor. The
            ' result is stored in a Single by implicit conversion.
            mrscNroDiasAviso = oLib.CR_fFormataValor(CStr(mvarDset.Fields("rscNroDiasAviso").Value))
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscAvisoIndenizado").Value) Then
            mrscAvisoIndenizado = 0
        Else
            ' Short columns are assigned directly. A value outside the Short range raises an error
            ' and ends the load through L0.
            mrscAvisoIndenizado = mvarDset.Fields("rscAvisoIndenizado").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscDataRescisao").Value) Then
            mrscDataRescisao = ""
        Else
            mrscDataRescisao = mvarDset.Fields("rscDataRescisao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscDataPagamento").Value) Then
            mrscDataPagamento = ""
        Else
            mrscDataPagamento = mvarDset.Fields("rscDataPagamento").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscTempoServico").Value) Then
            mrscTempoServico = 0
        Else
            mrscTempoServico = oLib.CR_fFormataValor(CStr(mvarDset.Fields("rscTempoServico").Value))
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscAvosFeriasVenc").Value) Then
            mrscAvosFeriasVenc = 0
        Else
            mrscAvosFeriasVenc = oLib.CR_fFormataValor(CStr(mvarDset.Fields("rscAvosFeriasVenc").Value))
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscAvosFeriasProp").Value) Then
            mrscAvosFeriasProp = 0
        Else
            mrscAvosFeriasProp = oLib.CR_fFormataValor(CStr(mvarDset.Fields("rscAvosFeriasProp").Value))
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscAvos13Salario").Value) Then
            mrscAvos13Salario = 0
        Else
            mrscAvos13Salario = oLib.CR_fFormataValor(CStr(mvarDset.Fields("rscAvos13Salario").Value))
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscCompetRescisao").Value) Then
            mrscCompetRescisao = 0
        Else
            ' Replaces the filter competence the caller set before MontaSet.
            mrscCompetRescisao = mvarDset.Fields("rscCompetRescisao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscNroMatrExterno").Value) Then
            mrscNroMatrExterno = 0
        Else
            mrscNroMatrExterno = mvarDset.Fields("rscNroMatrExterno").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscNroFilial").Value) Then
            mrscNroFilial = 0
        Else
            ' Replaces the branch filter with the row's branch.
            mrscNroFilial = mvarDset.Fields("rscNroFilial").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscDataAdmissao").Value) Then
            mrscDataAdmissao = ""
        Else
            mrscDataAdmissao = mvarDset.Fields("rscDataAdmissao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscDtInicPerAquisitivo").Value) Then
            mrscDtInicPerAquisitivo = ""
        Else
            mrscDtInicPerAquisitivo = mvarDset.Fields("rscDtInicPerAquisitivo").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscCausaRescisao").Value) Then
            mrscCausaRescisao = ""
        Else
            mrscCausaRescisao = mvarDset.Fields("rscCausaRescisao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscDiasAteFimContrato").Value) Then
            mrscDiasAteFimContrato = 0
        Else
            mrscDiasAteFimContrato = mvarDset.Fields("rscDiasAteFimContrato").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscCausaRscRAIS").Value) Then
            mrscCausaRscRAIS = ""
        Else
            mrscCausaRscRAIS = mvarDset.Fields("rscCausaRscRAIS").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscCausaRscFGTS").Value) Then
            mrscCausaRscFGTS = ""
        Else
            mrscCausaRscFGTS = mvarDset.Fields("rscCausaRscFGTS").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscCausaRscCAGED").Value) Then
            mrscCausaRscCAGED = ""
        Else
            mrscCausaRscCAGED = mvarDset.Fields("rscCausaRscCAGED").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscCodMotivoSaida").Value) Then
            mrscCodMotivoSaida = ""
        Else
            mrscCodMotivoSaida = mvarDset.Fields("rscCodMotivoSaida").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscComplementar").Value) Then
            mrscComplementar = 0
        Else
            mrscComplementar = mvarDset.Fields("rscComplementar").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscIdRecMesAnt").Value) Then
            mrscIdRecMesAnt = 0
        Else
            mrscIdRecMesAnt = mvarDset.Fields("rscIdRecMesAnt").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscIdRecMesAtu").Value) Then
            mrscIdRecMesAtu = 0
        Else
            mrscIdRecMesAtu = mvarDset.Fields("rscIdRecMesAtu").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscIdRefDissidio").Value) Then
            mrscIdRefDissidio = 0
        Else
            mrscIdRefDissidio = mvarDset.Fields("rscIdRefDissidio").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscIdSelecao").Value) Then
            mrscIdSelecao = ""
        Else
            ' Replaces the selection filter with the row's selection.
            mrscIdSelecao = mvarDset.Fields("rscIdSelecao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscReposVaga").Value) Then
            mrscReposVaga = 0
        Else
            mrscReposVaga = mvarDset.Fields("rscReposVaga").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscDtHomologDissidio").Value) Then
            mrscDtHomologDissidio = ""
        Else
            mrscDtHomologDissidio = mvarDset.Fields("rscDtHomologDissidio").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscCodigoSaque").Value) Then
            mrscCodigoSaque = ""
        Else
            mrscCodigoSaque = mvarDset.Fields("rscCodigoSaque").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscForCalcMed13").Value) Then
            mrscForCalcMed13 = 0
        Else
            mrscForCalcMed13 = mvarDset.Fields("rscForCalcMed13").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscForApurBase13").Value) Then
            mrscForApurBase13 = 0
        Else
            mrscForApurBase13 = mvarDset.Fields("rscForApurBase13").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscQtdeMeses13").Value) Then
            mrscQtdeMeses13 = 0
        Else
            mrscQtdeMeses13 = mvarDset.Fields("rscQtdeMeses13").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscMaioresMeses13").Value) Then
            mrscMaioresMeses13 = 0
        Else
            mrscMaioresMeses13 = mvarDset.Fields("rscMaioresMeses13").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscForCalcMedFer").Value) Then
            mrscForCalcMedFer = 0
        Else
            mrscForCalcMedFer = mvarDset.Fields("rscForCalcMedFer").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscForApurBaseFer").Value) Then
            mrscForApurBaseFer = 0
        Else
            mrscForApurBaseFer = mvarDset.Fields("rscForApurBaseFer").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscQtdeMesesFer").Value) Then
            mrscQtdeMesesFer = 0
        Else
            mrscQtdeMesesFer = mvarDset.Fields("rscQtdeMesesFer").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscMaioresMesesFer").Value) Then
            mrscMaioresMesesFer = 0
        Else
            mrscMaioresMesesFer = mvarDset.Fields("rscMaioresMesesFer").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscForCalcMedAvPrv").Value) Then
            mrscForCalcMedAvPrv = 0
        Else
            mrscForCalcMedAvPrv = mvarDset.Fields("rscForCalcMedAvPrv").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscForApurBaseAvPrv").Value) Then
            mrscForApurBaseAvPrv = 0
        Else
            mrscForApurBaseAvPrv = mvarDset.Fields("rscForApurBaseAvPrv").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscQtdeMesesAvPrv").Value) Then
            mrscQtdeMesesAvPrv = 0
        Else
            mrscQtdeMesesAvPrv = mvarDset.Fields("rscQtdeMesesAvPrv").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscMaioresMesesAvPrv").Value) Then
            mrscMaioresMesesAvPrv = 0
        Else
            mrscMaioresMesesAvPrv = mvarDset.Fields("rscMaioresMesesAvPrv").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscJorSemAfastCumpr").Value) Then
            mrscJorSemAfastCumpr = 0
        Else
            mrscJorSemAfastCumpr = mvarDset.Fields("rscJorSemAfastCumpr").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscJorSabCumprSemAfast").Value) Then
            mrscJorSabCumprSemAfast = 0
        Else
            mrscJorSabCumprSemAfast = mvarDset.Fields("rscJorSabCumprSemAfast").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscComprovNovoEmpr").Value) Then
            mrscComprovNovoEmpr = 0
        Else
            mrscComprovNovoEmpr = mvarDset.Fields("rscComprovNovoEmpr").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscDispCumprAvPrevio").Value) Then
            mrscDispCumprAvPrevio = 0
        Else
            mrscDispCumprAvPrevio = mvarDset.Fields("rscDispCumprAvPrevio").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscContrTempoParcial").Value) Then
            mrscContrTempoParcial = 0
        Else
            mrscContrTempoParcial = mvarDset.Fields("rscContrTempoParcial").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscTipoTrabUrbanoRural").Value) Then
            mrscTipoTrabUrbanoRural = 0
        Else
            mrscTipoTrabUrbanoRural = mvarDset.Fields("rscTipoTrabUrbanoRural").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscSalMesAntPago").Value) Then
            mrscSalMesAntPago = 0
        Else
            mrscSalMesAntPago = mvarDset.Fields("rscSalMesAntPago").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscCausaRscHomologNet").Value) Then
            mrscCausaRscHomologNet = ""
        Else
            mrscCausaRscHomologNet = mvarDset.Fields("rscCausaRscHomologNet").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscTipoContrTRCT").Value) Then
            mrscTipoContrTRCT = ""
        Else
            mrscTipoContrTRCT = mvarDset.Fields("rscTipoContrTRCT").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESCausaRscESocial").Value) Then
            mrscESCausaRscESocial = ""
        Else
            mrscESCausaRscESocial = mvarDset.Fields("rscESCausaRscESocial").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESTpAvisoPrevio").Value) Then
            mrscESTpAvisoPrevio = 0
        Else
            mrscESTpAvisoPrevio = mvarDset.Fields("rscESTpAvisoPrevio").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESTpAvisoPrevioObs").Value) Then
            mrscESTpAvisoPrevioObs = ""
        Else
            mrscESTpAvisoPrevioObs = mvarDset.Fields("rscESTpAvisoPrevioObs").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESNrReciboDeslig").Value) Then
            mrscESNrReciboDeslig = ""
        Else
            mrscESNrReciboDeslig = mvarDset.Fields("rscESNrReciboDeslig").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESDtReciboAviso").Value) Then
            mrscESDtReciboAviso = ""
        Else
            ' As with the other dates, the loaded value becomes text in the current culture's
            ' format.
            mrscESDtReciboAviso = mvarDset.Fields("rscESDtReciboAviso").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESNrProcTrabalhista").Value) Then
            mrscESNrProcTrabalhista = ""
        Else
            mrscESNrProcTrabalhista = mvarDset.Fields("rscESNrProcTrabalhista").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESDiretorNaoEmpregado").Value) Then
            mrscESDiretorNaoEmpregado = 0
        Else
            mrscESDiretorNaoEmpregado = mvarDset.Fields("rscESDiretorNaoEmpregado").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESMotivoCancelamento").Value) Then
            mrscESMotivoCancelamento = 0
        Else
            mrscESMotivoCancelamento = mvarDset.Fields("rscESMotivoCancelamento").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESDtCancelamento").Value) Then
            mrscESDtCancelamento = ""
        Else
            mrscESDtCancelamento = mvarDset.Fields("rscESDtCancelamento").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESMotivoCancelamentoObs").Value) Then
            mrscESMotivoCancelamentoObs = ""
        Else
            mrscESMotivoCancelamentoObs = mvarDset.Fields("rscESMotivoCancelamentoObs").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESNrInscricaoSucessao").Value) Then
            mrscESNrInscricaoSucessao = ""
        Else
            mrscESNrInscricaoSucessao = mvarDset.Fields("rscESNrInscricaoSucessao").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESSucessaoObs").Value) Then
            mrscESSucessaoObs = ""
        Else
            mrscESSucessaoObs = mvarDset.Fields("rscESSucessaoObs").Value
        End If
        ' Without the column this field is not cleared, so it keeps the value from the previous
        ' row or from the caller.
        If IdCampoQuarentena Then
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESDtFimQuarentena").Value) Then
                mrscESDtFimQuarentena = ""
            Else
                mrscESDtFimQuarentena = mvarDset.Fields("rscESDtFimQuarentena").Value
            End If
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscESIndCumprAvPrevio").Value) Then
            ' A Null indicator loads as 9, not 0 like the other numeric fields. Salva writes that
            ' 9 back on the next save.
            mrscESIndCumprAvPrevio = 9
        Else
            mrscESIndCumprAvPrevio = mvarDset.Fields("rscESIndCumprAvPrevio").Value
        End If
        'Informações do Consignado
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscConsIdConsig").Value) Then
            mrscConsIdConsig = ""
        Else
            mrscConsIdConsig = mvarDset.Fields("rscConsIdConsig").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscConsInsConsig").Value) Then
            mrscConsInsConsig = ""
        Else
            mrscConsInsConsig = mvarDset.Fields("rscConsInsConsig").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscConsNrContr").Value) Then
            mrscConsNrContr = ""
        Else
            mrscConsNrContr = mvarDset.Fields("rscConsNrContr").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscConsInsConsig1").Value) Then
            mrscConsInsConsig1 = ""
        Else
            mrscConsInsConsig1 = mvarDset.Fields("rscConsInsConsig1").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscConsNrContr1").Value) Then
            mrscConsNrContr1 = ""
        Else
            mrscConsNrContr1 = mvarDset.Fields("rscConsNrContr1").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscConsInsConsig2").Value) Then
            mrscConsInsConsig2 = ""
        Else
            mrscConsInsConsig2 = mvarDset.Fields("rscConsInsConsig2").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscConsNrContr2").Value) Then
            mrscConsNrContr2 = ""
        Else
            mrscConsNrContr2 = mvarDset.Fields("rscConsNrContr2").Value
		End If
		
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscConsInsConsig3").Value) Then
            mrscConsInsConsig3 = ""
        Else
            ' The third numbered pair is the last one loaded. Retorno becomes 0 only after it.
            mrscConsInsConsig3 = mvarDset.Fields("rscConsInsConsig3").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rscConsNrContr3").Value) Then
            mrscConsNrContr3 = ""
        Else
            mrscConsNrContr3 = mvarDset.Fields("rscConsNrContr3").Value
        End If
				
        ' 0 is set only after every column above has loaded without error.
        mvarRetorno = 0

        Exit Sub
L0: 
        ' Reports through oErr and leaves Retorno 2. The cursor stays where it was, so LeProximo
        ' can continue.
        oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2
    End Sub
	
	''' <summary>
	''' Deletes all of CodPessoa's rows regardless of competence. Retorno is 0 also when no row
	''' existed.
	''' </summary>
	Public Sub Exclui()
		Dim mSql As String
		
		mSql = ""
		
		On Error GoTo L0
		
		mSql = "DELETE FROM SELECAO_RESCISAO"
		' The delete is keyed by person only, with no selection or competence condition.
		mSql = mSql & " WHERE rscCodPessoa=" & CStr(mrscCodPessoa)
		
		' As in ExcluiColet, no affected-row count is read.
		mvarCn.Execute(mSql, , -1)
		
		mvarRetorno = 0
		Exit Sub
L0: 
		oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
		' An error from Execute ends here with Retorno 2.
		mvarRetorno = 2
	End Sub
	
	
	''' <summary>
	''' Advances the set opened by MontaSet. Resume Next hides errors from MoveNext, and Retorno 1
	''' marks the end.
	''' </summary>
	Public Sub LeProximo()
		
		On Error Resume Next
		
		' A list that was never opened and a finished one both give Retorno 1.
		If mvarDset Is Nothing Then
			mvarRetorno = 1
			Exit Sub
		Else
			' Moves forward one row. Combined with Resume Next, an error here falls through to the
			' EOF test.
			mvarDset.MoveNext()
			If mvarDset.EOF Then
				mvarRetorno = 1
				Exit Sub
			End If
		End If
		' sMoveDados sets Retorno to 0, or to 2 if a column fails.
		Call sMoveDados()
	End Sub
	
	
    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Closes only the recordset. The connection comes in through BD and is left open for its
    ''' owner. Resume Next keeps Close on a closed or unopened recordset from throwing during
    ''' Dispose.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        If Not mvarDset Is Nothing Then
            mvarDset.Close()
        End If
        ' Setting the field to Nothing makes a second call skip the Close entirely.
        mvarDset = Nothing

    End Sub

    Public Sub New()
        MyBase.New()
        ' The hook is called from the constructor so that start-up follows the same path as class
        ' initialisation.
        Class_Initialize_VB6()
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Runs the shared cleanup, then tells the runtime that no finalisation is needed for this
        ' object.
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not checked, so the same cleanup runs for either value. Calling
        ' Dispose twice is harmless because mvarDset is already Nothing the second time.
        Class_Terminate_VB6()
    End Sub

End Class
