' Maps the table ESO_EXCLUSAO_EVENTOS onto a class whose properties mirror its columns, and reads,
' inserts, updates and deletes its rows through an ADODB connection that the caller supplies.
' Every statement is built as tagged text and passed to CR77Lib.oSQL.CR_Traduz. It runs only when
' that call returns True, using the SQL exposed in CR_SQLGerado. Failures are shown through
' CR77Lib.oErr.CR_ExibeErros, and most methods record their outcome in Retorno as 0 for success, 1
' for no row and 2 for an error. Callers set BDConexao and BDClasse first. They then either call
' MontaSet followed by LeProximo to walk rows, or BuscaChave followed by Salva to write one row,
' because Salva depends on flags that only BuscaChave sets.
Option Explicit On

Class o77EsoExclEventos
    Implements IDisposable

    Const ctObj As String = "oV77EsoExclEventos"

    ''' <summary>
    ''' Set by BuscaChave to whether the keyed row was found. Salva reads it to choose between
    ''' INSERT and UPDATE.
    ''' </summary>
    Private mChaveExiste As Boolean = False
    ''' <summary>
    ''' True only after a BuscaChave call whose query ran to completion. Salva refuses to run while
    ''' it is False.
    ''' </summary>
    Private mBuscaChave As Boolean = False

    Private mCnx As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo. sMoveDados copies its current row
    ''' into the column fields, and disposal closes it.
    ''' </summary>
    Private mDset As ADODB.Recordset = Nothing

    ''' <summary>
    ''' Outcome code exposed through Retorno: 0 means success, 1 means no row or the end of the
    ''' recordset, and 2 means a reported error.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' When True, MontaSet returns every row for the four leading key columns, ordered by
    ''' nrReciboEvento. When False, it narrows the result to the single nrReciboEvento held in the
    ''' fields.
    ''' </summary>
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' The value -1 means BDClasse has not been set. MontaSet and BuscaChave stop with an error
    ''' until it is set.
    ''' </summary>
    Private mTipoBanco As Short = -1

    '// TABELA : ESO_EXCLUSAO_EVENTOS
    '
    Private mDataGeracao As String
    ''' <summary>
    ''' The column fields start empty or zero, except mDataGeracao, which starts unset. Salva writes
    ''' NULL when the date is unset or blank.
    ''' </summary>
    Private mHoraGeracao As String = ""
    Private mCodEmpresa As String = ""
    Private mNroFilial As Short
    Private mIndExportacao As String = ""
    Private mExportado As String = ""
    Private mEvento As String = ""
    Private mversao As String = ""
    Private midEvento As String = ""
    Private mtpAmb As Short
    Private mprocEmi As Short
    Private mverProc As String = ""
    Private mtpInscricao As Short
    Private mnrInscricao As String = ""
    Private mnrReciboEvento As String = ""
    Private mcpfTrab As String = ""
    Private mnisTrab As String = ""
    Private mindApuracao As Short
    Private mperApuracao As String = ""
    Private mnrReciboRetorno As String = ""

    Public Sub New()
        ' Class_Initialize_VB6 is empty, so a new instance keeps every field at its declared
        ' default.
        Class_Initialize_VB6()
    End Sub

    Public Property indApuracao() As Short
        Get
            indApuracao = mindApuracao
        End Get
        Set(ByVal Value As Short)
            mindApuracao = Value
        End Set
    End Property

    Public Property perApuracao() As String
        Get
            perApuracao = mperApuracao
        End Get
        Set(ByVal Value As String)
            mperApuracao = Value
        End Set
    End Property

    Public Property DataGeracao() As String
        Get
            DataGeracao = mDataGeracao
        End Get
        Set(ByVal Value As String)
            mDataGeracao = Value
        End Set
    End Property

    Public Property HoraGeracao() As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(ByVal Value As String)
            mHoraGeracao = Value
        End Set
    End Property

    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(ByVal Value As String)
            mCodEmpresa = Value
        End Set
    End Property

    Public Property NroFilial() As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(ByVal Value As Short)
            mNroFilial = Value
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

    Public Property versao() As String
        Get
            versao = mversao
        End Get
        Set(ByVal Value As String)
            mversao = Value
        End Set
    End Property

    Public Property idEvento() As String
        Get
            idEvento = midEvento
        End Get
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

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

    Public Property nrReciboEvento() As String
        Get
            nrReciboEvento = mnrReciboEvento
        End Get
        Set(ByVal Value As String)
            mnrReciboEvento = Value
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
    ''' Stores the caller's connection and also turns TotalSet on. To have MontaSet load a single
    ''' row, set TotalSet to False after assigning the connection.
    ''' </summary>
    Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal Value As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = Value
            mTotalSet = True
        End Set
    End Property

    ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' The value is only compared with -1 as an "is set" check. No other use of it appears here.
    ''' </summary>
    WriteOnly Property BDClasse() As Short
        Set(ByVal Value As Short)
            mTipoBanco = Value
        End Set
    End Property

    ''' <summary>
    ''' MontaSet reads this value in a Select Case whose only branch is Case Else, so every value
    ''' produces the same single-row filter on nrReciboEvento.
    ''' </summary>
    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mOrdemSet = Value
        End Set
    End Property

    Public Sub MontaSet()
    '---------------------------------------------------------
    'Monta set baseado na chave primaria.
    '---------------------------------------------------------
        On Error GoTo L0
        Dim vSql As String = ""

        ' Both guards run before the old recordset is closed, so a call rejected here leaves the
        ' previous recordset, and any walk through it, in place.
        If mCnx Is Nothing Then
            Dim status As Short = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Dim status As Short = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If


        ' From this point, any walk started by an earlier MontaSet ends, because its recordset is
        ' closed and replaced by a new one.
        FechaRecordset(mDset)
        mDset = Nothing
        mDset = New ADODB.Recordset

        vSql = "SELECT * FROM ESO_EXCLUSAO_EVENTOS"
        '
        vSql = vSql & " WHERE "
        '
        vSql = vSql & " DataGeracao = @" & mDataGeracao
        ' Each query filters on the four leading key columns. The date is prefixed with @, String
        ' members are wrapped in $[ ], and Short members follow %, the same tagging used by every
        ' statement in the class.
        vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND NroFilial = %" & mNroFilial
        '
        '// Evita Este tipo de Select Atraves do GetRows()
        If CR77LibWS_eSocial.gAbrirSomenteEvento And midEvento <> "" Then
            '
            vSql = vSql & " AND Idevento =$[" & midEvento & "]"
            ' The global flag is consumed here and cleared after one use, so only this call adds
            ' the idEvento filter. If idEvento is empty, the flag stays set for a later call.
            CR77LibWS_eSocial.gAbrirSomenteEvento = False
            '
        End If
        '// ==============================================================================
        '
        If mTotalSet Then
            ' Whole-set mode. Callers then read the first row from the fields and move on with
            ' LeProximo.
            vSql = vSql & " Order By nrReciboEvento"
        Else
            Select Case mOrdemSet
                Case Else
                    ' Single-row mode. nrReciboEvento completes the five-column key also used by
                    ' BuscaChave, Salva's UPDATE and the INSERT.
                    vSql = vSql & " AND nrReciboEvento = $[" & mnrReciboEvento & "]"
            End Select
        End If

        With CR77Lib.oSQL
            ' When CR_Traduz returns False, nothing is executed, and its message together with the
            ' generated text is displayed.
            If .CR_Traduz(vSql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Dim status As Short = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: MontaSet", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' With no matching row, the column fields keep the values they held before the call, and
        ' Retorno becomes 1.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        ' Loads the first row and leaves Retorno at 0, or at 2 if a column value fails to convert.
        sMoveDados()

        Exit Sub

L0:
        ' Any runtime error, including one from Execute, is displayed and ends the call with
        ' Retorno 2. mDset may then be a fresh, unopened recordset.
        Dim status2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MontaSet", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    Public Function BuscaChave() As Boolean
    '// Indica se a linha solicitada existe ou não na tabela
    '---------------------------------------------------------
        On Error GoTo L2
        Dim vSql As String = ""
        Dim vTabGeral As ADODB.Recordset
        ' Both results start False, so every early exit reports that no row exists and keeps Salva
        ' blocked. BuscaChave itself never changes Retorno.
        mBuscaChave = False
        '
        BuscaChave = False

        If mCnx Is Nothing Then
            Dim status As Short = CR77Lib.oErr.CR_ExibeErros(1002, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Dim status As Short = CR77Lib.oErr.CR_ExibeErros(1020, "", 16, "Método: BuscaChave", 1)
            Exit Function
        End If

        vSql = "SELECT * FROM ESO_EXCLUSAO_EVENTOS"
        '
        vSql = vSql & " WHERE "
        '
        vSql = vSql & " DataGeracao = @" & mDataGeracao
        vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        vSql = vSql & " AND NroFilial = %" & mNroFilial
        '
        vSql = vSql & " AND nrReciboEvento = $[" & mnrReciboEvento & "]"
        '
        With CR77Lib.oSQL
            ' Unlike MontaSet, this query always uses the full five-column key, including
            ' nrReciboEvento, and ignores gAbrirSomenteEvento.
            If .CR_Traduz(vSql, False) Then
                vTabGeral = mCnx.Execute(.CR_SQLGerado, , 0)
            Else
                Dim status As Short = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: BuscaChave", 0)
                Exit Function
            End If
        End With

        ' Example: if a row with the same date, time, company, branch and nrReciboEvento exists,
        ' the result is True and a later Salva(1) is rejected, while Salva with any other mode
        ' updates that row.
        If vTabGeral.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        '
        mBuscaChave = True
' Cleanup point, reached both on success and from the error handler through Resume L1. Errors
' raised while closing the lookup recordset are ignored.
L1:     On Error Resume Next
        FechaRecordset(vTabGeral)
        vTabGeral = Nothing
        Exit Function

L2:
        Dim status2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: BuscaChave", 0)
        mBuscaChave = False
        BuscaChave = False
        ' After an error, the handler clears mBuscaChave before resuming cleanup, so Salva stays
        ' blocked until a later lookup succeeds.
        Resume L1
    End Function

    Public Sub Salva(ByVal pModo As Short)
    '---------------------------------------------------------------------------------------------------
    'Rotina de inclusão, exclusão. Caso a chave primária seja alterada, esta não pode ser salva
    'Caso seja feita a leitura de algum registro com ordem <> do set, o mesmo não pode ser salvo.
    '---------------------------------------------------------------------------------------------------
        On Error GoTo L3
        Dim vSql As String = ""
        Dim vOpc As Short
        '
        If mBuscaChave = False Then
            Dim status As Short = CR77Lib.oErr.CR_ExibeErros(1024, "", 16, "Método: Salva", 1)
            mRetorno = 2
            Exit Sub
        End If
        '
        If Not mChaveExiste Then
            ' Mode 1 inserts, and only when the key is absent. Any other mode updates, and only
            ' when the key exists. Example: if the key is absent and pModo is 2, the call ends
            ' with Retorno 2 and nothing is written.
            If pModo = 1 Then
                vOpc = 1
            Else
                Dim status As Short = CR77Lib.oErr.CR_ExibeErros(45, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        Else
            If pModo = 1 Then
                Dim status As Short = CR77Lib.oErr.CR_ExibeErros(15, "", 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            Else
                vOpc = 0
            End If
        End If

' Retry target used by the error handler. The statement is rebuilt from the current fields, with
' the same vOpc, and executed again.
L1:
        If vOpc = 1 Then
            vSql = "INSERT INTO ESO_EXCLUSAO_EVENTOS("
            vSql = vSql & "DataGeracao,"
            vSql = vSql & "HoraGeracao,"
            vSql = vSql & "CodEmpresa,"
            vSql = vSql & "NroFilial,"
            vSql = vSql & "IndExportacao,"
            vSql = vSql & "Exportado,"
            vSql = vSql & "Evento,"
            vSql = vSql & "versao,"
            vSql = vSql & "idEvento,"
            vSql = vSql & "tpAmb,"
            vSql = vSql & "procEmi,"
            vSql = vSql & "verProc,"
            vSql = vSql & "tpInscricao,"
            vSql = vSql & "nrInscricao,"
            vSql = vSql & "nrReciboEvento,"
            vSql = vSql & "cpfTrab,"
            vSql = vSql & "nisTrab,"
            vSql = vSql & "indApuracao,"
            vSql = vSql & "perApuracao,"
            vSql = vSql & "nrReciboRetorno)"
            '
            vSql = vSql & " VALUES ("
            '
            If Trim(mDataGeracao) = "" Then
                ' An unset date, or one made only of spaces, is written as NULL instead of being
                ' tagged with @.
                vSql = vSql & "NULL,"
            Else
                vSql = vSql & "@" & mDataGeracao & ","
            End If
            '
            vSql = vSql & "$[" & mHoraGeracao & "],"
            vSql = vSql & "$[" & mCodEmpresa & "],"
            vSql = vSql & "%" & mNroFilial & ","
            vSql = vSql & "$[" & mIndExportacao & "],"
            vSql = vSql & "$[" & mExportado & "],"
            vSql = vSql & "$[" & mEvento & "],"
            vSql = vSql & "$[" & mversao & "],"
            vSql = vSql & "$[" & midEvento & "],"
            vSql = vSql & "%" & mtpAmb & ","
            vSql = vSql & "%" & mprocEmi & ","
            vSql = vSql & "$[" & mverProc & "],"
            vSql = vSql & "%" & mtpInscricao & ","
            vSql = vSql & "$[" & mnrInscricao & "],"
            vSql = vSql & "$[" & mnrReciboEvento & "],"
            vSql = vSql & "$[" & mcpfTrab & "],"
            vSql = vSql & "$[" & mnisTrab & "],"
            vSql = vSql & "%" & mindApuracao & ","
            vSql = vSql & "$[" & mperApuracao & "],"
            vSql = vSql & "$[" & mnrReciboRetorno & "])"
        Else
            ' The UPDATE rewrites every non-key column and matches on the five key columns, so
            ' Salva cannot change key values. A changed key needs a new BuscaChave, and the row it
            ' finds is the one that gets written.
            vSql = "UPDATE ESO_EXCLUSAO_EVENTOS SET "
            vSql = vSql & "IndExportacao =$[" & mIndExportacao & "],"
            vSql = vSql & "Exportado =$[" & mExportado & "],"
            vSql = vSql & "Evento =$[" & mEvento & "],"
            vSql = vSql & "versao =$[" & mversao & "],"
            vSql = vSql & "idEvento =$[" & midEvento & "],"
            vSql = vSql & "tpAmb = %" & mtpAmb & ","
            vSql = vSql & "procEmi = %" & mprocEmi & ","
            vSql = vSql & "verProc =$[" & mverProc & "],"
            vSql = vSql & "tpInscricao = %" & mtpInscricao & ","
            vSql = vSql & "nrInscricao =$[" & mnrInscricao & "],"
            vSql = vSql & "cpfTrab =$[" & mcpfTrab & "],"
            vSql = vSql & "nisTrab =$[" & mnisTrab & "],"
            vSql = vSql & "indApuracao = %" & mindApuracao & ","
            vSql = vSql & "perApuracao =$[" & mperApuracao & "],"
            vSql = vSql & "nrReciboRetorno =$[" & mnrReciboRetorno & "]"
            '
            vSql = vSql & " WHERE "
            '

            vSql = vSql & " DataGeracao = @" & mDataGeracao
            vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
            vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
            vSql = vSql & " AND NroFilial = %" & mNroFilial
            '
            vSql = vSql & " AND nrReciboEvento =$[" & mnrReciboEvento & "]"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(vSql, False) Then
                ' mChaveExiste is not updated after a write, so a second Salva without a fresh
                ' BuscaChave still decides from the earlier lookup.
                mCnx.Execute(.CR_SQLGerado)
            Else
                Dim status As Short = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Salva", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        '
        mRetorno = 0
' Shared exit point. The error handler reaches it through Resume L2 after setting Retorno to 2.
L2:     Exit Sub
        '
L3:
        ' The failing SQL text is appended to the message, so the displayed error shows the
        ' statement that was attempted.
        Dim status2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & " Sql.: " & vSql, 16, "Método: Salva", 0)
        If status2 = 4 Then
            ' When CR_ExibeErros returns 4, control jumps back to L1 and the same kind of
            ' statement runs again. Any other status ends the call with Retorno 2.
            Resume L1
        End If
        mRetorno = 2
        Resume L2
    End Sub

    Private Sub sMoveDados()
        'Esta rotina não será trasladada sempre. Apenas qdo houver 1 ou + CAMPOS
        'BLOB na tabela.
        On Error GoTo L0

        ' Both guards set Retorno to 1 without touching the fields, matching the no-row result of
        ' MontaSet and LeProximo.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        '
        '// Tabela : ESO_EXCLUSAO_EVENTOS
        '
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("DataGeracao").Value) Then
            ' A Null column becomes an empty string, or 0 for Short members, so callers cannot
            ' tell a Null apart from an empty or zero value.
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            ' A non-null value is converted implicitly on assignment. A value that is not numeric
            ' or is outside the Short range raises an error that goes to L0, leaving the fields
            ' already copied overwritten and the rest unchanged.
            mNroFilial = mDset.Fields("NroFilial").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nrReciboEvento").Value) Then
            mnrReciboEvento = ""
        Else
            mnrReciboEvento = mDset.Fields("nrReciboEvento").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("cpfTrab").Value) Then
            mcpfTrab = ""
        Else
            mcpfTrab = mDset.Fields("cpfTrab").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nisTrab").Value) Then
            mnisTrab = ""
        Else
            mnisTrab = mDset.Fields("nisTrab").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("indApuracao").Value) Then
            mindApuracao = 0
        Else
            mindApuracao = mDset.Fields("indApuracao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("perApuracao").Value) Then
            mperApuracao = ""
        Else
            mperApuracao = mDset.Fields("perApuracao").Value
        End If
        If VBLibrary.VB6VariantMethods.IsNull6(mDset.Fields("nrReciboRetorno").Value) Then
            mnrReciboRetorno = ""
        Else
            mnrReciboRetorno = mDset.Fields("nrReciboRetorno").Value
        End If
        '
        mRetorno = 0
        ' Retorno is set to 0 only after all columns have been copied.
        Exit Sub

L0:
        Dim status As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)
        mRetorno = 2
        Exit Sub
    End Sub

    Public Sub Exclui()
    'Exclusão baseada na chave da tabela
        On Error GoTo L0
        Dim vSql As String

        ' Unlike MontaSet and BuscaChave, this method makes no connection or BDClasse check. A
        ' missing connection shows up as a runtime error at Execute and is handled at L0 with
        ' Retorno 2.
        vSql = "DELETE FROM ESO_EXCLUSAO_EVENTOS"
        '
        vSql = vSql & " WHERE "
        '
        vSql = vSql & " DataGeracao = @" & mDataGeracao
        vSql = vSql & " AND HoraGeracao =$[" & mHoraGeracao & "]"
        vSql = vSql & " AND CodEmpresa =$[" & mCodEmpresa & "]"
        ' nrReciboEvento is not part of this filter. With idEvento empty, every not-yet-exported
        ' row for the date, time, company and branch is deleted, which can be several rows.
        vSql = vSql & " AND NroFilial = %" & mNroFilial
        '
        'Desde que ainda não foi exportado
        '//
        vSql = vSql & " AND (Exportado Is Null OR (Exportado <> $[S] AND Exportado <> $[E]))"
        '
        '// Se pesquisa especifica por evento =================================
        If midEvento <> "" Then
            ' A non-empty idEvento alone narrows the delete to that event. No global flag is
            ' involved, unlike in MontaSet.
            vSql = vSql & " AND idEvento = $[" & midEvento & "]"
        End If
        '// ===================================================================
        With CR77Lib.oSQL
            ' Rows whose Exportado is S or E are never removed. A delete that matches no row still
            ' ends with Retorno 0.
            If .CR_Traduz(vSql, False) Then
                mCnx.Execute(.CR_SQLGerado)
            Else
                Dim status As Short = CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbCrLf & .CR_SQLGerado, 16, "Método: Exclui", 0)
                mRetorno = 2
                Exit Sub
            End If
        End With
        '
        mRetorno = 0
        Exit Sub

L0:
        Dim status2 As Short = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Exclui", 0)
        mRetorno = 2
    End Sub
    ''' <summary>
    ''' Advances the recordset opened by MontaSet. Example: if MontaSet found three rows, the first
    ''' two calls load rows two and three, and the third call hits EOF and sets Retorno to 1.
    ''' </summary>
    Public Sub LeProximo()
        ' Errors are suppressed for the whole call, so a failing MoveNext does not stop it, and
        ' Retorno then comes from the EOF check or from sMoveDados.
        On Error Resume Next
        If mDset Is Nothing Then
            mRetorno = 1
        Else
            mDset.MoveNext()
            If mDset.EOF Then
                mRetorno = 1
            Else
                sMoveDados()
            End If
        End If
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        ' Closes the recordset and drops the connection reference. The connection itself is only
        ' released, not closed, so the caller still owns it.
        FechaRecordset(mDset)
        mDset = Nothing
        mCnx = Nothing
    End Sub

    ' IDisposable

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The disposing argument is not consulted, so both disposal paths run the same cleanup.
        Class_Terminate_VB6()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' The class declares no finalizer, so this call only follows the usual dispose pattern.
        GC.SuppressFinalize(Me)
    End Sub

End Class
