' Maps one row of SAU_CAD_RISCO onto a set of properties, and reads, writes or deletes that row
' through an ADODB connection given through BD. The row is keyed by company code, group code and
' risk code. MontaSet opens a cursor for either one key or, when TotalSet is on, every row of the
' company, and copies the current row into the fields through sMoveDados; LeProximo then advances
' that cursor. Salva needs BuscaChave to run first, because the existence flag BuscaChave records
' decides between INSERT and UPDATE. Results come back through Retorno rather than exceptions, and
' fBuscaRscFisico reads one numeric column of any row without touching the loaded fields.
Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class oSauCadRiscoNew
    Implements IDisposable
    ''' <summary>
    ''' Holds whether the last completed BuscaChave found a row. Salva uses it to choose between
    ''' insert and update, so it describes the key as it was at that call, not any key assigned
    ''' afterwards.
    ''' </summary>
    Private mvarChaveExiste As Boolean
    ''' <summary>
    ''' Becomes True when BuscaChave runs its query without error, whatever the answer, and False
    ''' when that query fails. Salva refuses to run while it is False, and nothing resets it after a
    ''' save, so one BuscaChave permits repeated saves.
    ''' </summary>
    Private mvarBuscaChave As Boolean
    Private mvarCn As Connection
    ''' <summary>
    ''' Cursor opened by MontaSet and shared with LeProximo and sMoveDados. It stays assigned, even
    ''' at EOF, until the next MontaSet or disposal closes it.
    ''' </summary>
    Private mvarDset As Recordset

    ''' <summary>
    ''' Status of the last operation, read through Retorno: 0 is success, 1 is no row or end of
    ''' cursor, 2 is an error or missing setup, and 15 and 45 are Salva's key mismatches.
    ''' </summary>
    Private mvarRetorno As Short
    ''' <summary>
    ''' When True, MontaSet lists every row of the company instead of the single key.
    ''' </summary>
    Private mvarTotalSet As Boolean
    Private mvarOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 in New. The query methods compare it only against -1, so any other value lets
    ''' them proceed.
    ''' </summary>
    Private mvarTipoBanco As Short
    Private mvarPackAtual As Integer

    '---------------------------------------------------------------------
    'Variáveis dos Campos
    '---------------------------------------------------------------------
    Private msrsCodEmpresa As String
    ''' <summary>
    ''' Together with msrsCodEmpresa and msrsCodRisco this forms the key used by every WHERE clause
    ''' in the class. The two numeric key fields are concatenated into the SQL as plain numbers.
    ''' </summary>
    Private msrsCodGrupoRisco As Short
    Private msrsCodRisco As Short
    Private msrsDenominacao As String
    Private msrsTipoAgente As Short
    Private msrsDescricao As String
    Private msrsIdRuido As Short
    Private msrsIdCalor As Short
    ''' <summary>
    ''' Loaded from the row only when the pack number is 24; on other packs it keeps whatever was
    ''' last assigned. An INSERT writes it on every pack.
    ''' </summary>
    Private msrsHabilitado As Short
    Private msrsIdRadiacao As Short
    Private msrsIdUmidade As Short
    Private msrsIdVibracao As Short
    Private msrsIdPressao As Short
    Private msrsCodAgente As String
    Private msrsCodAgenteInsPerPen As String
    Private msrsCodAgenteAposEsp As String
    Private msrsIdCalorFrio As Short
    Private msrsTpAval As Short
    Private msrsUnMed As Short

    ''' <summary>
    ''' Empty until assigned. Its single quotes are doubled before it enters any SQL, so a value
    ''' such as a'b is sent as 'a''b'.
    ''' </summary>
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = msrsCodEmpresa
        End Get
        Set(ByVal Value As String)
            msrsCodEmpresa = Value
        End Set
    End Property

    Public Property codAgente() As String
        Get
            codAgente = msrsCodAgente
        End Get
        Set(ByVal Value As String)
            msrsCodAgente = Value
        End Set
    End Property

    Public Property CodAgenteInsPerPen() As String
        Get
            CodAgenteInsPerPen = msrsCodAgenteInsPerPen
        End Get
        Set(ByVal Value As String)
            msrsCodAgenteInsPerPen = Value
        End Set
    End Property
    Public Property CodAgenteAposEsp() As String
        Get
            CodAgenteAposEsp = msrsCodAgenteAposEsp
        End Get
        Set(ByVal Value As String)
            msrsCodAgenteAposEsp = Value
        End Set
    End Property

    Public Property CodGrupoRisco() As Short
        Get
            CodGrupoRisco = msrsCodGrupoRisco
        End Get
        Set(ByVal Value As Short)
            msrsCodGrupoRisco = Value
        End Set
    End Property

    Public Property CodRisco() As Short
        Get
            CodRisco = msrsCodRisco
        End Get
        Set(ByVal Value As Short)
            msrsCodRisco = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from srsIdCalorFrio by sMoveDados. fBuscaRscFisico returns the same column through
    ''' its ByRef parameter instead of through this property.
    ''' </summary>
    Public Property IdCalorFrio() As Short
        Get
            IdCalorFrio = msrsIdCalorFrio
        End Get
        Set(ByVal Value As Short)
            msrsIdCalorFrio = Value
        End Set
    End Property
    Public Property TpAval() As Short
        Get
            TpAval = msrsTpAval
        End Get
        Set(ByVal Value As Short)
            msrsTpAval = Value
        End Set
    End Property
    Public Property UnMed() As Short
        Get
            UnMed = msrsUnMed
        End Get
        Set(ByVal Value As Short)
            msrsUnMed = Value
        End Set
    End Property
    Public Property IdRuido() As Short
        Get
            IdRuido = msrsIdRuido
        End Get
        Set(ByVal Value As Short)
            msrsIdRuido = Value
        End Set
    End Property

    Public Property IdUmidade() As Short
        Get
            IdUmidade = msrsIdUmidade
        End Get
        Set(ByVal Value As Short)
            msrsIdUmidade = Value
        End Set
    End Property
    Public Property IdVibracao() As Short
        Get
            IdVibracao = msrsIdVibracao
        End Get
        Set(ByVal Value As Short)
            msrsIdVibracao = Value
        End Set
    End Property
    Public Property IdPressao() As Short
        Get
            IdPressao = msrsIdPressao
        End Get
        Set(ByVal Value As Short)
            msrsIdPressao = Value
        End Set
    End Property
    Public Property IdRadiacao() As Short
        Get
            IdRadiacao = msrsIdRadiacao
        End Get
        Set(ByVal Value As Short)
            msrsIdRadiacao = Value
        End Set
    End Property

    Public Property IdCalor() As Short
        Get
            IdCalor = msrsIdCalor
        End Get
        Set(ByVal Value As Short)
            msrsIdCalor = Value
        End Set
    End Property
    Public Property Denominacao() As String
        Get
            Denominacao = msrsDenominacao
        End Get
        Set(ByVal Value As String)
            msrsDenominacao = Value
        End Set
    End Property
    Public Property TipoAgente() As Short
        Get
            TipoAgente = msrsTipoAgente
        End Get
        Set(ByVal Value As Short)
            msrsTipoAgente = Value
        End Set
    End Property
    Public Property Habilitado() As Short
        Get
            Habilitado = msrsHabilitado
        End Get
        Set(ByVal Value As Short)
            msrsHabilitado = Value
        End Set
    End Property
    Public Property Descricao() As String
        Get
            Descricao = msrsDescricao
        End Get
        Set(ByVal Value As String)
            msrsDescricao = Value
        End Set
    End Property

    ''' <summary>
    ''' The connection is held, not owned: Dispose closes only the recordset and leaves this
    ''' connection open for the caller.
    ''' </summary>
    Public Property BD() As ADODB.Connection
        Get
            'UPGRADE_NOTE: Object BD may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            'UPGRADE_NOTE: Object mvarCn may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            mvarCn = Value
            ' Assigning a connection also switches MontaSet to all-rows mode. A caller wanting a
            ' single key must therefore set TotalSet to False after setting BD, because a False
            ' set before BD is overwritten here.
            mvarTotalSet = True
        End Set
    End Property

    ''' <summary>
    ''' MontaSet, LeProximo, Salva and Exclui return nothing themselves, so callers must read this
    ''' after each of them.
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
    ''' Must be set before MontaSet, BuscaChave or fBuscaRscFisico, which stop with a message while
    ''' it is still -1. Salva and Exclui do not check it.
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

    ''' <summary>
    ''' Validates the setup, closes any previous cursor, builds a SELECT for either one key or the
    ''' whole company, and loads the first row into the fields. On an empty result Retorno is 1 and
    ''' the fields keep their earlier values. With TotalSet False the filter matches only that key,
    ''' so a following LeProximo soon reports 1.
    ''' </summary>
    Public Sub MontaSet()
        Dim sSQL As String
        sSQL = ""
        '-----------------------------------------------------------------------
        If mvarCn Is Nothing Then
            ' The connection check comes first, so a missing connection is reported even when
            ' TipoBanco is also unset. Both paths give Retorno 2 without touching the cursor.
            MsgBox6("oSauCadRisco:Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
            '-----------------------------------------------------------------------
        ElseIf mvarTipoBanco = -1 Then
            MsgBox6("oSauCadRisco:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If
        '-----------------------------------------------------------------------
        On Error GoTo Err_Rotina
        '-----------------------------------------------------------------------
        If Not mvarDset Is Nothing Then
            ' Closing the earlier recordset before querying again keeps one cursor per instance;
            ' without this step a repeated MontaSet would leave the old cursor open.
            mvarDset.Close()
            'UPGRADE_NOTE: Object mvarDset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            mvarDset = Nothing
        End If
        '-----------------------------------------------------------------------
        sSQL = "SELECT * FROM SAU_CAD_RISCO"
        sSQL = sSQL & " WHERE "
        ' The company filter applies in both modes. In all-rows mode the ORDER BY follows it
        ' directly, so the rows of that company come ordered by group code, then by risk code.
        sSQL = sSQL & " srsCodEmpresa ='" & Replace(msrsCodEmpresa, "'", "''") & "'"
        '-----------------------------------------------------------------------
        If Not mvarTotalSet Then
            '-----------------------------------------------------------------------
            sSQL = sSQL & " AND srsCodGrupoRisco = " & msrsCodGrupoRisco
            sSQL = sSQL & " AND srsCodRisco = " & msrsCodRisco
            '-----------------------------------------------------------------------
        Else
            sSQL = sSQL & " ORDER BY srsCodGrupoRisco, srsCodRisco ASC "
        End If
        '-----------------------------------------------------------------------
        'UPGRADE_ISSUE: Connection method mvarCn.Execute was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        mvarDset = mvarCn.Execute(sSQL, , 0)
        '-----------------------------------------------------------------------
        If mvarDset.EOF Then
            ' On an empty result the recordset stays assigned at EOF, so LeProximo will also
            ' answer 1.
            mvarRetorno = 1
            Exit Sub
        Else
            ' sMoveDados sets Retorno to 0 on success, or to 2 if a column fails to convert.
            sMoveDados()
            Exit Sub
        End If
' Reached only by a raised error, since both branches above leave through Exit Sub.
Err_Rotina:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub

    'UPGRADE_NOTE: Class_Initialize estava desativada. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Checks whether a row with the current three key values exists and records the answer for
    ''' Salva. It uses its own temporary recordset, so MontaSet's cursor is not disturbed. It
    ''' returns True only when a row is found; a query error returns False and clears
    ''' mvarBuscaChave, which blocks Salva.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        Dim sSQL As String
        Dim wDset As Recordset
        sSQL = ""
        '-----------------------------------------------------------------------
        If mvarTipoBanco = -1 Then
            MsgBox6("oSauCadRisco:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Método: BuscaChave")
            ' Leaving here returns False but leaves both flags as they were, so a Salva that
            ' follows an earlier successful BuscaChave is still allowed.
            Exit Function
        End If
        '-----------------------------------------------------------------------
        On Error GoTo Err_Rotina
        '-----------------------------------------------------------------------
        sSQL = "SELECT * FROM SAU_CAD_RISCO"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " srsCodEmpresa ='" & Replace(msrsCodEmpresa, "'", "''") & "'"
        ' Same key filter as MontaSet's single-key mode and as Exclui, so all three address the
        ' same row.
        sSQL = sSQL & " AND srsCodGrupoRisco = " & msrsCodGrupoRisco
        sSQL = sSQL & " AND srsCodRisco = " & msrsCodRisco

        'UPGRADE_ISSUE: Connection method mvarCn.Execute was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        wDset = mvarCn.Execute(sSQL, , 0)
        '-----------------------------------------------------------------------
        If wDset.EOF Then
            mvarChaveExiste = False
            BuscaChave = False
        Else
            mvarChaveExiste = True
            BuscaChave = True
        End If
        ' Reached only after the query succeeded, whichever answer it gave.
        mvarBuscaChave = True
        '-----------------------------------------------------------------------
Bye:
        ' This cleanup runs on the normal path and, through Resume Bye, on the error path. The
        ' Nothing check covers an error raised before the recordset was assigned.
        If Not wDset Is Nothing Then
            wDset.Close()
        End If
        'UPGRADE_NOTE: Object wDset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        wDset = Nothing
        Exit Function
        '-----------------------------------------------------------------------
Err_Rotina:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")
        mvarBuscaChave = False
        BuscaChave = False
        Resume Bye
    End Function
    ''' <summary>
    ''' Reads one numeric column, chosen by pTpRisco, from the row for the given company, group and
    ''' risk, without changing the instance's fields or cursor. Values 1 to 6 select srsIdRuido,
    ''' srsIdCalor, srsIdRadiacao, srsIdUmidade, srsIdVibracao and srsIdPressao. Any other value, a
    ''' missing row, a null column or an error returns 0.
    ''' </summary>
    Public Function fBuscaRscFisico(ByVal pEmpExMed As String, ByVal pGrupoRisco As Object, ByVal pCodRisco As Object, ByVal pTpRisco As Short, Optional ByRef pIdCalorFrio As Short = 0) As Short
        Dim sSQL As String
        Dim wDset As Recordset
        sSQL = ""
        '-----------------------------------------------------------------------
        If mvarTipoBanco = -1 Then
            MsgBox6("oClasse:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Método: BuscaRscFisico")
            ' Returns 0 here while pIdCalorFrio keeps the caller's value, because the reset below
            ' has not run yet.
            Exit Function
        End If
        '-----------------------------------------------------------------------
        On Error GoTo Err_Rotina
        ' Cleared before the query so that every later exit, including a missing row or an error,
        ' reports 0 unless case 2 finds a value.
        pIdCalorFrio = 0
        sSQL = "SELECT * FROM SAU_CAD_RISCO"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " srsCodEmpresa ='" & Replace(pEmpExMed, "'", "''") & "'"
        ' pGrupoRisco and pCodRisco are Objects concatenated as given, so the caller must pass
        ' values whose text forms are valid numbers.
        sSQL = sSQL & " AND srsCodGrupoRisco = " & pGrupoRisco
        sSQL = sSQL & " AND srsCodRisco = " & pCodRisco
        'UPGRADE_ISSUE: Connection method mvarCn.Execute was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        wDset = mvarCn.Execute(sSQL, , 0)
        '-----------------------------------------------------------------------
        If wDset.EOF Then
            fBuscaRscFisico = 0
        Else
            If pTpRisco = 1 Then
                If Not IsNull6(wDset.Fields("srsIdRuido").Value) Then
                    fBuscaRscFisico = wDset.Fields("srsIdRuido").Value
                Else
                    fBuscaRscFisico = 0
                End If
            ElseIf pTpRisco = 2 Then
                If Not IsNull6(wDset.Fields("srsIdCalor").Value) Then
                    fBuscaRscFisico = wDset.Fields("srsIdCalor").Value
                    ' Only type 2 fills pIdCalorFrio, and only when srsIdCalor is not null. A row
                    ' with srsIdCalor 3 and srsIdCalorFrio 1 returns 3 with pIdCalorFrio 1. A null
                    ' srsIdCalor returns 0 and leaves pIdCalorFrio at 0, whatever srsIdCalorFrio
                    ' holds.
                    If Not IsNull6(wDset.Fields("srsIdCalorFrio").Value) Then pIdCalorFrio = wDset.Fields("srsIdCalorFrio").Value
                Else
                    fBuscaRscFisico = 0
                End If
            ElseIf pTpRisco = 3 Then
                If Not IsNull6(wDset.Fields("srsIdRadiacao").Value) Then
                    fBuscaRscFisico = wDset.Fields("srsIdRadiacao").Value
                Else
                    fBuscaRscFisico = 0
                End If
            ElseIf pTpRisco = 4 Then
                If Not IsNull6(wDset.Fields("srsIdUmidade").Value) Then
                    fBuscaRscFisico = wDset.Fields("srsIdUmidade").Value
                Else
                    fBuscaRscFisico = 0
                End If
            ElseIf pTpRisco = 5 Then
                If Not IsNull6(wDset.Fields("srsIdVibracao").Value) Then
                    fBuscaRscFisico = wDset.Fields("srsIdVibracao").Value
                Else
                    fBuscaRscFisico = 0
                End If
            ElseIf pTpRisco = 6 Then
                If Not IsNull6(wDset.Fields("srsIdPressao").Value) Then
                    fBuscaRscFisico = wDset.Fields("srsIdPressao").Value
                Else
                    fBuscaRscFisico = 0
                End If
            End If

        End If
        '-----------------------------------------------------------------------
Bye:
        If Not wDset Is Nothing Then
            wDset.Close()
        End If
        'UPGRADE_NOTE: Object wDset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        wDset = Nothing
        Exit Function
        '-----------------------------------------------------------------------
Err_Rotina:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaTipoRiscoFísico")
        fBuscaRscFisico = 0
        Resume Bye
    End Function

    ''' <summary>
    ''' Inserts or updates the current field values under the current key; pModo and the
    ''' mvarChaveExiste flag from the last BuscaChave decide which. Key absent with pModo 1 inserts,
    ''' and key absent with any other pModo sets Retorno 45. Key present with pModo 1 sets 15, and
    ''' key present with any other pModo updates. For example, pModo 2 on a key that BuscaChave did
    ''' not find sets 45 and sends no SQL.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        Dim sSQL As String
        '-----------------------------------------------------------------------
        sSQL = ""
        '-----------------------------------------------------------------------
        If Not mvarBuscaChave Then
            '-----------------------------------------------------------------------
            MsgBox6("oSauCadRisco:Método BuscaChave não executado!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Método: Salva")
            ' Every save is refused until BuscaChave has completed at least once on this instance.
            mvarRetorno = 2
            Exit Sub
            '-----------------------------------------------------------------------
        End If
        '-----------------------------------------------------------------------
        On Error GoTo Err_Rotina
        '-----------------------------------------------------------------------
        If Not mvarChaveExiste Then
            If pModo = 1 Then
                GoTo Salva_Incluir
            Else
                mvarRetorno = 45
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                mvarRetorno = 15
                Exit Sub
            Else
                GoTo Salva_Alterar
            End If
        End If
        '-----------------------------------------------------------------------
Salva_Incluir:
        '-----------------------------------------------------------------------
        sSQL = "INSERT INTO SAU_CAD_RISCO("
        sSQL = sSQL & "srsCodEmpresa,"
        sSQL = sSQL & "srsCodGrupoRisco,"
        sSQL = sSQL & "srsCodRisco,"
        sSQL = sSQL & "srsDenominacao,"
        sSQL = sSQL & "srsTipoAgente,"
        sSQL = sSQL & "srsDescricao,"
        sSQL = sSQL & "srsIdRuido,"
        sSQL = sSQL & "srsIdCalor,"
        sSQL = sSQL & "srsIdRadiacao,"
        sSQL = sSQL & "srsIdUmidade,"
        sSQL = sSQL & "srsIdVibracao,"
        sSQL = sSQL & "srsIdPressao,"
        ' The column list and the VALUES list must stay in the same order; the VALUES lines below
        ' follow it one to one, with nineteen entries each.
        sSQL = sSQL & "srsCodAgente, srsCodAgenteInsPerPen, srsHabilitado, srsCodAgenteAposEsp, srsIdCalorFrio, srsTpAval, srsUnMed)"
        sSQL = sSQL & " VALUES ("
        sSQL = sSQL & "'" & Replace(msrsCodEmpresa, "'", "''") & "',"
        sSQL = sSQL & msrsCodGrupoRisco & ","
        sSQL = sSQL & msrsCodRisco & ","
        ' Denominacao and Descricao pass through CR_fCheckTexto, not through the quote doubling
        ' used for the code strings.
        sSQL = sSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(msrsDenominacao) & "',"
        sSQL = sSQL & msrsTipoAgente & ","
        sSQL = sSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(msrsDescricao) & "',"
        sSQL = sSQL & msrsIdRuido & ","
        sSQL = sSQL & msrsIdCalor & ","
        sSQL = sSQL & msrsIdRadiacao & ","
        sSQL = sSQL & msrsIdUmidade & ","
        sSQL = sSQL & msrsIdVibracao & ","
        sSQL = sSQL & msrsIdPressao & ","
        sSQL = sSQL & "'" & Replace(msrsCodAgente, "'", "''") & "',"
        sSQL = sSQL & "'" & Replace(msrsCodAgenteInsPerPen, "'", "''") & "',"
        ' Unlike the UPDATE, the INSERT writes srsHabilitado on every pack, using the field's
        ' current value, which is 0 unless it was set.
        sSQL = sSQL & msrsHabilitado & ","
        sSQL = sSQL & "'" & Replace(msrsCodAgenteAposEsp, "'", "''") & "',"
        sSQL = sSQL & msrsIdCalorFrio & ","
        sSQL = sSQL & msrsTpAval & ","
        sSQL = sSQL & msrsUnMed & ")"

        GoTo Salva_Exec
Salva_Alterar:
        '-----------------------------------------------------------------------
        sSQL = "UPDATE SAU_CAD_RISCO SET "
        sSQL = sSQL & "srsDenominacao ='" & CR77Lib.oLib.CR_fCheckTexto(msrsDenominacao) & "',"
        sSQL = sSQL & "srsTipoAgente = " & msrsTipoAgente & ","
        sSQL = sSQL & "srsDescricao ='" & CR77Lib.oLib.CR_fCheckTexto(msrsDescricao) & "',"
        sSQL = sSQL & "srsIdRuido = " & msrsIdRuido & ","
        sSQL = sSQL & "srsIdCalor = " & msrsIdCalor & ","
        sSQL = sSQL & "srsIdRadiacao = " & msrsIdRadiacao & ","
        sSQL = sSQL & "srsIdUmidade = " & msrsIdUmidade & ","
        sSQL = sSQL & "srsIdVibracao = " & msrsIdVibracao & ","
        sSQL = sSQL & "srsIdPressao = " & msrsIdPressao & ","
        sSQL = sSQL & "srsCodAgente ='" & Replace(msrsCodAgente, "'", "''") & "',"
        ' Written only where sMoveDados loads it, so the stored flag is kept on other packs.
        If mvarPackAtual = 24 Then sSQL = sSQL & "srsHabilitado ='" & msrsHabilitado & "',"
        sSQL = sSQL & "srsCodAgenteInsPerPen ='" & Replace(msrsCodAgenteInsPerPen, "'", "''") & "',"
        sSQL = sSQL & "srsCodAgenteAposEsp ='" & Replace(msrsCodAgenteAposEsp, "'", "''") & "',"
        sSQL = sSQL & "srsIdCalorFrio = " & msrsIdCalorFrio & ","
        sSQL = sSQL & "srsTpAval = " & msrsTpAval & ","
        ' This last SET item carries no trailing comma, so a column added after it needs a comma
        ' added here.
        sSQL = sSQL & "srsUnMed = " & msrsUnMed
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " srsCodEmpresa ='" & Replace(msrsCodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND srsCodGrupoRisco = " & msrsCodGrupoRisco
        sSQL = sSQL & " AND srsCodRisco = " & msrsCodRisco

        GoTo Salva_Exec
Salva_Exec:
        '-----------------------------------------------------------------------
        'UPGRADE_ISSUE: Connection method mvarCn.Execute was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        mvarCn.Execute(sSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
        ' Retorno 0 means only that the statement ran without raising; the number of affected rows
        ' is not checked.
        mvarRetorno = 0
        '-----------------------------------------------------------------------
Bye:
        Exit Sub
Err_Rotina:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2
        Resume Bye
        Resume
    End Sub
    ''' <summary>
    ''' Copies the current row of mvarDset into the fields, turning nulls into empty strings for
    ''' text and 0 for numbers. Values are assigned to Short and String fields by implicit
    ''' conversion. A value that does not fit raises and jumps to the handler, which sets Retorno 2,
    ''' and the fields read before it stay overwritten.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo Err_Rotina
        '-----------------------------------------------------------------------
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        ElseIf mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsCodEmpresa").Value) Then
            msrsCodEmpresa = ""
        Else
            msrsCodEmpresa = mvarDset.Fields("srsCodEmpresa").Value
        End If

        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsCodGrupoRisco").Value) Then
            msrsCodGrupoRisco = 0
        Else
            msrsCodGrupoRisco = mvarDset.Fields("srsCodGrupoRisco").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsCodRisco").Value) Then
            msrsCodRisco = 0
        Else
            msrsCodRisco = mvarDset.Fields("srsCodRisco").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsDenominacao").Value) Then
            msrsDenominacao = ""
        Else
            msrsDenominacao = mvarDset.Fields("srsDenominacao").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsTipoAgente").Value) Then
            msrsTipoAgente = 0
        Else
            msrsTipoAgente = mvarDset.Fields("srsTipoAgente").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsDescricao").Value) Then
            msrsDescricao = ""
        Else
            msrsDescricao = mvarDset.Fields("srsDescricao").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsIdRuido").Value) Then
            msrsIdRuido = 0
        Else
            msrsIdRuido = mvarDset.Fields("srsIdRuido").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsIdCalor").Value) Then
            msrsIdCalor = 0
        Else
            msrsIdCalor = mvarDset.Fields("srsIdCalor").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsIdRadiacao").Value) Then
            msrsIdRadiacao = 0
        Else
            msrsIdRadiacao = mvarDset.Fields("srsIdRadiacao").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsIdUmidade").Value) Then
            msrsIdUmidade = 0
        Else
            msrsIdUmidade = mvarDset.Fields("srsIdUmidade").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsIdVibracao").Value) Then
            msrsIdVibracao = 0
        Else
            msrsIdVibracao = mvarDset.Fields("srsIdVibracao").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsIdPressao").Value) Then
            msrsIdPressao = 0
        Else
            msrsIdPressao = mvarDset.Fields("srsIdPressao").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsCodAgente").Value) Then
            msrsCodAgente = ""
        Else
            msrsCodAgente = mvarDset.Fields("srsCodAgente").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsCodAgenteInsPerPen").Value) Then
            msrsCodAgenteInsPerPen = ""
        Else

            msrsCodAgenteInsPerPen = mvarDset.Fields("srsCodAgenteInsPerPen").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsCodAgenteAposEsp").Value) Then
            msrsCodAgenteAposEsp = ""
        Else

            msrsCodAgenteAposEsp = mvarDset.Fields("srsCodAgenteAposEsp").Value
        End If
        '-----------------------------------------------------------------------------------
        If mvarPackAtual = 24 Then
            If IsNull6(mvarDset.Fields("srsHabilitado").Value) Then
                msrsHabilitado = 0
            Else

                msrsHabilitado = mvarDset.Fields("srsHabilitado").Value
            End If
        End If
        '------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsIdCalorFrio").Value) Then
            msrsIdCalorFrio = 0
        Else
            msrsIdCalorFrio = mvarDset.Fields("srsIdCalorFrio").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsTpAval").Value) Then
            msrsTpAval = 0
        Else
            msrsTpAval = mvarDset.Fields("srsTpAval").Value
        End If
        '-----------------------------------------------------------------------------------
        If IsNull6(mvarDset.Fields("srsUnMed").Value) Then
            msrsUnMed = 0
        Else
            msrsUnMed = mvarDset.Fields("srsUnMed").Value
        End If
        ' Reached only when every column has converted.
        mvarRetorno = 0
        Exit Sub
Err_Rotina:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the row matching the current key, with no BuscaChave or TipoBanco precondition.
    ''' Retorno is 0 whenever the statement runs, including when no row matched.
    ''' </summary>
    Public Sub Exclui()
        Dim sSQL As String
        '-----------------------------------------------------------------------
        sSQL = ""
        '-----------------------------------------------------------------------
        On Error GoTo Err_Rotina
        '-----------------------------------------------------------------------
        sSQL = "DELETE FROM SAU_CAD_RISCO"
        sSQL = sSQL & " WHERE "
        sSQL = sSQL & " srsCodEmpresa ='" & Replace(msrsCodEmpresa, "'", "''") & "'"
        sSQL = sSQL & " AND srsCodGrupoRisco = " & msrsCodGrupoRisco
        sSQL = sSQL & " AND srsCodRisco = " & msrsCodRisco
        'UPGRADE_ISSUE: Connection method mvarCn.Execute was not upgraded. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        mvarCn.Execute(sSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
        mvarRetorno = 0
        Exit Sub
        '-----------------------------------------------------------------------
Err_Rotina:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Advances the cursor opened by MontaSet and loads the next row, reporting 1 through Retorno
    ''' at the end. Errors are suppressed: MoveNext on a cursor already at EOF fails silently, and
    ''' the EOF test that follows still gives 1.
    ''' </summary>
    Public Sub LeProximo()
        On Error Resume Next
        '-----------------------------------------------------------------------
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If
        '-----------------------------------------------------------------------
        mvarDset.MoveNext()
        '-----------------------------------------------------------------------
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            sMoveDados()
            Exit Sub
        End If
        '-----------------------------------------------------------------------
    End Sub

    'UPGRADE_NOTE: Class_Terminate estava desativada. Clique aqui para obter mais informações. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    Private Sub Class_Terminate_VB6()
        ' Errors are ignored so that closing a recordset that is already closed does not stop
        ' disposal.
        On Error Resume Next
        '-----------------------------------------------------------------------
        If Not mvarDset Is Nothing Then
            mvarDset.Close()
        End If
        'UPGRADE_NOTE: Object mvarDset may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        mvarDset = Nothing
    End Sub

    ''' <summary>
    ''' Sets TipoBanco to -1 so that the query methods refuse to run until a caller assigns it. The
    ''' text fields start as empty strings, which is what an INSERT stores for any of them left
    ''' unset.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarChaveExiste = False
        mvarBuscaChave = False
        mvarCn = Nothing
        mvarDset = Nothing
        mvarTipoBanco = -1
        ' Read once per instance; sMoveDados uses it to decide whether srsHabilitado is loaded, and
        ' Salva whether an update writes it.
        mvarPackAtual = CR77Lib.oModObj.fGetNroPackAtual()
        '-----------------------------------------------------------------------
        msrsCodEmpresa = ""
        msrsDenominacao = ""
        msrsDescricao = ""
        msrsCodAgente = ""
        msrsCodAgenteInsPerPen = ""
        msrsCodAgenteAposEsp = ""
        Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Runs only the recordset cleanup; the connection given through BD stays open.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not consulted; both paths close the recordset the same way.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
