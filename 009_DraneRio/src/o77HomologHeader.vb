' Keeps one HOMOLOG_HEADER row in memory as properties and moves it to and from the database
' through the caller's ADODB connection. The key is CodEmpresa, CodPessoa, Competencia and
' TipoRescisao. MontaSet and LeProximo read rows into the fields through sMoveDados, and Exclui
' deletes by that key. BuscaChave must run before Salva, because Salva takes the key-exists flag
' it records to choose between INSERT and UPDATE. Every SQL text is built with $[ ], % and @
' markers and passed through oSQL.CR_Traduz before it runs. Outcomes go to Retorno, and errors are
' shown through oErr.CR_ExibeErros.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports CR77Lib
Imports ADODB
Imports CRSql80
Imports CRErro80
Imports VBLibrary
Imports VBLibrary.VB6


Friend Class o77HomologHeader
    Implements IDisposable


	Private Const ctObj As String = "o77HomoloHeader"

	'Flag que indica se a chave foi ou não encontrada
	Private mChaveExiste As Boolean
	''' <summary>
	''' True only after a BuscaChave query has finished; Salva refuses to run while it is False, so
	''' mChaveExiste is never used stale from a failed or skipped probe.
	''' </summary>
	Private mBuscaChave As Boolean
	'Objeto de conexão com o banco de dados que será utilizado
    Private mCnx As Connection
	'Recordset que será gerado para consultas diversas
    Private mDset As Recordset
	'Flag de retorno das rotinas de atualização do banco de dados
	' 0 - Ok
	' 1 - Não encontrado / Sem dados
	' 2 - Erro
    Private mRetorno As Short
	'Flag que indica se o Recordset está populado com todos os dados relativos
	'ao objeto ou não.
	' True - Sim
	' False - Não
    Private mTotalSet As Boolean
	'Armazena o conteúdo da propriedade OrdemSet
	Private mOrdemSet As Short
	'Variável privada que manterá o tipo do banco de dados onde a classe
	'será utilizada.
	'-1 - Não especificado
    Private mTipoBanco As Short

	''' <summary>
	''' CodEmpresa, CodPessoa, Competencia and TipoRescisao form the WHERE clause of MontaSet,
	''' BuscaChave, Salva's UPDATE and Exclui, so changing any of them points the object at a
	''' different row.
	''' </summary>
	Private mCodEmpresa As String
	''' <summary>
	''' Dates are held as text. Salva emits them with the @ marker, or as NULL when empty, and
	''' sMoveDados fills them from the column with CStr.
	''' </summary>
	Private mDataGeracao As String
	Private mHoraGeracao As String
	Private mNroFilial As Short
	Private mCodPessoa As Integer
	Private mCompetencia As Integer
	Private mTipoRescisao As Short
	Private mChaveAgrupamento As String
	Private mJorSemAfastCumpr As Short
	Private mJorSabCumprSemAfast As Short
	Private mForCalcMed13 As Short
	Private mForApurBase13 As Short
	Private mQtdeMeses13 As Short
	Private mMaioresMeses13 As Short
	Private mForCalcMedFer As Short
	Private mForApurBaseFer As Short
	Private mQtdeMesesFer As Short
	Private mMaioresMesesFer As Short
	Private mForCalcMedAvPrv As Short
	Private mForApurBaseAvPrv As Short
	Private mQtdeMesesAvPrv As Short
	Private mMaioresMesesAvPrv As Short
	Private mPIS As String
	Private mCPF As String
	Private mNomeColaborador As String
	Private mDataNascimento As String
	Private mDataAdmissao As String
	Private mDataRescisao As String
	Private mTpInscrEmpr As Short
    Private mInscrEmpr As String
	Private mTpInscrTom As Short
    Private mInscrTom As String
	''' <summary>
	''' Held as Double and loaded with CDbl, but the NroDiasAviso property converts through Integer,
	''' which rounds half to even: 30.5 reads back as 30 and 31.5 as 32.
	''' </summary>
	Private mNroDiasAviso As Double

    Property InscrEmpr() As String
        Get
            Return mInscrEmpr
        End Get
        Set(ByVal value As String)
            mInscrEmpr = value
        End Set
    End Property

    Property InscrTom() As String
        Get
            Return mInscrTom
        End Get
        Set(ByVal value As String)
            mInscrTom = value
        End Set
    End Property

    Property TpInscrEmpr() As Short
        Get
            Return mTpInscrEmpr
        End Get
        Set(ByVal value As Short)
            mTpInscrEmpr = value
        End Set
    End Property

    Property TpInscrTom() As Short
        Get
            Return mTpInscrTom
        End Get
        Set(ByVal value As Short)
            mTpInscrTom = value
        End Set
    End Property

    Property CodEmpresa() As String
        Get
            Return mCodEmpresa
        End Get
        Set(ByVal value As String)
            mCodEmpresa = value
        End Set
    End Property

    Property DataGeracao() As String
        Get
            Return mDataGeracao
        End Get
        Set(ByVal value As String)
            mDataGeracao = value
        End Set
    End Property

    Property HoraGeracao() As String
        Get
            Return mHoraGeracao
        End Get
        Set(ByVal value As String)
            mHoraGeracao = value
        End Set
    End Property

    Property NroFilial() As Short
        Get
            Return mNroFilial
        End Get
        Set(ByVal value As Short)
            mNroFilial = value
        End Set
    End Property

    Property CodPessoa() As Integer
        Get
            Return mCodPessoa
        End Get
        Set(ByVal value As Integer)
            mCodPessoa = value
        End Set
    End Property

    Property Competencia() As Integer
        Get
            Return mCompetencia
        End Get
        Set(ByVal value As Integer)
            mCompetencia = value
        End Set
    End Property

    ''' <summary>
    ''' Getter narrows the Double field to Integer and setter widens the Integer back, so a
    ''' fractional value loaded from the table is rounded when read through this property.
    ''' </summary>
    Property NroDiasAviso() As Integer
        Get
            Return mNroDiasAviso
        End Get
        Set(ByVal value As Integer)
            mNroDiasAviso = value
        End Set
    End Property

    Property TipoRescisao() As Short
        Get
            Return mTipoRescisao
        End Get
        Set(ByVal value As Short)
            mTipoRescisao = value
        End Set
    End Property

    Property ChaveAgrupamento() As String
        Get
            Return mChaveAgrupamento
        End Get
        Set(ByVal value As String)
            mChaveAgrupamento = value
        End Set
    End Property

    Property JorSemAfastCumpr() As Short
        Get
            Return mJorSemAfastCumpr
        End Get
        Set(ByVal value As Short)
            mJorSemAfastCumpr = value
        End Set
    End Property

    Property JorSabCumprSemAfast() As Short
        Get
            Return mJorSabCumprSemAfast
        End Get
        Set(ByVal value As Short)
            mJorSabCumprSemAfast = value
        End Set
    End Property

    Property ForCalcMed13() As Short
        Get
            Return mForCalcMed13
        End Get
        Set(ByVal value As Short)
            mForCalcMed13 = value
        End Set
    End Property

    Property ForApurBase13() As Short
        Get
            Return mForApurBase13
        End Get
        Set(ByVal value As Short)
            mForApurBase13 = value
        End Set
    End Property

    Property QtdeMeses13() As Short
        Get
            Return mQtdeMeses13
        End Get
        Set(ByVal value As Short)
            mQtdeMeses13 = value
        End Set
    End Property

    Property MaioresMeses13() As Short
        Get
            Return mMaioresMeses13
        End Get
        Set(ByVal value As Short)
            mMaioresMeses13 = value
        End Set
    End Property

    Property ForCalcMedFer() As Short
        Get
            Return mForCalcMedFer
        End Get
        Set(ByVal value As Short)
            mForCalcMedFer = value
        End Set
    End Property

    Property ForApurBaseFer() As Short
        Get
            Return mForApurBaseFer
        End Get
        Set(ByVal value As Short)
            mForApurBaseFer = value
        End Set
    End Property

    Property QtdeMesesFer() As Short
        Get
            Return mQtdeMesesFer
        End Get
        Set(ByVal value As Short)
            mQtdeMesesFer = value
        End Set
    End Property

    Property MaioresMesesFer() As Short
        Get
            Return mMaioresMesesFer
        End Get
        Set(ByVal value As Short)
            mMaioresMesesFer = value
        End Set
    End Property

    Property ForCalcMedAvPrv() As Short
        Get
            Return mForCalcMedAvPrv
        End Get
        Set(ByVal value As Short)
            mForCalcMedAvPrv = value
        End Set
    End Property

    Property ForApurBaseAvPrv() As Short
        Get
            Return mForApurBaseAvPrv
        End Get
        Set(ByVal value As Short)
            mForApurBaseAvPrv = value
        End Set
    End Property

    Property QtdeMesesAvPrv() As Short
        Get
            Return mQtdeMesesAvPrv
        End Get
        Set(ByVal value As Short)
            mQtdeMesesAvPrv = value
        End Set
    End Property

    Property MaioresMesesAvPrv() As Short
        Get
            Return mMaioresMesesAvPrv
        End Get
        Set(ByVal value As Short)
            mMaioresMesesAvPrv = value
        End Set
    End Property

    Property PIS() As String
        Get
            Return mPIS
        End Get
        Set(ByVal value As String)
            mPIS = value
        End Set
    End Property

    Property CPF() As String
        Get
            Return mCPF
        End Get
        Set(ByVal value As String)
            mCPF = value
        End Set
    End Property

    Property NomeColaborador() As String
        Get
            Return mNomeColaborador
        End Get
        Set(ByVal value As String)
            mNomeColaborador = value
        End Set
    End Property

    Property DataNascimento() As String
        Get
            Return mDataNascimento
        End Get
        Set(ByVal value As String)
            mDataNascimento = value
        End Set
    End Property

    Property DataAdmissao() As String
        Get
            Return mDataAdmissao
        End Get
        Set(ByVal value As String)
            mDataAdmissao = value
        End Set
    End Property

    Property DataRescisao() As String
        Get
            Return mDataRescisao
        End Get
        Set(ByVal value As String)
            mDataRescisao = value
        End Set
    End Property

    ''' <summary>
    ''' Getter returns the caller's connection itself. The setter also marks mTotalSet True.
    ''' </summary>
    Property BDConexao() As Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As Connection)
            mCnx = New ADODB.Connection
            ' Only the reference is kept, so the object works on the caller's connection and
            ' transaction; Class_Terminate_VB6 drops the reference without closing it.
            mCnx = Value
            mTotalSet = True
        End Set
    End Property

	''' <summary>
	''' Set by MontaSet, sMoveDados, LeProximo, Salva and Exclui with the codes listed at mRetorno;
	''' BuscaChave reports through its return value instead.
	''' </summary>
	ReadOnly Property Retorno() As Short
		Get
			Retorno = mRetorno
		End Get
	End Property
	WriteOnly Property TotalSet() As Boolean
		Set(ByVal value As Boolean)
			mTotalSet = value
		End Set
	End Property
	''' <summary>
	''' Any value other than -1 lets MontaSet and BuscaChave run; New starts it at -1, so this must
	''' be set first.
	''' </summary>
	WriteOnly Property BDClasse() As Short
		Set(ByVal Value As Short)
			mTipoBanco = Value
		End Set
	End Property
	WriteOnly Property OrdemSet() As Short
		Set(ByVal Value As Short)
			mOrdemSet = Value
		End Set
	End Property

	''' <summary>
	''' Runs the key query and loads its first row through sMoveDados, leaving mDset open so
	''' LeProximo can step through any further rows.
	''' </summary>
	Public Sub MontaSet()
        'constroi o set de dados
        On Error GoTo Trata_Erro

        Dim sSQL As String = ""

        ' Without a connection there is nothing to query, so the call stops with Retorno 2 before
        ' touching mDset.
        If mCnx Is Nothing Then
            Call oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical, "Método: MontaSet", 1)

            mRetorno = 2
            Exit Sub
        End If

        ' -1 is the "not specified" value New assigns, so BDClasse must have been set before any
        ' query.
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        'Cria novo objeto recordset
        FechaRecordset(mDset)
        ' The previous recordset is closed and replaced, so a second MontaSet starts from a fresh
        ' result and LeProximo follows the new one.
        mDset = Nothing
        mDset = New ADODB.Recordset

        sSQL = "SELECT * FROM HOMOLOG_HEADER"

        'Filtra pela chave
        sSQL = sSQL & " WHERE "

        ' Text values go inside $[ ] after oLib.CR_fCheckTexto, numbers follow %, and CR_Traduz
        ' turns the marked text into the SQL that is run.
        sSQL = sSQL & " CodEmpresa =$[" & oLib.CR_fCheckTexto(mCodEmpresa) & "]"
        sSQL = sSQL & " AND CodPessoa = %" & mCodPessoa
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND TipoRescisao = %" & mTipoRescisao


        With oSQL
            ' On a failed translation the error shows both CR_MsgErro and the generated SQL,
            ' Retorno becomes 2 and no query runs.
            If Not .CR_Traduz(sSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            Else
                'Monta o recordset
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)

            End If
        End With

        ' With no matching row the fields keep whatever values they had, so callers must test
        ' Retorno = 1 before reading them.
        If mDset.EOF Then
            mRetorno = 1 'Nao ha dados
            Exit Sub
        End If

        'Move os dados para o objeto
        sMoveDados()

        Exit Sub

Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    ''' <summary>
    ''' Checks whether a row with the current key exists and records the answer in mChaveExiste and
    ''' mBuscaChave for Salva; returns True only when a row was found.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim rsAux As Recordset
        Dim sSQL As String = ""

        On Error GoTo Trata_Erro

        'Zera o flag de busca da chave
        mBuscaChave = False
        ' Both flags are cleared first, so any early exit below leaves Salva blocked and the
        ' result False.
        BuscaChave = False

        'Se nao passou uma conexão não vai poder buscar nada !

        If mCnx Is Nothing Then
            ' Unlike MontaSet, these early exits leave Retorno unchanged; the False result and
            ' mBuscaChave are the only signals.
            Call oErr.CR_ExibeErros(1002, "", MsgBoxStyle.Critical, "Método: BuscaChave", 1)
            Exit Function
        End If
        If mTipoBanco = -1 Then
            Call oErr.CR_ExibeErros(1020, "", MsgBoxStyle.Critical, "Método: BuscaChave", 1)
            Exit Function
        End If

        'Monta o SQL
        sSQL = "SELECT * FROM HOMOLOG_HEADER"

        'Filtra pela chave
        sSQL = sSQL & " WHERE "

        sSQL = sSQL & " CodEmpresa =$[" & oLib.CR_fCheckTexto(mCodEmpresa) & "]"
        sSQL = sSQL & " AND CodPessoa = %" & mCodPessoa
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND TipoRescisao = %" & mTipoRescisao


        With oSQL
            If Not .CR_Traduz(sSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: BuscaChave", 0)
                ' A translation failure jumps past the flag updates, so mBuscaChave stays False
                ' and Salva will refuse.
                GoTo Sai_Funcao
            Else
                'Monta o recordset
                rsAux = mCnx.Execute(.CR_SQLGerado, , 0)

            End If
        End With

        'Verifica se achou algo
        If rsAux.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        rsAux.Close()
        ' Set only after the probe completed, whether or not a row was found; mChaveExiste now
        ' tells Salva which statement is allowed.
        mBuscaChave = True

Sai_Funcao:
        rsAux = Nothing
        'Termina a rotina
        Exit Function

Trata_Erro:
        ' Any runtime error, including a missing row object, lands here, shows the error and
        ' returns False with the probe marked as not done.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' Resume returns to Sai_Funcao to release rsAux and leave with the False result.
        Resume Sai_Funcao
    End Function

	''' <summary>
	''' Writes the in-memory fields to HOMOLOG_HEADER. pModo 1 asks for an insert and any other
	''' value for an update, and the request must agree with what the last BuscaChave found.
	''' </summary>
	Public Sub Salva(ByVal pModo As Short)
        Dim sSQL As String = ""

        On Error GoTo Trata_Erro

        ' Error 1024 is raised when BuscaChave has not completed since construction or since its
        ' last failure.
        If Not mBuscaChave Then
            Call oErr.CR_ExibeErros(1024, "", MsgBoxStyle.Critical, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If

        Dim pModo2 As Short


        ' pModo 1 with no existing row gives pModo2 1 (INSERT). pModo 0 with an existing row gives
        ' pModo2 0 (UPDATE). pModo 0 with no row stops with error 45, and pModo 1 with an existing
        ' row stops with error 15, both with Retorno 2.
        If Not mChaveExiste Then
            If pModo = 1 Then
                pModo2 = 1
            Else
                Call oErr.CR_ExibeErros(45, "", MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo <> 1 Then
                pModo2 = 0
            Else
                Call oErr.CR_ExibeErros(15, "", MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End If


' Retry target of the error handler: the statement is rebuilt from the current field values and
' run again, keeping the pModo2 chosen above.
Monta_SQL:
        If pModo2 = 1 Then

            sSQL = "INSERT INTO HOMOLOG_HEADER("
            sSQL = sSQL & "CodEmpresa,"
            sSQL = sSQL & "DataGeracao,"
            sSQL = sSQL & "HoraGeracao,"
            sSQL = sSQL & "NroFilial,"
            sSQL = sSQL & "CodPessoa,"
            sSQL = sSQL & "Competencia,"
            sSQL = sSQL & "TipoRescisao,"
            sSQL = sSQL & "ChaveAgrupamento,"
            sSQL = sSQL & "JorSemAfastCumpr,"
            sSQL = sSQL & "JorSabCumprSemAfast,"
            sSQL = sSQL & "ForCalcMed13,"
            sSQL = sSQL & "ForApurBase13,"
            sSQL = sSQL & "QtdeMeses13,"
            sSQL = sSQL & "MaioresMeses13,"
            sSQL = sSQL & "ForCalcMedFer,"
            sSQL = sSQL & "ForApurBaseFer,"
            sSQL = sSQL & "QtdeMesesFer,"
            sSQL = sSQL & "MaioresMesesFer,"
            sSQL = sSQL & "ForCalcMedAvPrv,"
            sSQL = sSQL & "ForApurBaseAvPrv,"
            sSQL = sSQL & "QtdeMesesAvPrv,"
            sSQL = sSQL & "MaioresMesesAvPrv,"
            sSQL = sSQL & "PIS,"
            sSQL = sSQL & "CPF,"
            sSQL = sSQL & "NomeColaborador,"
            sSQL = sSQL & "DataNascimento,"
            sSQL = sSQL & "DataAdmissao,"
            sSQL = sSQL & "DataRescisao, TpInscrEmpr, InscrEmpr, TpInscrTom, InscrTom, NroDiasAviso)"
            sSQL = sSQL & " VALUES ("

            sSQL = sSQL & "$[" & oLib.CR_fCheckTexto(mCodEmpresa) & "],"
            ' INSERT writes NULL only for blank or unset date text (Trim of an unset string gives
            ' ""); any other text is emitted after @ as it stands.
            If Not Trim(mDataGeracao) = "" Then
                sSQL = sSQL & "@" & mDataGeracao & ","
            Else
                sSQL = sSQL & "NULL,"
            End If
            sSQL = sSQL & "$[" & oLib.CR_fCheckTexto(mHoraGeracao) & "],"
            sSQL = sSQL & "%" & mNroFilial & ","
            sSQL = sSQL & "%" & mCodPessoa & ","
            sSQL = sSQL & "%" & mCompetencia & ","
            sSQL = sSQL & "%" & mTipoRescisao & ","
            sSQL = sSQL & "$[" & oLib.CR_fCheckTexto(mChaveAgrupamento) & "],"
            sSQL = sSQL & "%" & mJorSemAfastCumpr & ","
            sSQL = sSQL & "%" & mJorSabCumprSemAfast & ","
            sSQL = sSQL & "%" & mForCalcMed13 & ","
            sSQL = sSQL & "%" & mForApurBase13 & ","
            sSQL = sSQL & "%" & mQtdeMeses13 & ","
            sSQL = sSQL & "%" & mMaioresMeses13 & ","
            sSQL = sSQL & "%" & mForCalcMedFer & ","
            sSQL = sSQL & "%" & mForApurBaseFer & ","
            sSQL = sSQL & "%" & mQtdeMesesFer & ","
            sSQL = sSQL & "%" & mMaioresMesesFer & ","
            sSQL = sSQL & "%" & mForCalcMedAvPrv & ","
            sSQL = sSQL & "%" & mForApurBaseAvPrv & ","
            sSQL = sSQL & "%" & mQtdeMesesAvPrv & ","
            sSQL = sSQL & "%" & mMaioresMesesAvPrv & ","
            sSQL = sSQL & "$[" & oLib.CR_fCheckTexto(mPIS) & "],"
            sSQL = sSQL & "$[" & oLib.CR_fCheckTexto(mCPF) & "],"
            sSQL = sSQL & "$[" & oLib.CR_fCheckTexto(mNomeColaborador) & "],"
            If Not Trim(mDataNascimento) = "" Then
                sSQL = sSQL & "@" & mDataNascimento & ","
            Else
                sSQL = sSQL & "NULL,"
            End If
            If Not Trim(mDataAdmissao) = "" Then
                sSQL = sSQL & "@" & mDataAdmissao & ","
            Else
                sSQL = sSQL & "NULL,"
            End If
            If Not Trim(mDataRescisao) = "" Then
                sSQL = sSQL & "@" & mDataRescisao & ","
            Else
                sSQL = sSQL & "NULL,"
            End If
            sSQL = sSQL & "%" & mTpInscrEmpr & ","
            sSQL = sSQL & "$[" & oLib.CR_fCheckTexto(mInscrEmpr) & "],"
            sSQL = sSQL & "%" & mTpInscrTom & ","
            sSQL = sSQL & "$[" & oLib.CR_fCheckTexto(mInscrTom) & "],"
            ' The Double field is concatenated in its text form, so a fractional value such as
            ' 30.5 is written with the current culture's decimal separator.
            sSQL = sSQL & "%" & mNroDiasAviso & ")"
        Else

            ' UPDATE sets every non-key column; the four key columns appear only in the WHERE
            ' clause, so an update cannot move a row to another key.
            sSQL = "UPDATE HOMOLOG_HEADER SET "
            ' UPDATE uses IsDate6 rather than a blank test, so text that is not a date becomes
            ' NULL here: "abc" gives DataGeracao = NULL, while the INSERT branch would emit @abc.
            If Not VB6Methods.IsDate6(mDataGeracao) Then
                sSQL = sSQL & "DataGeracao = NULL,"
            Else
                sSQL = sSQL & "DataGeracao = @" & mDataGeracao & ","
            End If
            sSQL = sSQL & "HoraGeracao =$[" & oLib.CR_fCheckTexto(mHoraGeracao) & "],"
            sSQL = sSQL & "NroFilial = %" & mNroFilial & ","
            sSQL = sSQL & "ChaveAgrupamento =$[" & oLib.CR_fCheckTexto(mChaveAgrupamento) & "],"
            sSQL = sSQL & "JorSemAfastCumpr = %" & mJorSemAfastCumpr & ","
            sSQL = sSQL & "JorSabCumprSemAfast = %" & mJorSabCumprSemAfast & ","
            sSQL = sSQL & "ForCalcMed13 = %" & mForCalcMed13 & ","
            sSQL = sSQL & "ForApurBase13 = %" & mForApurBase13 & ","
            sSQL = sSQL & "QtdeMeses13 = %" & mQtdeMeses13 & ","
            sSQL = sSQL & "MaioresMeses13 = %" & mMaioresMeses13 & ","
            sSQL = sSQL & "ForCalcMedFer = %" & mForCalcMedFer & ","
            sSQL = sSQL & "ForApurBaseFer = %" & mForApurBaseFer & ","
            sSQL = sSQL & "QtdeMesesFer = %" & mQtdeMesesFer & ","
            sSQL = sSQL & "MaioresMesesFer = %" & mMaioresMesesFer & ","
            sSQL = sSQL & "ForCalcMedAvPrv = %" & mForCalcMedAvPrv & ","
            sSQL = sSQL & "ForApurBaseAvPrv = %" & mForApurBaseAvPrv & ","
            sSQL = sSQL & "QtdeMesesAvPrv = %" & mQtdeMesesAvPrv & ","
            sSQL = sSQL & "MaioresMesesAvPrv = %" & mMaioresMesesAvPrv & ","
            sSQL = sSQL & "PIS =$[" & oLib.CR_fCheckTexto(mPIS) & "],"
            sSQL = sSQL & "CPF =$[" & oLib.CR_fCheckTexto(mCPF) & "],"
            sSQL = sSQL & "NomeColaborador =$[" & oLib.CR_fCheckTexto(mNomeColaborador) & "],"
            If Not VB6Methods.IsDate6(mDataNascimento) Then
                sSQL = sSQL & "DataNascimento = NULL,"
            Else
                sSQL = sSQL & "DataNascimento = @" & mDataNascimento & ","
            End If
            If Not VB6Methods.IsDate6(mDataAdmissao) Then
                sSQL = sSQL & "DataAdmissao = NULL,"
            Else
                sSQL = sSQL & "DataAdmissao = @" & mDataAdmissao & ","
            End If
            If Not VB6Methods.IsDate6(mDataRescisao) Then
                sSQL = sSQL & "DataRescisao = NULL,"
            Else
                sSQL = sSQL & "DataRescisao = @" & mDataRescisao & ","
            End If
            sSQL = sSQL & "TpInscrEmpr = %" & mTpInscrEmpr & ","
            sSQL = sSQL & "InscrEmpr =$[" & oLib.CR_fCheckTexto(mInscrEmpr) & "],"
            sSQL = sSQL & "TpInscrTom = %" & mTpInscrTom & ","
            sSQL = sSQL & "InscrTom =$[" & oLib.CR_fCheckTexto(mInscrTom) & "],"
            ' Last column without a trailing comma, because the WHERE clause follows directly.
            sSQL = sSQL & "NroDiasAviso = %" & mNroDiasAviso

            sSQL = sSQL & " WHERE "

            sSQL = sSQL & " CodEmpresa =$[" & oLib.CR_fCheckTexto(mCodEmpresa) & "]"
            sSQL = sSQL & " AND CodPessoa = %" & mCodPessoa
            sSQL = sSQL & " AND Competencia = %" & mCompetencia
            sSQL = sSQL & " AND TipoRescisao = %" & mTipoRescisao

        End If

        ' Same translate-then-execute path as the queries; a translation failure stops with
        ' Retorno 2 before anything runs.
        With oSQL
            If Not .CR_Traduz(sSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                'Executa o SQL
                mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
            End If
        End With


        ' Reached only after Execute returned without error; the number of rows affected is not
        ' checked.
        mRetorno = 0 'Tudo OK!

Sai_Funcao:

        Exit Sub


Trata_Erro:
        ' The choice made in the error dialog decides the path: Retry resumes at Monta_SQL and
        ' runs the whole statement again, and any other answer ends with Retorno 2.
        Select Case oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: Salva", 0)
            Case vbRetry
                Resume Monta_SQL
            Case Else
                mRetorno = 2
                Resume Sai_Funcao
        End Select

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into the fields. Called by MontaSet for the first row and by
    ''' LeProximo after each MoveNext.
    ''' </summary>
    Private Sub sMoveDados()
        'Passa os dados do recordset para a classe
        On Error GoTo Trata_Erro

        ' Guards direct calls made before any MontaSet, when no recordset exists yet.
        If mDset Is Nothing Then
            mRetorno = 1 'Nao ha dados
            Exit Sub
        End If
        If mDset.EOF Then
            mRetorno = 1 'Nao ha dados
        Else

            ' Each NULL column becomes "" for text fields and 0 for numeric ones, so a NULL and a
            ' stored 0 or empty string read back the same.
            If Not VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
                mCodEmpresa = CStr(mDset.Fields("CodEmpresa").Value)
            Else
                mCodEmpresa = ""
            End If
            ' CStr on a date column gives the current culture's date text, which is the form Salva
            ' later sends back after @.
            If Not VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
                mDataGeracao = CStr(mDset.Fields("DataGeracao").Value)
            Else
                mDataGeracao = ""
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
                mHoraGeracao = CStr(mDset.Fields("HoraGeracao").Value)
            Else
                mHoraGeracao = ""
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
                ' CShort raises an overflow for values outside -32768..32767; that error goes to
                ' Trata_Erro and leaves the fields before this one already updated.
                mNroFilial = CShort(mDset.Fields("NroFilial").Value)
            Else
                mNroFilial = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("CodPessoa").Value) Then
                mCodPessoa = CInt(mDset.Fields("CodPessoa").Value)
            Else
                mCodPessoa = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("Competencia").Value) Then
                mCompetencia = CInt(mDset.Fields("Competencia").Value)
            Else
                mCompetencia = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("TipoRescisao").Value) Then
                mTipoRescisao = CShort(mDset.Fields("TipoRescisao").Value)
            Else
                mTipoRescisao = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("ChaveAgrupamento").Value) Then
                mChaveAgrupamento = CStr(mDset.Fields("ChaveAgrupamento").Value)
            Else
                mChaveAgrupamento = ""
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("JorSemAfastCumpr").Value) Then
                mJorSemAfastCumpr = CShort(mDset.Fields("JorSemAfastCumpr").Value)
            Else
                mJorSemAfastCumpr = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("JorSabCumprSemAfast").Value) Then
                mJorSabCumprSemAfast = CShort(mDset.Fields("JorSabCumprSemAfast").Value)
            Else
                mJorSabCumprSemAfast = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("ForCalcMed13").Value) Then
                mForCalcMed13 = CShort(mDset.Fields("ForCalcMed13").Value)
            Else
                mForCalcMed13 = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("ForApurBase13").Value) Then
                mForApurBase13 = CShort(mDset.Fields("ForApurBase13").Value)
            Else
                mForApurBase13 = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("QtdeMeses13").Value) Then
                mQtdeMeses13 = CShort(mDset.Fields("QtdeMeses13").Value)
            Else
                mQtdeMeses13 = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("MaioresMeses13").Value) Then
                mMaioresMeses13 = CShort(mDset.Fields("MaioresMeses13").Value)
            Else
                mMaioresMeses13 = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("ForCalcMedFer").Value) Then
                mForCalcMedFer = CShort(mDset.Fields("ForCalcMedFer").Value)
            Else
                mForCalcMedFer = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("ForApurBaseFer").Value) Then
                mForApurBaseFer = CShort(mDset.Fields("ForApurBaseFer").Value)
            Else
                mForApurBaseFer = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("QtdeMesesFer").Value) Then
                mQtdeMesesFer = CShort(mDset.Fields("QtdeMesesFer").Value)
            Else
                mQtdeMesesFer = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("MaioresMesesFer").Value) Then
                mMaioresMesesFer = CShort(mDset.Fields("MaioresMesesFer").Value)
            Else
                mMaioresMesesFer = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("ForCalcMedAvPrv").Value) Then
                mForCalcMedAvPrv = CShort(mDset.Fields("ForCalcMedAvPrv").Value)
            Else
                mForCalcMedAvPrv = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("ForApurBaseAvPrv").Value) Then
                mForApurBaseAvPrv = CShort(mDset.Fields("ForApurBaseAvPrv").Value)
            Else
                mForApurBaseAvPrv = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("QtdeMesesAvPrv").Value) Then
                mQtdeMesesAvPrv = CShort(mDset.Fields("QtdeMesesAvPrv").Value)
            Else
                mQtdeMesesAvPrv = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("MaioresMesesAvPrv").Value) Then
                mMaioresMesesAvPrv = CShort(mDset.Fields("MaioresMesesAvPrv").Value)
            Else
                mMaioresMesesAvPrv = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("PIS").Value) Then
                mPIS = CStr(mDset.Fields("PIS").Value)
            Else
                mPIS = ""
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("CPF").Value) Then
                mCPF = CStr(mDset.Fields("CPF").Value)
            Else
                mCPF = ""
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("NomeColaborador").Value) Then
                mNomeColaborador = CStr(mDset.Fields("NomeColaborador").Value)
            Else
                mNomeColaborador = ""
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("DataNascimento").Value) Then
                mDataNascimento = CStr(mDset.Fields("DataNascimento").Value)
            Else
                mDataNascimento = ""
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("DataAdmissao").Value) Then
                mDataAdmissao = CStr(mDset.Fields("DataAdmissao").Value)
            Else
                mDataAdmissao = ""
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("DataRescisao").Value) Then
                mDataRescisao = CStr(mDset.Fields("DataRescisao").Value)
            Else
                mDataRescisao = ""
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("TpInscrEmpr").Value) Then
                mTpInscrEmpr = CShort(mDset.Fields("TpInscrEmpr").Value)
            Else
                mTpInscrEmpr = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("InscrEmpr").Value) Then
                mInscrEmpr = CStr(mDset.Fields("InscrEmpr").Value)
            Else
                mInscrEmpr = ""
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("TpInscrTom").Value) Then
                mTpInscrTom = CShort(mDset.Fields("TpInscrTom").Value)
            Else
                mTpInscrTom = 0
            End If
            If Not VB6VariantMethods.IsNull6(mDset.Fields("InscrTom").Value) Then
                mInscrTom = CStr(mDset.Fields("InscrTom").Value)
            Else
                mInscrTom = ""
            End If
            ' Read as Double so fractional day counts survive in the field.
            If Not VB6VariantMethods.IsNull6(mDset.Fields("NroDiasAviso").Value) Then
                mNroDiasAviso = CDbl(mDset.Fields("NroDiasAviso").Value)
            Else
                mNroDiasAviso = 0
            End If

            ' Set only after every column was copied.
            mRetorno = 0 'Tudo OK!

        End If
        Exit Sub

Trata_Erro:
        ' The fields already copied keep their new values while the rest keep the old ones, so a
        ' Retorno of 2 means the object holds a mix of two rows.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: MoveDados", 0)
        mRetorno = 2
    End Sub


	''' <summary>
	''' Deletes the row matching the current key without consulting BuscaChave or the connection
	''' checks the queries make; a missing connection fails inside Execute and reaches Trata_Erro.
	''' </summary>
	Public Sub Exclui()

        'Exclui o objeto
		Dim sSQL As String = ""
        On Error GoTo Trata_Erro

        'Monta o SQL
        sSQL = "DELETE FROM HOMOLOG_HEADER"

        'Filtra pela chave
        sSQL = sSQL & " WHERE "

        ' The same four-column key used by every other statement, so Exclui removes what MontaSet
        ' or BuscaChave would find.
        sSQL = sSQL & " CodEmpresa =$[" & oLib.CR_fCheckTexto(mCodEmpresa) & "]"
        sSQL = sSQL & " AND CodPessoa = %" & mCodPessoa
        sSQL = sSQL & " AND Competencia = %" & mCompetencia
        sSQL = sSQL & " AND TipoRescisao = %" & mTipoRescisao

        With oSQL
            If Not .CR_Traduz(sSQL, False) Then
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, MsgBoxStyle.Critical, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            Else
                'Executa o SQL
                mCnx.Execute(.CR_SQLGerado, , ADODB.CommandTypeEnum.adCmdUnspecified)
            End If
        End With

        ' Retorno is 0 even when no row matched, since the affected count is not examined.
        mRetorno = 0 'Tudo OK!

        Exit Sub

Trata_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, MsgBoxStyle.Critical, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
	''' <summary>
	''' Advances the recordset opened by MontaSet and loads the next row. Retorno 1 marks the end
	''' and tells callers to stop looping.
	''' </summary>
	Public Sub LeProximo()

        ' Runtime errors are skipped rather than reported, so a failing MoveNext shows up only
        ' through the EOF test or through sMoveDados.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1 'Nao ha dados
            Exit Sub
        End If

        ' MontaSet already loaded the first row, so the step must come before the load; otherwise
        ' the first row would be loaded twice.
        mDset.MoveNext()
        If mDset.EOF Then
            mRetorno = 1 'Nao ha dados
            Exit Sub
        Else
            'Move os dados para o Objeto
            Call sMoveDados()
        End If

    End Sub

	''' <summary>
	''' Called at the end of New after the fields get their starting values.
	''' </summary>
	Private Sub Class_Initialize_VB6()
		'Valores default de todas as propriedades (se existirem)
	End Sub

    ''' <summary>
    ''' The recordset is closed and the references dropped here. The caller's connection stays open.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        'Encerra todos os objetos instanciados para o objeto

        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub
	''' <summary>
	''' Only the text fields listed here start as ""; the date strings stay unset, which Salva's
	''' Trim tests treat as empty and write as NULL.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mChaveExiste = False
		mBuscaChave = False
		mCnx = Nothing
		mDset = Nothing
		' -1 keeps MontaSet and BuscaChave refusing to run until BDClasse is assigned.
		mTipoBanco = -1
		mCodEmpresa = ""
		mHoraGeracao = ""
		mChaveAgrupamento = ""
		mPIS = ""
		mCPF = ""
		mNomeColaborador = ""
        mInscrEmpr = ""
        mInscrTom = ""
		Class_Initialize_VB6()
	End Sub
    ''' <summary>
    ''' Cleanup runs here and the finalizer is suppressed, so calling Dispose is the way the
    ''' recordset gets closed.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not examined; both paths run the same cleanup.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
