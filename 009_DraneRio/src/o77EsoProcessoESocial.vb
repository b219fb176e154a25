' Maps rows of table ESO_PROCESSO_ESOCIAL, keyed by company code, branch number and process
' number, onto an object whose properties mirror the columns. A caller supplies a connection
' through BD and a database type through TipoBanco, fills the key properties, and then either
' calls MontaSet and walks the rows with LeProximo, or calls BuscaChave followed by Salva to
' insert or update, or calls Exclui to delete. Results are reported through Retorno rather than
' exceptions: 0 for success, 1 for no row or end of set, 2 for an error or missing setup, and 15
' or 45 when the Salva mode conflicts with whether the key exists. All SQL is built by string
' concatenation, with single quotes doubled in key and text values.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Friend Class o77EsoProcessoESocial
    Implements IDisposable

    ''' <summary>
    ''' Result of the last BuscaChave: True when a row with the current key was found. Salva reads
    ''' it to choose between INSERT and UPDATE.
    ''' </summary>
    Private mvarChaveExiste As Boolean
    ''' <summary>
    ''' Set to True once BuscaChave completes, and to False when its query fails. Salva refuses to
    ''' run while it is False. Salva trusts it and mvarChaveExiste as they stand, so BuscaChave
    ''' should run after the key properties are set.
    ''' </summary>
    Private mvarBuscaChave As Boolean
    Private mvarCn As ADODB.Connection
    ''' <summary>
    ''' Recordset kept open between MontaSet and LeProximo so that rows can be read one at a time.
    ''' It is closed when MontaSet re-queries and on Dispose.
    ''' </summary>
    Private mvarDset As ADODB.Recordset

    ''' <summary>
    ''' Status of the last operation. 0 means it ran, 1 means no row or end of set, 2 means an error
    ''' or missing connection or type, 15 means an insert was asked for but the key exists, and 45
    ''' means an update was asked for but the key is absent.
    ''' </summary>
    Private mvarRetorno As Short
    ''' <summary>
    ''' When True, MontaSet reads every process of the company and branch, ordered by process
    ''' number, instead of the single key.
    ''' </summary>
    Private mvarTotalSet As Boolean
    Private mvarOrdemSet As Short
    ''' <summary>
    ''' -1 is the "not informed" value set in New. MontaSet and BuscaChave stop while it is -1. The
    ''' value is also passed to CR_FormatDataEdit so that dates are written for the right database
    ''' type.
    ''' </summary>
    Private mvarTipoBanco As Short

    Private meprCodEmpresa As String
    Private meprNroFilial As Short
    Private meprNrProcesso As String
    Private meprTpProcesso As Short
    ''' <summary>
    ''' Declared as Object so it can hold either a date read from the database or "" when the column
    ''' was NULL. Salva writes NULL for the empty case.
    ''' </summary>
    Private meprDtInicio As Object
    Private meprDtEncerramento As Object
    Private meprIndDecisao As Short
    Private meprDtDecisao As Object
    Private meprIndDeposito As Short
    Private meprUFVaraProcJud As String
    Private meprCodMunicProcJud As String
    Private meprIdVaraProcJud As String
    Private meprIndAutoriaProcJud As Short
    Private meprObservacao1 As String
    Private meprObservacao2 As String
    Private meprHabilitado As Short
    Private meprCodSusp As String
    Private meprIndMatProc As Short


    Public Property CodEmpresa() As String
        Get
            CodEmpresa = meprCodEmpresa
        End Get
        Set(ByVal Value As String)
            meprCodEmpresa = Value
        End Set
    End Property
    Public Property CodSusp() As String
        Get
            CodSusp = meprCodSusp
        End Get
        Set(ByVal Value As String)
            meprCodSusp = Value
        End Set
    End Property

    Public Property IndMatProc() As Short
        Get
            IndMatProc = meprIndMatProc
        End Get
        Set(ByVal Value As Short)
            meprIndMatProc = Value
        End Set
    End Property
    Public Property NroFilial() As Short
        Get
            NroFilial = meprNroFilial
        End Get
        Set(ByVal Value As Short)
            meprNroFilial = Value
        End Set
    End Property


    Public Property nrProcesso() As String
        Get
            nrProcesso = meprNrProcesso
        End Get
        Set(ByVal Value As String)
            meprNrProcesso = Value
        End Set
    End Property


    Public Property UFVaraProcJud() As String
        Get
            UFVaraProcJud = meprUFVaraProcJud
        End Get
        Set(ByVal Value As String)
            meprUFVaraProcJud = Value
        End Set
    End Property


    Public Property CodMunicProcJud() As String
        Get
            CodMunicProcJud = meprCodMunicProcJud
        End Get
        Set(ByVal Value As String)
            meprCodMunicProcJud = Value
        End Set
    End Property


    Public Property IdvaraProcJud() As String
        Get
            IdvaraProcJud = meprIdVaraProcJud
        End Get
        Set(ByVal Value As String)
            meprIdVaraProcJud = Value
        End Set
    End Property


    ''' <summary>
    ''' Exposes the Short field meprIndDecisao as String. Under Option Strict Off the Set converts
    ''' implicitly, so a non-numeric string raises a conversion error.
    ''' </summary>
    Public Property IndDecisao() As String
        Get
            IndDecisao = meprIndDecisao
        End Get
        Set(ByVal Value As String)
            meprIndDecisao = Value
        End Set
    End Property


    Public Property tpProcesso() As Short
        Get
            tpProcesso = meprTpProcesso
        End Get
        Set(ByVal Value As Short)
            meprTpProcesso = Value
        End Set
    End Property


    Public Property DtInicio() As Object
        Get
            DtInicio = meprDtInicio
        End Get
        Set(ByVal Value As Object)
            meprDtInicio = Value
        End Set
    End Property


    Public Property DtEncerramento() As Object
        Get
            DtEncerramento = meprDtEncerramento
        End Get
        Set(ByVal Value As Object)
            meprDtEncerramento = Value
        End Set
    End Property


    Public Property dtDecisao() As Object
        Get
            dtDecisao = meprDtDecisao
        End Get
        Set(ByVal Value As Object)
            meprDtDecisao = Value
        End Set
    End Property


    Public Property indDeposito() As Short
        Get
            indDeposito = meprIndDeposito
        End Get
        Set(ByVal Value As Short)
            meprIndDeposito = Value
        End Set
    End Property


    Public Property Habilitado() As Short
        Get
            Habilitado = meprHabilitado
        End Get
        Set(ByVal Value As Short)
            meprHabilitado = Value
        End Set
    End Property


    Public Property IndAutoriaProcJud() As Short
        Get
            IndAutoriaProcJud = meprIndAutoriaProcJud
        End Get
        Set(ByVal Value As Short)
            meprIndAutoriaProcJud = Value
        End Set
    End Property


    Public Property Observacao1() As String
        Get
            Observacao1 = meprObservacao1
        End Get
        Set(ByVal Value As String)
            meprObservacao1 = Value
        End Set
    End Property


    Public Property Observacao2() As String
        Get
            Observacao2 = meprObservacao2
        End Get
        Set(ByVal Value As String)
            meprObservacao2 = Value
        End Set
    End Property


    ''' <summary>
    ''' Setting the connection also switches mvarTotalSet to True. A caller who wants MontaSet to
    ''' read a single key must set TotalSet to False after assigning BD, not before.
    ''' </summary>
    Public Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
            mvarTotalSet = True
        End Set
    End Property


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
    ''' Runs the query and loads the first row into the fields through sMoveDados, which sets
    ''' Retorno to 0. An empty result gives Retorno 1 and leaves the fields unchanged. A missing
    ''' connection or type gives Retorno 2 and a message box, and no query is run.
    ''' </summary>
    Public Sub MontaSet()

        Dim ComandoSQL As String

        ComandoSQL = ""

        If mvarCn Is Nothing Then
            MsgBox6("oSauCrngAtivid:Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Método: MontaSet")
            mvarRetorno = 2
        Else
            If mvarTipoBanco = -1 Then
                MsgBox6("oSauCrngAtivid:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Método: MontaSet")
                mvarRetorno = 2
            Else
                ' The error handler is armed only after the setup checks. Any failure from here on
                ' is routed to TrataErro and ends with Retorno 2.
                On Error GoTo TrataErro

                ' Closes the previous cursor first so that a repeated MontaSet does not leave the
                ' old recordset open.
                If Not mvarDset Is Nothing Then
                    mvarDset.Close()
                    mvarDset = Nothing
                End If

                ComandoSQL = "SELECT * FROM ESO_PROCESSO_ESOCIAL"

                ComandoSQL = ComandoSQL & " WHERE "
                ' Quotes are doubled so the value stays inside its literal: a company code of O'B
                ' is sent as 'O''B'. The numeric branch is concatenated directly.
                ComandoSQL = ComandoSQL & " eprCodEmpresa ='" & Replace(meprCodEmpresa, "'", "''") & "'"
                ComandoSQL = ComandoSQL & " AND eprNroFilial = " & meprNroFilial

                ' In single-key mode the process number narrows the result to at most one row. In
                ' full mode every process of the company and branch is returned in ascending order
                ' for LeProximo to walk.
                If Not mvarTotalSet Then
                    ComandoSQL = ComandoSQL & " AND eprNrProcesso = '" & Replace(meprNrProcesso, "'", "''") & "'"
                Else
                    ComandoSQL = ComandoSQL & " ORDER BY eprNrProcesso ASC"
                End If

                ' The returned recordset is stored in mvarDset, not in a local variable, because
                ' LeProximo keeps moving through it.
                mvarDset = mvarCn.Execute(ComandoSQL, , 0)

                If mvarDset.EOF Then
                    mvarRetorno = 1
                Else
                    sMoveDados()
                End If
            End If
        End If

        ' Keeps the normal path from falling into the error handler below.
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub


    ''' <summary>
    ''' Checks whether a row with the current company, branch and process number exists, without
    ''' loading any column. Retorno is not changed. With TipoBanco still -1 it shows a message and
    ''' returns False, and both flags keep their old values. A missing connection makes Execute
    ''' fail, which goes to the handler and clears mvarBuscaChave.
    ''' </summary>
    Public Function BuscaChave() As Boolean

        Dim ComandoSQL As String
        Dim regSet As ADODB.Recordset

        ComandoSQL = ""

        If mvarTipoBanco = -1 Then
            MsgBox6("oSauCrngAtivid:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Método: BuscaChave")
        Else
            On Error GoTo TrataErro

            ComandoSQL = "SELECT * FROM ESO_PROCESSO_ESOCIAL"

            ComandoSQL = ComandoSQL & " WHERE "
            ComandoSQL = ComandoSQL & " eprCodEmpresa ='" & Replace(meprCodEmpresa, "'", "''") & "'"
            ComandoSQL = ComandoSQL & " AND eprNroFilial = " & meprNroFilial
            ComandoSQL = ComandoSQL & " AND eprNrProcesso = '" & Replace(meprNrProcesso, "'", "''") & "'"

            regSet = mvarCn.Execute(ComandoSQL, , 0)

            If regSet.EOF Then
                mvarChaveExiste = False
                BuscaChave = False
            Else
                mvarChaveExiste = True
                BuscaChave = True
            End If

            mvarBuscaChave = True

' Reached both on success and through Resume from the handler, so the recordset is closed on both
' paths. regSet is still Nothing when Execute itself failed, which the check covers.
Finaliza:
            If Not regSet Is Nothing Then
                regSet.Close()
            End If
            regSet = Nothing
            Exit Function

TrataErro:
            CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: BuscaChave")

            mvarBuscaChave = False
            BuscaChave = False
            ' Resume clears the pending error and continues at the cleanup label instead of
            ' leaving the function with the error still active.
            Resume Finaliza

        End If

    End Function


    ''' <summary>
    ''' pModo 1 asks for an insert and any other value asks for an update. The decision is crossed
    ''' with mvarChaveExiste. Key absent with mode 1 inserts. Key absent with another mode sets
    ''' Retorno 45 and runs nothing. Key present with mode 1 sets Retorno 15 and runs nothing. Key
    ''' present with another mode updates. For example, Salva(2) after BuscaChave found nothing
    ''' returns 45.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim ComandoSQL As String

        Dim pInsere As Short

        ComandoSQL = ""

        ' BuscaChave must have been called first, otherwise the insert-or-update decision below
        ' would have nothing to rely on.
        If Not mvarBuscaChave Then
            MsgBox6("oSauCrngAtivid:Método BuscaChave não executado!", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Método: Salva")
            mvarRetorno = 2
        Else
            On Error GoTo TrataErro

            If Not mvarChaveExiste Then
                If pModo = 1 Then
                    pInsere = 1
                Else
                    mvarRetorno = 45
                    Exit Sub
                End If
            Else
                If pModo = 1 Then
                    mvarRetorno = 15
                    Exit Sub
                Else
                    pInsere = 0
                End If
            End If

            If pInsere = 1 Then
                ' The VALUES list below must follow this column order exactly, including the last
                ' three columns: eprCodSusp, eprIndMatProc, eprHabilitado.
                ComandoSQL = "INSERT INTO ESO_PROCESSO_ESOCIAL("
                ComandoSQL = ComandoSQL & "eprCodEmpresa,"
                ComandoSQL = ComandoSQL & "eprNroFilial,"
                ComandoSQL = ComandoSQL & "eprNrProcesso,"
                ComandoSQL = ComandoSQL & "eprTpProcesso,"
                ComandoSQL = ComandoSQL & "eprDtInicio,"
                ComandoSQL = ComandoSQL & "eprDtEncerramento,"
                ComandoSQL = ComandoSQL & "eprIndDecisao,"
                ComandoSQL = ComandoSQL & "eprDtDecisao,"
                ComandoSQL = ComandoSQL & "eprIndDeposito,"
                ComandoSQL = ComandoSQL & "eprUFVaraProcJud,"
                ComandoSQL = ComandoSQL & "eprCodMunicProcJud,"
                ComandoSQL = ComandoSQL & "eprIdVaraProcJud,"
                ComandoSQL = ComandoSQL & "eprIndAutoriaProcJud,"
                ComandoSQL = ComandoSQL & "eprObservacao1,"
                ComandoSQL = ComandoSQL & "eprObservacao2, eprCodSusp, eprIndMatProc, eprHabilitado)"

                ComandoSQL = ComandoSQL & " VALUES ("
                ComandoSQL = ComandoSQL & "'" & Replace(meprCodEmpresa, "'", "''") & "',"
                ComandoSQL = ComandoSQL & meprNroFilial & ","
                ComandoSQL = ComandoSQL & "'" & Replace(meprNrProcesso, "'", "''") & "'" & ","
                ComandoSQL = ComandoSQL & meprTpProcesso & ","
                ' In the INSERT, a date that trims to "" (how sMoveDados stores NULL) is written
                ' as NULL. Any other value is formatted by CR_FormatDataEdit for the database
                ' type.
                If Trim(meprDtInicio) = "" Then
                    ComandoSQL = ComandoSQL & "NULL,"
                Else
                    ComandoSQL = ComandoSQL & CR77Lib.oLib.CR_FormatDataEdit(meprDtInicio, mvarTipoBanco, "") & ","
                End If
                If Trim(meprDtEncerramento) = "" Then
                    ComandoSQL = ComandoSQL & "NULL,"
                Else
                    ComandoSQL = ComandoSQL & CR77Lib.oLib.CR_FormatDataEdit(meprDtEncerramento, mvarTipoBanco, "") & ","
                End If
                ComandoSQL = ComandoSQL & meprIndDecisao & ","
                If Trim(meprDtDecisao) = "" Then
                    ComandoSQL = ComandoSQL & "NULL,"
                Else
                    ComandoSQL = ComandoSQL & CR77Lib.oLib.CR_FormatDataEdit(meprDtDecisao, mvarTipoBanco, "") & ","
                End If
                ComandoSQL = ComandoSQL & meprIndDeposito & ","
                ComandoSQL = ComandoSQL & "'" & Replace(meprUFVaraProcJud, "'", "''") & "',"
                ComandoSQL = ComandoSQL & "'" & Replace(meprCodMunicProcJud, "'", "''") & "',"
                ComandoSQL = ComandoSQL & "'" & Replace(meprIdVaraProcJud, "'", "''") & "',"
                ComandoSQL = ComandoSQL & meprIndAutoriaProcJud & ","
                ' The observation texts are passed through CR_fCheckTexto instead of the quote
                ' doubling used for the other text columns.
                ComandoSQL = ComandoSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(meprObservacao1) & "',"
                ComandoSQL = ComandoSQL & "'" & CR77Lib.oLib.CR_fCheckTexto(meprObservacao2) & "',"
                ComandoSQL = ComandoSQL & "'" & Replace(meprCodSusp, "'", "''") & "',"
                ComandoSQL = ComandoSQL & meprIndMatProc & ","
                ComandoSQL = ComandoSQL & meprHabilitado & ")"
            Else
                ' Every non-key column is overwritten. The key columns appear only in the WHERE
                ' clause, so Salva cannot change a record's key.
                ComandoSQL = "UPDATE ESO_PROCESSO_ESOCIAL SET "
                ComandoSQL = ComandoSQL & "eprTpProcesso =" & meprTpProcesso & ","
                ' Unlike the INSERT, the UPDATE tests with IsDate6, so any value that is not a
                ' date, not only "", is written as NULL here.
                If Not IsDate6(meprDtInicio) Then
                    ComandoSQL = ComandoSQL & "eprDtInicio = NULL,"
                Else
                    ComandoSQL = ComandoSQL & "eprDtInicio = " & CR77Lib.oLib.CR_FormatDataEdit(meprDtInicio, mvarTipoBanco, "") & ","
                End If
                If Not IsDate6(meprDtEncerramento) Then
                    ComandoSQL = ComandoSQL & "eprDtEncerramento = NULL,"
                Else
                    ComandoSQL = ComandoSQL & "eprDtEncerramento = " & CR77Lib.oLib.CR_FormatDataEdit(meprDtEncerramento, mvarTipoBanco, "") & ","
                End If
                ComandoSQL = ComandoSQL & "eprIndDecisao =" & meprIndDecisao & ","
                If Not IsDate6(meprDtDecisao) Then
                    ComandoSQL = ComandoSQL & "eprDtDecisao = NULL,"
                Else
                    ComandoSQL = ComandoSQL & "eprDtDecisao = " & CR77Lib.oLib.CR_FormatDataEdit(meprDtDecisao, mvarTipoBanco, "") & ","
                End If
                ComandoSQL = ComandoSQL & "eprIndDeposito = " & meprIndDeposito & ","
                ComandoSQL = ComandoSQL & "eprUFVaraProcJUD ='" & Replace(meprUFVaraProcJud, "'", "''") & "',"
                ComandoSQL = ComandoSQL & "eprCodMunicProcJUD ='" & Replace(meprCodMunicProcJud, "'", "''") & "',"
                ComandoSQL = ComandoSQL & "eprIdVaraProcJUD ='" & Replace(meprIdVaraProcJud, "'", "''") & "',"
                ComandoSQL = ComandoSQL & "eprIndAutoriaProcJud = " & meprIndAutoriaProcJud & ","
                ComandoSQL = ComandoSQL & "eprObservacao1 ='" & CR77Lib.oLib.CR_fCheckTexto(meprObservacao1) & "',"
                ComandoSQL = ComandoSQL & "eprObservacao2 ='" & CR77Lib.oLib.CR_fCheckTexto(meprObservacao2) & "',"
                ' In the UPDATE, CodSusp goes through CR_fCheckTexto, whereas the INSERT escapes
                ' it with Replace.
                ComandoSQL = ComandoSQL & "eprCodSusp ='" & CR77Lib.oLib.CR_fCheckTexto(meprCodSusp) & "',"
                ComandoSQL = ComandoSQL & "eprIndMatProc =" & meprIndMatProc & ","
                ComandoSQL = ComandoSQL & "eprHabilitado = " & meprHabilitado
                ComandoSQL = ComandoSQL & " WHERE "
                ComandoSQL = ComandoSQL & " eprCodEmpresa ='" & Replace(meprCodEmpresa, "'", "''") & "'"
                ComandoSQL = ComandoSQL & " AND eprNroFilial = " & meprNroFilial
                ComandoSQL = ComandoSQL & " AND eprNrProcesso = '" & Replace(meprNrProcesso, "'", "''") & "'"
            End If

            ' Retorno 0 means the statement ran without error. It does not mean a row was
            ' affected.
            mvarCn.Execute(ComandoSQL)

            mvarRetorno = 0

Finaliza:
            Exit Sub

TrataErro:
            CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
            mvarRetorno = 2
            Resume Finaliza

        End If

    End Sub


    ''' <summary>
    ''' Copies the current row of mvarDset into the fields. NULL becomes "" for text and date fields
    ''' and 0 for numeric ones. Used by both MontaSet and LeProximo. A failure partway through
    ''' leaves the earlier fields already overwritten and sets Retorno to 2.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo TrataErro

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        If IsNull6(mvarDset.Fields("eprCodEmpresa").Value) Then
            meprCodEmpresa = ""
        Else
            meprCodEmpresa = mvarDset.Fields("eprCodEmpresa").Value
        End If

        If IsNull6(mvarDset.Fields("eprNroFilial").Value) Then
            meprNroFilial = 0
        Else
            ' Implicit conversion to Short under Option Strict Off: a value outside -32768 to
            ' 32767, or one that is not numeric, raises an error that goes to the handler.
            meprNroFilial = mvarDset.Fields("eprNroFilial").Value
        End If

        If IsNull6(mvarDset.Fields("eprNrProcesso").Value) Then
            meprNrProcesso = ""
        Else
            meprNrProcesso = mvarDset.Fields("eprNrProcesso").Value
        End If
        If IsNull6(mvarDset.Fields("eprTpProcesso").Value) Then
            meprTpProcesso = 0
        Else
            meprTpProcesso = mvarDset.Fields("eprTpProcesso").Value
        End If
        If IsNull6(mvarDset.Fields("eprDtInicio").Value) Then
            ' A NULL date is kept as "" so that Salva writes NULL back rather than a formatted
            ' empty value.
            meprDtInicio = ""
        Else
            meprDtInicio = mvarDset.Fields("eprDtInicio").Value
        End If
        If IsNull6(mvarDset.Fields("eprDtEncerramento").Value) Then
            meprDtEncerramento = ""
        Else
            meprDtEncerramento = mvarDset.Fields("eprDtEncerramento").Value
        End If
        If IsNull6(mvarDset.Fields("eprIndDecisao").Value) Then
            meprIndDecisao = 0
        Else
            meprIndDecisao = mvarDset.Fields("eprIndDecisao").Value
        End If
        If IsNull6(mvarDset.Fields("eprDtDecisao").Value) Then
            meprDtDecisao = ""
        Else
            meprDtDecisao = mvarDset.Fields("eprDtDecisao").Value
        End If
        If IsNull6(mvarDset.Fields("eprIndDeposito").Value) Then
            meprIndDeposito = 0
        Else
            meprIndDeposito = mvarDset.Fields("eprIndDeposito").Value
        End If

        If IsNull6(mvarDset.Fields("eprUFVaraProcJud").Value) Then
            meprUFVaraProcJud = ""
        Else
            meprUFVaraProcJud = mvarDset.Fields("eprUFVaraProcJud").Value
        End If

        If IsNull6(mvarDset.Fields("eprCodMunicProcJud").Value) Then
            meprCodMunicProcJud = ""
        Else
            meprCodMunicProcJud = mvarDset.Fields("eprCodMunicProcJud").Value
        End If

        If IsNull6(mvarDset.Fields("eprIdVaraProcJud").Value) Then
            meprIdVaraProcJud = ""
        Else
            meprIdVaraProcJud = mvarDset.Fields("eprIdVaraProcJud").Value
        End If
        If IsNull6(mvarDset.Fields("eprIndAutoriaProcJud").Value) Then
            meprIndAutoriaProcJud = 0
        Else
            meprIndAutoriaProcJud = mvarDset.Fields("eprIndAutoriaProcJud").Value
        End If

        If IsNull6(mvarDset.Fields("eprObservacao1").Value) Then
            meprObservacao1 = ""
        Else
            meprObservacao1 = mvarDset.Fields("eprObservacao1").Value
        End If
        If IsNull6(mvarDset.Fields("eprObservacao2").Value) Then
            meprObservacao2 = ""
        Else
            meprObservacao2 = mvarDset.Fields("eprObservacao2").Value
        End If
        If IsNull6(mvarDset.Fields("eprHabilitado").Value) Then
            meprHabilitado = 0
        Else
            meprHabilitado = mvarDset.Fields("eprHabilitado").Value
        End If

        If IsNull6(mvarDset.Fields("eprCodSusp").Value) Then
            meprCodSusp = ""
        Else
            meprCodSusp = mvarDset.Fields("eprCodSusp").Value
        End If
        If IsNull6(mvarDset.Fields("eprIndMatProc").Value) Then
            meprIndMatProc = 0
        Else
            meprIndMatProc = mvarDset.Fields("eprIndMatProc").Value
        End If

        ' Success is signalled only here, after every column has been copied.
        mvarRetorno = 0

        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2

    End Sub


    ''' <summary>
    ''' Deletes the row matching the current key. BuscaChave is not required. Retorno is 0 even when
    ''' no row matched. A missing connection fails in Execute and gives Retorno 2.
    ''' </summary>
    Public Sub Exclui()

        Dim ComandoSQL As String

        On Error GoTo TrataErro
        ComandoSQL = "DELETE FROM ESO_PROCESSO_ESOCIAL"

        ComandoSQL = ComandoSQL & " WHERE "
        ComandoSQL = ComandoSQL & " eprCodEmpresa ='" & Replace(meprCodEmpresa, "'", "''") & "'"
        ComandoSQL = ComandoSQL & " AND eprNroFilial = " & meprNroFilial
        ComandoSQL = ComandoSQL & " AND eprNrProcesso = '" & Replace(meprNrProcesso, "'", "''") & "'"

        mvarCn.Execute(ComandoSQL)

        mvarRetorno = 0

        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2

    End Sub


    ''' <summary>
    ''' Advances the cursor opened by MontaSet and loads the new row. Retorno is 1 when no set was
    ''' opened or the end has been reached.
    ''' </summary>
    Public Sub LeProximo()

        ' Errors here are not reported. Execution continues with the next statement and Retorno
        ' keeps whatever the last step set.
        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        Else
            mvarDset.MoveNext()
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            sMoveDados()
        End If
    End Sub


    Private Sub Class_Initialize_VB6()

    End Sub
    ''' <summary>
    ''' TipoBanco starts at -1 so that MontaSet and BuscaChave can detect it was never set. Text
    ''' fields start as "" so that Replace and concatenation have a value even if the caller never
    ''' assigns them. Numeric fields default to 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarChaveExiste = False
        mvarBuscaChave = False
        mvarCn = Nothing
        mvarDset = Nothing
        mvarTipoBanco = -1
        meprCodEmpresa = ""
        meprNrProcesso = ""
        meprUFVaraProcJud = ""
        meprCodMunicProcJud = ""
        meprIdVaraProcJud = ""
        meprObservacao1 = ""
        meprObservacao2 = ""
        meprCodSusp = ""
        Class_Initialize_VB6()
    End Sub


    ''' <summary>
    ''' Closes the open recordset, ignoring errors such as closing one that is already closed. The
    ''' connection is left open. It was supplied through BD and is not closed anywhere in this
    ''' class.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next

        If Not (mvarDset Is Nothing) Then
            mvarDset.Close()
        End If
        mvarDset = Nothing
    End Sub
#Region "IDisposable Support"
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is ignored and the same cleanup runs on every call. Repeated calls are
    ''' harmless because mvarDset is Nothing after the first call.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
#End Region
End Class
