' Reads and writes rows of the GRATIF_VALOR table through an ADO connection handed in via BD,
' keyed by company, table code, effective date and gratificacao code. Callers fill the key
' properties, then call MontaSet to open a recordset and load its first row into the properties,
' LeProximo to step through further rows, Salva to insert or update from the properties, or Exclui
' to delete. Each call reports its outcome in Retorno rather than raising: 0 on success, 1 when no
' row is found or the cursor is past the end, 2 after an error has been passed to CR_TrataErros,
' plus 15 and 45 from Salva. The open recordset is kept between MontaSet and LeProximo and is
' closed on the next MontaSet or on Dispose.
Imports ADODB
Imports CR77Lib
Imports VBLibrary

Friend Class o76TabGratValores
    Implements IDisposable

    ''' <summary>
    ''' Caller-supplied connection; every query in the class runs on it, and MontaSet refuses to run
    ''' while it is Nothing.
    ''' </summary>
    Dim mvarCn As Connection
    ''' <summary>
    ''' Cursor opened by MontaSet and advanced by LeProximo; its current row is what sMoveDados
    ''' copies into the mgvl fields.
    ''' </summary>
    Dim mvarDset As Recordset
    Dim mvarRetorno As Short
    ''' <summary>
    ''' When False, MontaSet narrows the query to the single CodGratificacao; when True it returns
    ''' every matching code in code order for LeProximo to walk.
    ''' </summary>
    Dim mvarTotalSet As Boolean
    ''' <summary>
    ''' Passed unchanged to the oLib date formatting calls alongside each date value.
    ''' </summary>
    Dim mvarTipoBanco As Short

    Dim mgvlCodEmpresa As String
    Dim mgvlCodTabela As String
    ''' <summary>
    ''' Kept as Object so it can hold either a date read from the database or "" when the column is
    ''' NULL; Salva writes NULL when this trims to "".
    ''' </summary>
    Dim mgvlDataVigencia As Object
    Dim mgvlCodGratificacao As String
    Dim mgvlDenominacao As String
    Dim mgvlValorGratificacao As Double
    Dim mgvlCodCBO As String
    Dim mgvlIdFuncaoConfESocial As Short
    ''' <summary>
    ''' Switches MontaSet to a query that ignores CodTabela, takes every row effective on or before
    ''' DataVigencia and keeps only rows whose gvlIdFuncaoConfESocial is 1.
    ''' </summary>
    Dim mMontaS1040 As Boolean

    Public WriteOnly Property MontaS1040() As Boolean
        Set(PoData As Boolean)
            mMontaS1040 = PoData
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mgvlCodEmpresa
        End Get
        Set(ByVal Data As String)
            mgvlCodEmpresa = Data
        End Set
    End Property

    Public Property CodTabela() As String
        Get
            CodTabela = mgvlCodTabela
        End Get
        Set(ByVal Data As String)
            mgvlCodTabela = Data
        End Set
    End Property

    Public Property DataVigencia() As Object
        Get
            DataVigencia = mgvlDataVigencia
        End Get
        Set(ByVal Data As Object)
            mgvlDataVigencia = Data
        End Set
    End Property

    Public Property CodGratificacao() As String
        Get
            CodGratificacao = mgvlCodGratificacao
        End Get
        Set(ByVal Data As String)
            mgvlCodGratificacao = Data
        End Set
    End Property

    Public Property Denominacao() As String
        Get
            Denominacao = mgvlDenominacao
        End Get
        Set(ByVal Data As String)
            mgvlDenominacao = Data
        End Set
    End Property

    Public Property ValorGratificacao() As Double
        Get
            ValorGratificacao = mgvlValorGratificacao
        End Get
        Set(ByVal Data As Double)
            mgvlValorGratificacao = Data
        End Set
    End Property

    Public Property CodCBO() As String
        Get
            CodCBO = mgvlCodCBO
        End Get
        Set(ByVal Data As String)
            mgvlCodCBO = Data
        End Set
    End Property

    Public Property IdFuncaoConfESocial() As Short
        Get
            IdFuncaoConfESocial = mgvlIdFuncaoConfESocial
        End Get
        Set(ByVal Data As Short)
            mgvlIdFuncaoConfESocial = Data
        End Set
    End Property

    Public Property BD() As Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Data As Connection)
            ' Assigning a connection also turns TotalSet on, so a caller wanting a single-code
            ' lookup must set TotalSet to False after BD, not before.
            mvarCn = Data
            mvarTotalSet = True
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Data As Boolean)
            mvarTotalSet = Data
        End Set
    End Property

    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Data As Short)
            mvarTipoBanco = Data
        End Set
    End Property

    Public Sub MontaSet()
        Dim WSQL As String

        WSQL = ""
        ' Checked before the error handler is armed; the message box is shown and Retorno becomes
        ' 2 without touching the recordset.
        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oGratValores:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If
        On Error GoTo Trata_Erro
        ' Any recordset from a previous MontaSet is closed first so only one cursor is held per
        ' instance.
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If
        WSQL = "SELECT * FROM GRATIF_VALOR "
        ' Single quotes are doubled so the value stays inside the quoted SQL literal; the same is
        ' done for the string keys throughout the class.
        WSQL = WSQL & " WHERE gvlCodEmpresa = '" & Replace(mgvlCodEmpresa, "'", "''") & "'"

        ' In this mode several effective dates per code can match, and with TotalSet on the rows
        ' come back ordered only by code, so the dates for one code are in no set order.
        If mMontaS1040 Then
            WSQL = WSQL & " AND gvlDataVigencia <= " & oLib.CR_FormatData(mgvlDataVigencia, mvarTipoBanco)
            WSQL = WSQL & " AND gvlIdFuncaoConfESocial = 1"
        Else
            WSQL = WSQL & " AND gvlCodTabela = '" & Replace(mgvlCodTabela, "'", "''") & "'"
            WSQL = WSQL & " AND gvlDataVigencia = " & oLib.CR_FormatData(mgvlDataVigencia, mvarTipoBanco)
        End If

        If Not mvarTotalSet Then
            ' For example, with BD set and TotalSet then set to False, code A1 adds AND
            ' gvlCodGratificacao ='A1' and no ORDER BY.
            WSQL = WSQL & " AND gvlCodGratificacao ='" & Replace(mgvlCodGratificacao, "'", "''") & "'"
        Else
            WSQL = WSQL & " ORDER BY gvlCodGratificacao ASC"
        End If

        mvarDset = mvarCn.Execute(WSQL, , 0)

        'Testa se abriu

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If
        ' sMoveDados sets Retorno to 0 on success, so MontaSet itself never assigns 0.
        sMoveDados()
        Exit Sub

Trata_Erro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' pModo 1 means insert; any other value means update. The key is looked up first: an insert on
    ''' an existing key gives Retorno 15, an update on a missing key gives 45, and in both cases
    ''' nothing is written.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim WSQL As String
        Dim WModoInc As Short

        WSQL = ""

        On Error GoTo Trata_Erro

        'verifica se é inclusão ou alteração

        WSQL = "SELECT * FROM GRATIF_VALOR"
        WSQL = WSQL & " WHERE "
        WSQL = WSQL & " gvlCodEmpresa ='" & Replace(mgvlCodEmpresa, "'", "''") & "'"
        WSQL = WSQL & " AND gvlCodTabela ='" & Replace(mgvlCodTabela, "'", "''") & "'"
        WSQL = WSQL & " AND gvlDataVigencia = " & oLib.CR_FormatData(mgvlDataVigencia, mvarTipoBanco)
        WSQL = WSQL & " AND gvlCodGratificacao ='" & Replace(mgvlCodGratificacao, "'", "''") & "'"


        'Executa comando SQL
        Dim oRs As Recordset
        ' Opened only to test for existence; it is closed at Final on every path, including the
        ' error path through Resume Final.
        oRs = mvarCn.Execute(WSQL, , 0)

        If oRs.EOF Then
            'Se estiver Alterando (modo=2) ==> Erro! Registro Critico não existe!
            If pModo <> 1 Then
                mvarRetorno = 45
                GoTo Final
            Else
                WModoInc = 1 'Marca como registro não encontrado...
            End If
        Else
            'Se estiver Incluindo (modo=1) ==> Erro! Registro com Codigo ja Existente!
            If pModo = 1 Then
                mvarRetorno = 15
                GoTo Final
            Else
                WModoInc = 0 'Marca como registro encontrado...
            End If
        End If

        If WModoInc = 1 Then
            WSQL = "INSERT INTO GRATIF_VALOR("
            WSQL = WSQL & " gvlCodEmpresa,"
            WSQL = WSQL & " gvlCodTabela,"
            WSQL = WSQL & " gvlDataVigencia,"
            WSQL = WSQL & " gvlCodGratificacao,"
            WSQL = WSQL & " gvlDenominacao,"
            WSQL = WSQL & " gvlValorGratificacao,"
            WSQL = WSQL & " gvlCodCBO, gvlIdFuncaoConfESocial)"
            WSQL = WSQL & " VALUES ("
            WSQL = WSQL & "'" & Replace(mgvlCodEmpresa, "'", "''") & "',"
            WSQL = WSQL & "'" & Replace(mgvlCodTabela, "'", "''") & "',"

            ' An empty effective date is stored as NULL, while the lookup above and the UPDATE and
            ' DELETE filters pass the date through CR_FormatData.
            If Trim(mgvlDataVigencia) = "" Then
                WSQL = WSQL & "NULL" & ","
            Else
                WSQL = WSQL & oLib.CR_FormatDataEdit(mgvlDataVigencia, mvarTipoBanco, "") & ","
            End If
            WSQL = WSQL & "'" & Replace(mgvlCodGratificacao, "'", "''") & "',"
            ' Denominacao goes through CR_fCheckTexto rather than the quote doubling used for the
            ' codes.
            WSQL = WSQL & "'" & oLib.CR_fCheckTexto(mgvlDenominacao) & "',"
            ' CR_DesformatVlr turns the Double into the text placed unquoted in the statement.
            WSQL = WSQL & oLib.CR_DesformatVlr(mgvlValorGratificacao) & ","

            WSQL = WSQL & "'" & Replace(mgvlCodCBO, "'", "''") & "',"

            WSQL = WSQL & mgvlIdFuncaoConfESocial & ")"
        Else
            ' Only the non-key columns are updated; the four key columns are matched in the WHERE
            ' clause and never changed.
            WSQL = "UPDATE GRATIF_VALOR SET "
            WSQL = WSQL & "gvlDenominacao ='" & oLib.CR_fCheckTexto(mgvlDenominacao) & "',"
            WSQL = WSQL & "gvlValorGratificacao = " & oLib.CR_DesformatVlr(mgvlValorGratificacao)
            WSQL = WSQL & ",gvlCodCBO='" & Replace(mgvlCodCBO, "'", "''") & "'"
            WSQL = WSQL & ",gvlIdFuncaoConfESocial=" & mgvlIdFuncaoConfESocial

            WSQL = WSQL & " WHERE gvlCodEmpresa ='" & Replace(mgvlCodEmpresa, "'", "''") & "'"
            WSQL = WSQL & " AND gvlCodTabela ='" & Replace(mgvlCodTabela, "'", "''") & "'"
            WSQL = WSQL & " AND gvlDataVigencia = " & oLib.CR_FormatData(mgvlDataVigencia, mvarTipoBanco)
            WSQL = WSQL & " AND gvlCodGratificacao ='" & Replace(mgvlCodGratificacao, "'", "''") & "'"
        End If

        'Executa comando SQL
        mvarCn.Execute(WSQL, , -1)
        mvarRetorno = 0
' Reached on success, on the 15 and 45 rejections and after an error, so Retorno is already set
' here.
Final:
        If Not oRs Is Nothing Then
            oRs.Close()
        End If
        oRs = Nothing
        Exit Sub

Trata_Erro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2
        Resume Final
    End Sub

    ''' <summary>
    ''' Copies the current recordset row into the backing fields, turning NULL text columns into ""
    ''' and NULL numeric columns into 0. Retorno becomes 1 with no row, 0 after a full copy, and 2
    ''' if reading a field fails part-way, which can leave earlier fields already overwritten.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Trata_Erro
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("gvlCodEmpresa").Value) Then
            mgvlCodEmpresa = ""
        Else
            mgvlCodEmpresa = mvarDset.Fields("gvlCodEmpresa").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("gvlCodTabela").Value) Then
            mgvlCodTabela = ""
        Else
            mgvlCodTabela = mvarDset.Fields("gvlCodTabela").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("gvlDataVigencia").Value) Then
            mgvlDataVigencia = ""
        Else
            mgvlDataVigencia = mvarDset.Fields("gvlDataVigencia").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("gvlCodGratificacao").Value) Then
            mgvlCodGratificacao = ""
        Else
            mgvlCodGratificacao = mvarDset.Fields("gvlCodGratificacao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("gvlDenominacao").Value) Then
            mgvlDenominacao = ""
        Else
            mgvlDenominacao = mvarDset.Fields("gvlDenominacao").Value
        End If

        If VB6VariantMethods.IsNull6(mvarDset.Fields("gvlValorGratificacao").Value) Then
            mgvlValorGratificacao = 0
        Else
            ' The column value goes through CR_fFormataValor and is then converted with CDbl.
            mgvlValorGratificacao = CDbl(oLib.CR_fFormataValor(mvarDset.Fields("gvlValorGratificacao").Value))
        End If
        ' Concatenation with "" is used here instead of the IsNull6 test the other columns get.
        mgvlCodCBO = "" & mvarDset.Fields("gvlCodCBO").Value
        If VB6VariantMethods.IsNull6(mvarDset.Fields("gvlIdFuncaoConfESocial").Value) Then
            mgvlIdFuncaoConfESocial = 0
        Else
            mgvlIdFuncaoConfESocial = mvarDset.Fields("gvlIdFuncaoConfESocial").Value
        End If
        mvarRetorno = 0
        Exit Sub

Trata_Erro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes the row whose four key values match the properties; Retorno is 0 even when no row
    ''' matched, since the affected count is not checked.
    ''' </summary>
    Public Sub Exclui()
        Dim WSQL As String

        WSQL = ""

        On Error GoTo Trata_Erro
        WSQL = "DELETE FROM GRATIF_VALOR "
        WSQL = WSQL & " WHERE gvlCodEmpresa = '" & Replace(mgvlCodEmpresa, "'", "''") & "'"
        WSQL = WSQL & " AND gvlCodTabela = '" & Replace(mgvlCodTabela, "'", "''") & "'"
        WSQL = WSQL & " AND gvlDataVigencia = " & oLib.CR_FormatData(mgvlDataVigencia, mvarTipoBanco)
        WSQL = WSQL & " AND gvlCodGratificacao = '" & Replace(mgvlCodGratificacao, "'", "''") & "'"

        mvarCn.Execute(WSQL, , -1)

        mvarRetorno = 0
        Exit Sub

Trata_Erro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Needs a prior MontaSet, usually with TotalSet on; moves to the next row and loads it, or
    ''' sets Retorno to 1 at the end. Because of On Error Resume Next, a failed MoveNext does not
    ''' raise here.
    ''' </summary>
    Public Sub LeProximo()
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
    ''' DataVigencia is left Nothing, and the numeric fields keep their default of 0.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        mvarCn = Nothing
        mvarDset = Nothing
        mgvlCodEmpresa = ""
        mgvlCodTabela = ""
        mgvlCodGratificacao = ""
        mgvlDenominacao = ""
        mgvlCodCBO = ""
    End Sub
    Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Errors while closing are ignored so clean-up continues past a failed Close.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
        End If
        mvarDset = Nothing
        mvarCn = Nothing
    End Sub

    ''' <summary>
    ''' Closes the recordset and drops the references to it and the connection, without closing the connection.
    ''' Closing the connection assigned through BD is left to whoever assigned it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' disposing is not examined; the same clean-up runs whichever value is passed.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
