' Maps one row of ESO_GPS_COMPLEMENTO, keyed by company text, GPS code and competence, onto
' properties, and moves it to and from an ADO connection the caller supplies. The caller sets
' BDConexao and BDClasse and fills the key properties. It then calls MontaSet to load one row, or
' in total mode every GPS code of the company and competence, walked with LeProximo. Or it calls
' BuscaChave and then Salva, which inserts or updates depending on what BuscaChave found. Most
' statements carry $[, % and # markers and go through CR77Lib.oSQL.CR_Traduz, and the CR_SQLGerado
' text it produces is what runs; SalvaRetGer runs its text directly. MontaSet, LeProximo, Salva,
' SalvaRetGer and Exclui report their outcome through Retorno rather than raising, and errors are
' shown through CR77Lib.oErr.
Option Explicit On

Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoGpsComplemento : Implements IDisposable

    Private Const ctObj As String = "o77EsoGpsComplemento"

    ''' <summary>
    ''' Result of the last BuscaChave: True when the key row was found; Salva reads it to choose
    ''' UPDATE over INSERT.
    ''' </summary>
    Private mChaveExiste As Boolean
    ''' <summary>
    ''' Set True only when BuscaChave finished its query; Salva refuses to run while it is False, so
    ''' BuscaChave must be called first on each instance.
    ''' </summary>
    Private mBuscaChave As Boolean
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo; sMoveDados copies its current row
    ''' into the fields below.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Outcome code (eRetorno) of the last MontaSet, LeProximo, Salva, SalvaRetGer or Exclui;
    ''' BuscaChave leaves it untouched.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet drops the GPS-code filter and orders by egcCodGPS, so the recordset
    ''' holds every GPS code for the company and competence.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Database class from BDClasse; MontaSet and BuscaChave stop with an error while it is still
    ''' eTipoBanco.NaoEscolhido, the value New gives it.
    ''' </summary>
    Private mTipoBanco As Short

    Private megcCodEmpresa As String
    Private megcCodGPS As Short
    Private megcCompet As Integer
    Private megcExpRecBrutaExp12m As Double
    Private megcExpRecBrutaTot12m As Double
    Private megcExpVlrTribRecBruta As Double
    Private megcExpQtdMesesAtiv As Short
    Private megcExpPercReducaoLei11774 As Double
    Private megcAtcRecBrutaTotMes As Double
    Private megcAtcRecBrutaTotAno As Double
    Private megcAtcRecBrutaAtssMes As Double
    Private megcAtcRecBrutaAtssAno As Double
    Private megcAtcFatorMes As Double
    Private megcAtcFator13 As Double

    ''' <summary>
    ''' Filled only from the GPRS join in MontaSet's query and exposed read-only through
    ''' Denominacao.
    ''' </summary>
    Private mgrpDenominacao As String


    ''' <summary>
    ''' CodEmpresa, CodGPS and Compet form the key the queries filter on; sMoveDados overwrites them
    ''' from each row it loads.
    ''' </summary>
    Public Property CodEmpresa As String
        Get
            CodEmpresa = megcCodEmpresa
        End Get
        Set (pVlr As String)
            megcCodEmpresa = pVlr
        End Set
    End Property

    Public Property CodGPS As Short
        Get
            CodGPS = megcCodGPS
        End Get
        Set (pVlr As Short)
            megcCodGPS = pVlr
        End Set
    End Property

    Public Property Compet As Integer
        Get
            Compet = megcCompet
        End Get
        Set (pVlr As Integer)
            megcCompet = pVlr
        End Set
    End Property

    ''' <summary>
    ''' Sets all eleven value columns to zero for every GPS code of the current company and
    ''' competence, since egcCodGPS is not part of the WHERE clause; reports Sucesso or Erro through
    ''' Retorno.
    ''' </summary>
    Public Sub SalvaRetGer()
        Dim mSQL As String

        On Error GoTo L1

        mSQL = "UPDATE ESO_GPS_COMPLEMENTO SET "
            mSQL = mSQL & "egcExpRecBrutaExp12m = 0,"
            mSQL = mSQL & "egcExpRecBrutaTot12m = 0,"
            mSQL = mSQL & "egcExpVlrTribRecBruta = 0,"
            mSQL = mSQL & "egcExpQtdMesesAtiv = 0,"
            mSQL = mSQL & "egcExpPercReducaoLei11774 = 0,"
            mSQL = mSQL & "egcAtcRecBrutaTotMes = 0,"
            mSQL = mSQL & "egcAtcRecBrutaTotAno = 0,"
            mSQL = mSQL & "egcAtcRecBrutaAtssMes = 0,"
            mSQL = mSQL & "egcAtcRecBrutaAtssAno = 0,"
            mSQL = mSQL & "egcAtcFatorMes = 0,"
            mSQL = mSQL & "egcAtcFator13 = 0"
        mSQL = mSQL & " WHERE "
        ' This text is executed directly on mCnx without CR_Traduz, so the company code is quoted
        ' here with each apostrophe doubled: D'A becomes 'D''A'.
        mSQL = mSQL & " egcCodEmpresa ='" & Replace(megcCodEmpresa, "'", "''") & "'"
        mSQL = mSQL & " AND egcCompet = " & CStr(megcCompet)

        mCnx.Execute(mSQL)

        mRetorno = eRetorno.Sucesso

      L0:
        Exit Sub
      L1:
        ' Errors here go to CR_TrataErros instead of CR_ExibeErros; Resume L0 clears the handler
        ' so the sub exits normally with Retorno at Erro.
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mRetorno = eRetorno.Erro
        Resume L0

    End Sub

    ''' <summary>
    ''' The eleven value properties from here on are plain stores: Salva writes them, MontaSet
    ''' zeroes them and sMoveDados fills them from the current row.
    ''' </summary>
    Public Property ExpRecBrutaExp12m As Double
        Get
            ExpRecBrutaExp12m = megcExpRecBrutaExp12m
        End Get
        Set (pVlr As Double)
            megcExpRecBrutaExp12m = pVlr
        End Set
    End Property

    Public Property ExpRecBrutaTot12m As Double
        Get
            ExpRecBrutaTot12m = megcExpRecBrutaTot12m
        End Get
        Set (pVlr As Double)
            megcExpRecBrutaTot12m = pVlr
        End Set
    End Property

    Public Property ExpVlrTribRecBruta As Double
        Get
            ExpVlrTribRecBruta = megcExpVlrTribRecBruta
        End Get
        Set (pVlr As Double)
            megcExpVlrTribRecBruta = pVlr
        End Set
    End Property

    Public Property ExpQtdMesesAtiv As Short
        Get
            ExpQtdMesesAtiv = megcExpQtdMesesAtiv
        End Get
        Set (pVlr As Short)
            megcExpQtdMesesAtiv = pVlr
        End Set
    End Property

    Public Property ExpPercReducaoLei11774 As Double
        Get
            ExpPercReducaoLei11774 = megcExpPercReducaoLei11774
        End Get
        Set (pVlr As Double)
            megcExpPercReducaoLei11774 = pVlr
        End Set
    End Property

    Public Property AtcRecBrutaTotMes As Double
        Get
            AtcRecBrutaTotMes = megcAtcRecBrutaTotMes
        End Get
        Set (pVlr As Double)
            megcAtcRecBrutaTotMes = pVlr
        End Set
    End Property

    Public Property AtcRecBrutaTotAno As Double
        Get
            AtcRecBrutaTotAno = megcAtcRecBrutaTotAno
        End Get
        Set (pVlr As Double)
            megcAtcRecBrutaTotAno = pVlr
        End Set
    End Property

    Public Property AtcRecBrutaAtssMes As Double
        Get
            AtcRecBrutaAtssMes = megcAtcRecBrutaAtssMes
        End Get
        Set (pVlr As Double)
            megcAtcRecBrutaAtssMes = pVlr
        End Set
    End Property

    Public Property AtcRecBrutaAtssAno As Double
        Get
            AtcRecBrutaAtssAno = megcAtcRecBrutaAtssAno
        End Get
        Set (pVlr As Double)
            megcAtcRecBrutaAtssAno = pVlr
        End Set
    End Property

    Public Property AtcFatorMes As Double
        Get
            AtcFatorMes = megcAtcFatorMes
        End Get
        Set (pVlr As Double)
            megcAtcFatorMes = pVlr
        End Set
    End Property

    Public Property AtcFator13 As Double
        Get
            AtcFator13 = megcAtcFator13
        End Get
        Set (pVlr As Double)
            megcAtcFator13 = pVlr
        End Set
    End Property

    Public Property BDConexao As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set (pVlr As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = pVlr
            ' Assigning a connection also turns total mode on, so a caller that wants a single GPS
            ' code from MontaSet must set TotalSet to False after, not before, setting BDConexao.
            mTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet As Boolean
        Set (pVlr As Boolean)
            mTotalSet = pVlr
        End Set
    End Property

    Public WriteOnly Property BDClasse As Short
        Set (pVlr As Short)
            mTipoBanco = pVlr
        End Set
    End Property

    Public WriteOnly Property OrdemSet As Short
        Set (pVlr As Short)
            mOrdemSet = pVlr
        End Set
    End Property

    ''' <summary>
    ''' Loads the first matching row into the properties; without a connection or a database class
    ''' it reports Erro without querying.
    ''' </summary>
    Public Sub MontaSet()
        Dim mSQL As String
        Dim oSQL As CRSql80.CRSql

        On Error GoTo L0

        mSQL = ""

        If mCnx Is Nothing Then

            CR77Lib.oErr.CR_ExibeErros(eErroBasico.CONEXAO_INEXISTENTE, "", eTipoMsg.msgErro, "Método: MontaSet", eTipoBasico.tpSimples)

            mRetorno = eRetorno.Erro

            Exit Sub

        End If

        If mTipoBanco = eTipoBanco.NaoEscolhido Then

            CR77Lib.oErr.CR_ExibeErros(eErroBasico.SQL_CLASSE_BD_INEXISTENTE, "", eTipoMsg.msgErro, "Método: MontaSet", eTipoBasico.tpSimples)

            mRetorno = eRetorno.Erro

            Exit Sub

        End If

        ' Any earlier recordset is dropped so LeProximo never walks rows from a previous call.
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' novos
        megcExpRecBrutaExp12m = 0
        ' Value fields are zeroed before the query, so a NaoExiste result leaves them at 0 while
        ' the key fields and Denominacao keep what they held.
        megcExpRecBrutaTot12m = 0
        megcExpVlrTribRecBruta = 0
        megcExpQtdMesesAtiv = 0
        megcExpPercReducaoLei11774 = 0
        megcAtcRecBrutaTotMes = 0
        megcAtcRecBrutaTotAno = 0
        megcAtcRecBrutaAtssMes = 0
        megcAtcRecBrutaAtssAno = 0
        megcAtcFatorMes = 0
        megcAtcFator13 = 0

        ' Joins GPRS on company and GPS code to pick up grpDenominacao; a complement row whose GPS
        ' code has no matching GPRS row is not returned.
        mSQL = "SELECT * FROM GPRS, ESO_GPS_COMPLEMENTO"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " egcCodEmpresa =$[" & megcCodEmpresa & "]"
        mSQL = mSQL & " AND egcCodEmpresa =grpCodEmpresa"
        mSQL = mSQL & " AND egcCodgps =grpCodGrps"
        mSQL = mSQL & " AND egcCompet = %" & CStr(megcCompet)

        ' Example: with TotalSet False, CodGPS 3 and Compet 5 the text ends " AND egcCompet = %5
        ' AND egcCodGPS = %3" and only that key comes back; with TotalSet True it ends " ORDER BY
        ' egcCodGPS ASC" and LeProximo walks the codes in ascending order.
        If Not mTotalSet Then
            mSQL = mSQL & " AND egcCodGPS = %" & CStr(megcCodGPS)
        Else
            mSQL = mSQL & " ORDER BY egcCodGPS ASC"
        End If

        oSQL = CR77Lib.oSQL

        ' When CR_Traduz fails, its message and generated text are shown and nothing is executed.
        If oSQL.CR_Traduz(mSQL, False) Then
            mDset = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            CR77Lib.oErr.CR_ExibeErros(eErroBasico.SQL_ERRO_FINANCEIRO, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, eTipoMsg.msgErro, "Método: MontaSet", eTipoBasico.tpAlerta)
            mRetorno = eRetorno.Erro
            Exit Sub
        End If

        oSQL = Nothing

        ' An empty result is reported as NaoExiste, not as an error.
        If mDset.EOF Then

            mRetorno = eRetorno.NaoExiste

            Exit Sub

        End If

        ' sMoveDados sets Retorno to Sucesso or Erro for this first row.
        Call sMoveDados()

        Exit Sub

      L0:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, eTipoMsg.msgErro, "Método: MontaSet")
        mRetorno = eRetorno.Erro

    End Sub

    Public ReadOnly Property Denominacao As String
        Get
            Denominacao = mgrpDenominacao
        End Get
    End Property

    ''' <summary>
    ''' Tells whether a row exists for the full key and records the answer for Salva. It returns
    ''' False both when the row is missing and on any failure; only mBuscaChave tells these apart,
    ''' being True only when the query actually ran.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim mSQL As String
        Dim oSQL As CRSql80.CRSql
        Dim dSet As ADODB.Recordset

        On Error GoTo L2

        mSQL = ""
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then

            CR77Lib.oErr.CR_ExibeErros(eErroBasico.CONEXAO_INEXISTENTE, "", eTipoMsg.msgErro, "Método: BuscaChave", eTipoBasico.tpSimples)

            Exit Function

        End If

        If mTipoBanco = eTipoBanco.NaoEscolhido Then

            CR77Lib.oErr.CR_ExibeErros(eErroBasico.SQL_CLASSE_BD_INEXISTENTE, "", eTipoMsg.msgErro, "Método: BuscaChave", eTipoBasico.tpSimples)

            Exit Function

        End If

        mSQL = "SELECT * FROM ESO_GPS_COMPLEMENTO"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " egcCodEmpresa =$[" & megcCodEmpresa & "]"
        mSQL = mSQL & " AND egcCodGPS = %" & CStr(megcCodGPS)
        mSQL = mSQL & " AND egcCompet = %" & CStr(megcCompet)

        oSQL = CR77Lib.oSQL

        If oSQL.CR_Traduz(mSQL, False) Then
            dSet = mCnx.Execute(oSQL.CR_SQLGerado, , 0)
        Else
            CR77Lib.oErr.CR_ExibeErros(eErroBasico.SQL_ERRO_FINANCEIRO, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, eTipoMsg.msgErro, "Método: BuscaChave", eTipoBasico.tpAlerta)
            ' Jumping to L1 skips setting mBuscaChave, so a translation failure also keeps Salva
            ' from running.
            GoTo L1
        End If

        oSQL = Nothing

        If dSet.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        mBuscaChave = True

      ' Both the normal path and the error handler end here so the local recordset is closed;
      ' unlike mDset, nothing needs it afterwards.
      L1:
        FechaRecordset(dSet)
        dSet = Nothing
        Exit Function

      L2:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, eTipoMsg.msgErro, "Método: BuscaChave")
        mBuscaChave = False
        BuscaChave = False
        Resume L1

    End Function

    ''' <summary>
    ''' Writes the property values for the current key: INSERT of all fourteen columns when
    ''' BuscaChave found no row, otherwise UPDATE of the eleven value columns.
    ''' </summary>
    Public Sub Salva(pModo As Short)
        Dim mSQL As String
        Dim oSQL As CRSql80.CRSql
        Dim mLocal As Short

        On Error GoTo L2

        mSQL = ""

        If Not mBuscaChave Then

            CR77Lib.oErr.CR_ExibeErros(eErroBasico.CLASSE_SEM_BUSCACHAVE, "", eTipoMsg.msgErro, "Método: Salva", eTipoBasico.tpSimples)

            mRetorno = eRetorno.Erro

            Exit Sub

        End If

        ' mLocal keeps the choice (1 insert, 0 update) so a retry from the error handler at L0
        ' rebuilds the same kind of statement.
        If Not mChaveExiste Then
            mLocal = 1
        Else
            mLocal = 0
        End If

      L0:
        If mLocal = 1 Then

            mSQL = "INSERT INTO ESO_GPS_COMPLEMENTO("
                mSQL = mSQL & "egcCodEmpresa,"
                mSQL = mSQL & "egcCodGPS,"
                mSQL = mSQL & "egcCompet,"
                mSQL = mSQL & "egcExpRecBrutaExp12m,"
                mSQL = mSQL & "egcExpRecBrutaTot12m,"
                mSQL = mSQL & "egcExpVlrTribRecBruta,"
                mSQL = mSQL & "egcExpQtdMesesAtiv,"
                mSQL = mSQL & "egcExpPercReducaoLei11774,"
                mSQL = mSQL & "egcAtcRecBrutaTotMes,"
                mSQL = mSQL & "egcAtcRecBrutaTotAno,"
                mSQL = mSQL & "egcAtcRecBrutaAtssMes,"
                mSQL = mSQL & "egcAtcRecBrutaAtssAno,"
                mSQL = mSQL & "egcAtcFatorMes,"
                mSQL = mSQL & "egcAtcFator13)"
            mSQL = mSQL & " VALUES ("
            ' Text values are wrapped in $[ ], Short and Integer values prefixed with % and Double
            ' values with #, matching the markers the other queries hand to CR_Traduz.
            mSQL = mSQL & "$[" & megcCodEmpresa & "],"
            mSQL = mSQL & "%" & CStr(megcCodGPS) & ","
            mSQL = mSQL & "%" & CStr(megcCompet) & ","
            mSQL = mSQL & "#" & CStr(megcExpRecBrutaExp12m) & ","
            mSQL = mSQL & "#" & CStr(megcExpRecBrutaTot12m) & ","
            mSQL = mSQL & "#" & CStr(megcExpVlrTribRecBruta) & ","
            mSQL = mSQL & "%" & CStr(megcExpQtdMesesAtiv) & ","
            mSQL = mSQL & "#" & CStr(megcExpPercReducaoLei11774) & ","
            mSQL = mSQL & "#" & CStr(megcAtcRecBrutaTotMes) & ","
            mSQL = mSQL & "#" & CStr(megcAtcRecBrutaTotAno) & ","
            mSQL = mSQL & "#" & CStr(megcAtcRecBrutaAtssMes) & ","
            mSQL = mSQL & "#" & CStr(megcAtcRecBrutaAtssAno) & ","
            mSQL = mSQL & "#" & CStr(megcAtcFatorMes) & ","
            mSQL = mSQL & "#" & CStr(megcAtcFator13) & ")"

        Else

            mSQL = "UPDATE ESO_GPS_COMPLEMENTO SET "
                mSQL = mSQL & "egcExpRecBrutaExp12m = #" & CStr(megcExpRecBrutaExp12m) & ","
                mSQL = mSQL & "egcExpRecBrutaTot12m = #" & CStr(megcExpRecBrutaTot12m) & ","
                mSQL = mSQL & "egcExpVlrTribRecBruta = #" & CStr(megcExpVlrTribRecBruta) & ","
                mSQL = mSQL & "egcExpQtdMesesAtiv = %" & CStr(megcExpQtdMesesAtiv) & ","
                mSQL = mSQL & "egcExpPercReducaoLei11774 = #" & CStr(megcExpPercReducaoLei11774) & ","
                mSQL = mSQL & "egcAtcRecBrutaTotMes = #" & CStr(megcAtcRecBrutaTotMes) & ","
                mSQL = mSQL & "egcAtcRecBrutaTotAno = #" & CStr(megcAtcRecBrutaTotAno) & ","
                mSQL = mSQL & "egcAtcRecBrutaAtssMes = #" & CStr(megcAtcRecBrutaAtssMes) & ","
                mSQL = mSQL & "egcAtcRecBrutaAtssAno = #" & CStr(megcAtcRecBrutaAtssAno) & ","
                mSQL = mSQL & "egcAtcFatorMes = #" & CStr(megcAtcFatorMes) & ","
                mSQL = mSQL & "egcAtcFator13 = #" & CStr(megcAtcFator13)
            mSQL = mSQL & " WHERE "
            mSQL = mSQL & " egcCodEmpresa =$[" & megcCodEmpresa & "]"
            mSQL = mSQL & " AND egcCodGPS = %" & CStr(megcCodGPS)
            mSQL = mSQL & " AND egcCompet = %" & CStr(megcCompet)

        End If

        oSQL = CR77Lib.oSQL

        If oSQL.CR_Traduz(mSQL, False) Then
            mCnx.Execute(oSQL.CR_SQLGerado)
        Else
            CR77Lib.oErr.CR_ExibeErros(eErroBasico.SQL_ERRO_FINANCEIRO, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, eTipoMsg.msgErro, "Método: Salva", eTipoBasico.tpAlerta)
            mRetorno = eRetorno.Erro
            Exit Sub
        End If

        oSQL = Nothing

        mRetorno = eRetorno.Sucesso

      L1:
        Exit Sub

      L2:
        ' When CR_ExibeErros returns 4, control goes back to L0 and the statement is rebuilt and
        ' executed again; any other result records Erro and leaves through L1.
        If CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, eTipoMsg.msgErro, "Método: Salva") = 4 Then Resume L0
        mRetorno = eRetorno.Erro
        Resume L1

    End Sub

    ''' <summary>
    ''' Copies the current row of mDset into every field, turning each Null into 0 or an empty
    ''' string, with Double columns passed through CR_fFormataValor. It reads grpDenominacao, a
    ''' column only MontaSet's GPRS join provides.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo L0

        ' Both guards report NaoExiste, so an unopened recordset and a read past the last row look
        ' the same to the caller.
        If mDset Is Nothing Then

            mRetorno = eRetorno.NaoExiste

            Exit Sub

        End If

        If mDset.EOF Then

            mRetorno = eRetorno.NaoExiste

            Exit Sub

        End If

        If IsNull6(mDset.Fields("egcCodEmpresa").Value) Then
            megcCodEmpresa = ""
        Else
            megcCodEmpresa = mDset.Fields("egcCodEmpresa").Value
        End If

        If IsNull6(mDset.Fields("egcCodGPS").Value) Then
            megcCodGPS = 0
        Else
            megcCodGPS = mDset.Fields("egcCodGPS").Value
        End If

        If IsNull6(mDset.Fields("egcCompet").Value) Then
            megcCompet = 0
        Else
            megcCompet = mDset.Fields("egcCompet").Value
        End If

        If IsNull6(mDset.Fields("egcExpRecBrutaExp12m").Value) Then
            megcExpRecBrutaExp12m = 0
        Else
            megcExpRecBrutaExp12m = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("egcExpRecBrutaExp12m").Value)
        End If

        If IsNull6(mDset.Fields("egcExpRecBrutaTot12m").Value) Then
            megcExpRecBrutaTot12m = 0
        Else
            megcExpRecBrutaTot12m = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("egcExpRecBrutaTot12m").Value)
        End If

        If IsNull6(mDset.Fields("egcExpVlrTribRecBruta").Value) Then
            megcExpVlrTribRecBruta = 0
        Else
            megcExpVlrTribRecBruta = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("egcExpVlrTribRecBruta").Value)
        End If

        If IsNull6(mDset.Fields("egcExpQtdMesesAtiv").Value) Then
            megcExpQtdMesesAtiv = 0
        Else
            megcExpQtdMesesAtiv = mDset.Fields("egcExpQtdMesesAtiv").Value
        End If

        If IsNull6(mDset.Fields("egcExpPercReducaoLei11774").Value) Then
            megcExpPercReducaoLei11774 = 0
        Else
            megcExpPercReducaoLei11774 = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("egcExpPercReducaoLei11774").Value)
        End If

        If IsNull6(mDset.Fields("egcAtcRecBrutaTotMes").Value) Then
            megcAtcRecBrutaTotMes = 0
        Else
            megcAtcRecBrutaTotMes = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("egcAtcRecBrutaTotMes").Value)
        End If

        If IsNull6(mDset.Fields("egcAtcRecBrutaTotAno").Value) Then
            megcAtcRecBrutaTotAno = 0
        Else
            megcAtcRecBrutaTotAno = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("egcAtcRecBrutaTotAno").Value)
        End If

        If IsNull6(mDset.Fields("egcAtcRecBrutaAtssMes").Value) Then
            megcAtcRecBrutaAtssMes = 0
        Else
            megcAtcRecBrutaAtssMes = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("egcAtcRecBrutaAtssMes").Value)
        End If

        If IsNull6(mDset.Fields("egcAtcRecBrutaAtssAno").Value) Then
            megcAtcRecBrutaAtssAno = 0
        Else
            megcAtcRecBrutaAtssAno = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("egcAtcRecBrutaAtssAno").Value)
        End If

        If IsNull6(mDset.Fields("egcAtcFatorMes").Value) Then
            megcAtcFatorMes = 0
        Else
            megcAtcFatorMes = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("egcAtcFatorMes").Value)
        End If

        If IsNull6(mDset.Fields("egcAtcFator13").Value) Then
            megcAtcFator13 = 0
        Else
            megcAtcFator13 = CR77Lib.oLib.CR_fFormataValor(mDset.Fields("egcAtcFator13").Value)
        End If

        If IsNull6(mDset.Fields("grpDenominacao").Value) Then
            mgrpDenominacao = ""
        Else
            mgrpDenominacao = mDset.Fields("grpDenominacao").Value
        End If

        mRetorno = eRetorno.Sucesso

        Exit Sub

      L0:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, eTipoMsg.msgErro, "Método: MoveDados")
        mRetorno = eRetorno.Erro

    End Sub

    ''' <summary>
    ''' Deletes the row matching the full key. A missing connection fails at Execute and ends as
    ''' Erro through the handler, and a key with no row still reports Sucesso because the
    ''' affected-row count is not checked.
    ''' </summary>
    Public Sub Exclui()
        Dim mSQL As String
        Dim oSQL As CRSql80.CRSql

        On Error GoTo L0

        mSQL = "DELETE FROM ESO_GPS_COMPLEMENTO"
        mSQL = mSQL & " WHERE "
        mSQL = mSQL & " egcCodEmpresa =$[" & megcCodEmpresa & "]"
        mSQL = mSQL & " AND egcCodGPS = %" & CStr(megcCodGPS)
        mSQL = mSQL & " AND egcCompet = %" & CStr(megcCompet)

        oSQL = CR77Lib.oSQL

        If oSQL.CR_Traduz(mSQL, False) Then
            mCnx.Execute(oSQL.CR_SQLGerado)
        Else
            CR77Lib.oErr.CR_ExibeErros(eErroBasico.SQL_ERRO_FINANCEIRO, oSQL.CR_MsgErro & vbNewLine & oSQL.CR_SQLGerado, eTipoMsg.msgErro, "Método: Exclui", eTipoBasico.tpAlerta)
            mRetorno = eRetorno.Erro
            Exit Sub
        End If

        oSQL = Nothing

        mRetorno = eRetorno.Sucesso

        Exit Sub

      L0:
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, eTipoMsg.msgErro, "Método: Exclui")
        mRetorno = eRetorno.Erro

    End Sub

    ''' <summary>
    ''' Advances MontaSet's recordset and loads the next row. Example: with three rows in total
    ''' mode, MontaSet loads the first, two calls load the second and third, and a third call
    ''' reports NaoExiste while the properties keep the third row's values.
    ''' </summary>
    Public Sub LeProximo()

        ' With Resume Next a failing MoveNext does not stop the sub; it falls through to the EOF
        ' test.
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = eRetorno.NaoExiste
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = eRetorno.NaoExiste
            Exit Sub
        End If

        Call sMoveDados()

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' This closes the recordset and drops the references. The connection is not closed, so it stays open for the
    ''' code that passed it in.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing

    End Sub

#Region "Construtores adicionados"

    ''' <summary>
    ''' Starts with no connection, no key search and the database class unset, so BDConexao and
    ''' BDClasse must be assigned before MontaSet or BuscaChave will query.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = eTipoBanco.NaoEscolhido

        megcCodEmpresa = ""

        mgrpDenominacao = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs Class_Terminate_VB6 whatever the value of disposing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

    ''' <summary>
    ''' GC.SuppressFinalize tells the runtime that no finalization is needed once this cleanup has
    ''' run.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
