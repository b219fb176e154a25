' Reads, inserts, updates and deletes rows of the HIST_FERIAS_AQS table for one person code,
' mirroring one row at a time in the class's properties. The caller assigns a connection through
' BD, may set TipoBanco and OrdemSet, sets CodPessoa, then calls MontaSet to query and load the
' first row and LeProximo to step through the rest. Salva and Exclui use CodPessoa plus
' InicPerAquisitivo as the row key. Outcomes are reported through Retorno: 0 on success, 1 when no
' row is available, 2 on error, and 15 or 45 for Salva mode conflicts. Dispose closes the open
' recordset.
Imports VBLibrary.VB6Methods
Imports CR77Lib.oErr
Imports CR77Lib.oLib

Friend Class oHistFerAqs
    Implements IDisposable

    ''' <summary>
    ''' Connection used by every query. MontaSet checks that it has been set; Salva and Exclui use
    ''' it without that check.
    ''' </summary>
    Private mvarCn As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and advanced by LeProximo. It is closed when MontaSet runs
    ''' again or on Dispose.
    ''' </summary>
    Private mvarDset As ADODB.Recordset
    ''' <summary>
    ''' Status code of the last operation, read by the caller through Retorno.
    ''' </summary>
    Private mvarRetorno As Short
    Private mvarTotalSet As Boolean
    ''' <summary>
    ''' Passed to CR_FormatData and CR_FormatDataEdit to build date literals for the connected
    ''' database.
    ''' </summary>
    Private mvarTipoBanco As Short
    ''' <summary>
    ''' A value of 9 sorts by period start ascending. Any other value, including the default 0,
    ''' sorts descending.
    ''' </summary>
    Private mvarOrdemSet As Short
    Private mhfaCodPessoa As Integer
    ''' <summary>
    ''' Declared as Object because sMoveDados stores either the column's value or "" when the column
    ''' is null. Together with CodPessoa it forms the key used by Salva and Exclui.
    ''' </summary>
    Private mhfaInicPerAquisitivo As Object
    Private mhfaFimPerAquisitivo As Object
    Private mhfaQtdeDiasDireito As Short
    Private mhfaQtdeFaltas As Short
    Private mhfaQtdeDiasPerdidos As Short
    Private mhfaDiasSaldo As Single
    Private mhfaDiasAntecipacao As Single
    ''' <summary>
    ''' Set to "" in New so the Replace calls in Salva start from a string rather than Nothing.
    ''' </summary>
    Private mhfaCodEmpresa As String
    Private mhfaNroFilial As Short
    Private mhfaNroMatrExterno As Integer
    Private mhfaNroRegistro As Integer

    Property CodPessoa() As Integer
        Get
            CodPessoa = mhfaCodPessoa
        End Get
        Set(ByVal Value As Integer)
            mhfaCodPessoa = Value
        End Set
    End Property

    Property InicPerAquisitivo() As Object
        Get
            InicPerAquisitivo = mhfaInicPerAquisitivo
        End Get
        Set(ByVal Value As Object)
            mhfaInicPerAquisitivo = Value
        End Set
    End Property

    Property FimPerAquisitivo() As Object
        Get
            FimPerAquisitivo = mhfaFimPerAquisitivo
        End Get
        Set(ByVal Value As Object)
            mhfaFimPerAquisitivo = Value
        End Set
    End Property

    Property QtdeDiasDireito() As Short
        Get
            QtdeDiasDireito = mhfaQtdeDiasDireito
        End Get
        Set(ByVal Value As Short)
            mhfaQtdeDiasDireito = Value
        End Set
    End Property

    Property QtdeFaltas() As Short
        Get
            QtdeFaltas = mhfaQtdeFaltas
        End Get
        Set(ByVal Value As Short)
            mhfaQtdeFaltas = Value
        End Set
    End Property

    Property QtdeDiasPerdidos() As Short
        Get
            QtdeDiasPerdidos = mhfaQtdeDiasPerdidos
        End Get
        Set(ByVal Value As Short)
            mhfaQtdeDiasPerdidos = Value
        End Set
    End Property

    Property DiasSaldo() As Single
        Get
            DiasSaldo = mhfaDiasSaldo
        End Get
        Set(ByVal Value As Single)
            mhfaDiasSaldo = Value
        End Set
    End Property

    Property DiasAntecipacao() As Single
        Get
            DiasAntecipacao = mhfaDiasAntecipacao
        End Get
        Set(ByVal Value As Single)
            mhfaDiasAntecipacao = Value
        End Set
    End Property

    Property CodEmpresa() As String
        Get
            CodEmpresa = mhfaCodEmpresa
        End Get
        Set(ByVal Value As String)
            mhfaCodEmpresa = Value
        End Set
    End Property

    Property NroFilial() As Short
        Get
            NroFilial = mhfaNroFilial
        End Get
        Set(ByVal Value As Short)
            mhfaNroFilial = Value
        End Set
    End Property

    Property NroMatrExterno() As Integer
        Get
            NroMatrExterno = mhfaNroMatrExterno
        End Get
        Set(ByVal Value As Integer)
            mhfaNroMatrExterno = Value
        End Set
    End Property

    Property NroRegistro() As Integer
        Get
            NroRegistro = mhfaNroRegistro
        End Get
        Set(ByVal Value As Integer)
            mhfaNroRegistro = Value
        End Set
    End Property

    Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
            mvarTotalSet = True
        End Set
    End Property

    ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    WriteOnly Property TotalSet() As Boolean
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property

    WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads all rows for mhfaCodPessoa and copies the first one into the properties. For example,
    ''' with OrdemSet = 9 the oldest period comes first.
    ''' </summary>
    Sub MontaSet()
        Dim vSQL As String = ""

        ' This check runs before the error handler is installed, so a missing connection shows a
        ' message box and exits with 2 without calling CR_TrataErros.
        If (mvarCn Is Nothing) Then
            MsgBox6("oHistFerAqs:Banco de Dados não informado!", _
                    MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo MontaSetErr

        ' Closes any earlier result before querying again, so only one recordset is held at a
        ' time.
        If Not (mvarDset Is Nothing) Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        vSQL = "SELECT * FROM HIST_FERIAS_AQS WHERE"
        vSQL = vSQL & " hfaCodPessoa = " & mhfaCodPessoa

        If mvarOrdemSet = 9 Then
            vSQL = vSQL & " ORDER BY hfaInicPerAquisitivo ASC"
        Else
            vSQL = vSQL & " ORDER BY hfaInicPerAquisitivo DESC"
        End If

        ' The returned recordset stays open in mvarDset so that LeProximo can move through it
        ' later.
        mvarDset = mvarCn.Execute(vSQL, , 0)

        ' If no row matches, the properties keep their previous values and only Retorno changes,
        ' to 1.
        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            sMoveDados()
        End If

        Exit Sub

MontaSetErr:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2
    End Sub

    WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mvarOrdemSet = Value
        End Set
    End Property

    ''' <summary>
    ''' pModo = 1 means insert, and any other value means update. Four cases follow: no row and mode
    ''' 1 inserts; no row and another mode returns 45 without writing; an existing row and mode 1
    ''' returns 15 without writing; an existing row and another mode updates.
    ''' </summary>
    Sub Salva(ByVal pModo As Short)
        Dim SQL As String = ""

        Dim RS As ADODB.Recordset
        Dim I As Short

        On Error GoTo SalvaErr

        SQL = "SELECT * FROM HIST_FERIAS_AQS"
        SQL = SQL & " WHERE "
        SQL = SQL & " hfaCodPessoa = " & mhfaCodPessoa
        ' The key date is formatted with CR_FormatData. The UPDATE's WHERE clause and Exclui use
        ' the same expression, so all three match the same row.
        SQL = SQL & " AND hfaInicPerAquisitivo = " & CR_FormatData(mhfaInicPerAquisitivo, mvarTipoBanco)

        RS = mvarCn.Execute(SQL, , 0)

        If RS.EOF Then
            If pModo = 1 Then
                I = 1

            Else
                mvarRetorno = 45
                GoTo SalvaSai
            End If
        Else
            If pModo = 1 Then
                mvarRetorno = 15
                GoTo SalvaSai
            Else
                I = 0
            End If
        End If

        If I = 1 Then
            SQL = "INSERT INTO HIST_FERIAS_AQS("
            SQL = SQL & " hfaCodPessoa,"
            SQL = SQL & " hfaInicPerAquisitivo,"
            SQL = SQL & " hfaFimPerAquisitivo,"
            SQL = SQL & " hfaQtdeDiasDireito,"
            SQL = SQL & " hfaQtdeFaltas,"
            SQL = SQL & " hfaQtdeDiasPerdidos,"
            SQL = SQL & " hfaDiasSaldo,"
            SQL = SQL & " hfaDiasAntecipacao,"
            SQL = SQL & " hfaCodEmpresa,"
            SQL = SQL & " hfaNroFilial,"
            SQL = SQL & " hfaNroMatrExterno,"
            SQL = SQL & "hfaNroRegistro)"
            SQL = SQL & " VALUES ("
            SQL = SQL & mhfaCodPessoa & ","

            ' An empty or blank start date, which is what sMoveDados stores for a null column, is
            ' inserted as SQL NULL.
            If Trim(mhfaInicPerAquisitivo) = "" Then
                SQL = SQL & "NULL" & ","
            Else
                SQL = SQL & CR_FormatDataEdit(mhfaInicPerAquisitivo, mvarTipoBanco, "") & ","
            End If

            If Trim(mhfaFimPerAquisitivo) = "" Then
                SQL = SQL & "NULL" & ","
            Else
                SQL = SQL & CR_FormatDataEdit(mhfaFimPerAquisitivo, mvarTipoBanco, "") & ","
            End If

            SQL = SQL & mhfaQtdeDiasDireito & ","
            SQL = SQL & mhfaQtdeFaltas & ","
            SQL = SQL & mhfaQtdeDiasPerdidos & ","
            SQL = SQL & CR_DesformatVlr(mhfaDiasSaldo) & ","
            SQL = SQL & CR_DesformatVlr(mhfaDiasAntecipacao) & ","
            ' Single quotes are doubled so a code such as A'B becomes the literal 'A''B'.
            SQL = SQL & "'" & Replace(mhfaCodEmpresa, "'", "''") & "',"
            SQL = SQL & mhfaNroFilial & ","
            SQL = SQL & mhfaNroMatrExterno & ","
            SQL = SQL & mhfaNroRegistro & ")"

        Else
            ' The UPDATE never changes the key columns CodPessoa and InicPerAquisitivo. Moving a
            ' period start therefore needs Exclui followed by Salva with mode 1.
            SQL = "UPDATE HIST_FERIAS_AQS SET "

            ' Here the test is IsDate6 rather than the blank check used for the INSERT. Any value
            ' IsDate6 rejects, including "", stores NULL.
            If Not (IsDate6(mhfaFimPerAquisitivo)) Then
                SQL = SQL & "hfaFimPerAquisitivo = NULL,"
            Else
                SQL = SQL & "hfaFimPerAquisitivo = " & CR_FormatDataEdit(mhfaFimPerAquisitivo, mvarTipoBanco, "") & ","
            End If

            SQL = SQL & "hfaQtdeDiasDireito = " & mhfaQtdeDiasDireito & ","
            SQL = SQL & "hfaQtdeFaltas = " & mhfaQtdeFaltas & ","
            SQL = SQL & "hfaQtdeDiasPerdidos = " & mhfaQtdeDiasPerdidos & ","
            SQL = SQL & "hfaDiasSaldo = " & CR_DesformatVlr(mhfaDiasSaldo) & ","
            SQL = SQL & "hfaDiasAntecipacao = " & CR_DesformatVlr(mhfaDiasAntecipacao) & ","
            SQL = SQL & "hfaCodEmpresa ='" & Replace(mhfaCodEmpresa, "'", "''") & "',"
            SQL = SQL & "hfaNroFilial = " & mhfaNroFilial & ","
            SQL = SQL & "hfaNroMatrExterno = " & mhfaNroMatrExterno & ","
            SQL = SQL & "hfaNroRegistro = " & mhfaNroRegistro

            SQL = SQL & " WHERE "

            SQL = SQL & " hfaCodPessoa = " & mhfaCodPessoa
            SQL = SQL & " AND hfaInicPerAquisitivo = " & CR_FormatData(mhfaInicPerAquisitivo, mvarTipoBanco)

        End If

        mvarCn.Execute(SQL)

        ' Reached only when the statement ran without error. The 15 and 45 exits jump past this
        ' line.
        mvarRetorno = 0

' This is the shared exit for success, the mode-conflict jumps and the error handler. RS stays
' Nothing if the lookup query itself failed.
SalvaSai:

        If Not (RS Is Nothing) Then
            RS.Close()
        End If
        RS = Nothing
        Exit Sub

SalvaErr:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2
        ' Resume clears the error and runs the recordset cleanup at SalvaSai.
        Resume SalvaSai
    End Sub

    ''' <summary>
    ''' Copies the current row of mvarDset into the fields, replacing null columns with defaults: 0
    ''' for numbers and "" for the dates and company code. With no recordset or at EOF it sets 1 and
    ''' leaves the fields untouched.
    ''' </summary>
    Private Sub sMoveDados()

        On Error GoTo sMoveDadosErr

        If (mvarDset Is Nothing) Then
            mvarRetorno = 1
            Exit Sub
        End If

        If (mvarDset.EOF) Then
            mvarRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mvarDset.Fields("hfaCodPessoa").Value) Then
            mhfaCodPessoa = 0
        Else
            mhfaCodPessoa = mvarDset.Fields("hfaCodPessoa").Value
        End If

        If IsDBNull(mvarDset.Fields("hfaInicPerAquisitivo").Value) Then
            mhfaInicPerAquisitivo = ""
        Else
            mhfaInicPerAquisitivo = mvarDset.Fields("hfaInicPerAquisitivo").Value
        End If

        If IsDBNull(mvarDset.Fields("hfaFimPerAquisitivo").Value) Then
            mhfaFimPerAquisitivo = ""
        Else
            mhfaFimPerAquisitivo = mvarDset.Fields("hfaFimPerAquisitivo").Value
        End If

        If IsDBNull(mvarDset.Fields("hfaQtdeDiasDireito").Value) Then
            mhfaQtdeDiasDireito = 0
        Else
            mhfaQtdeDiasDireito = mvarDset.Fields("hfaQtdeDiasDireito").Value
        End If

        If IsDBNull(mvarDset.Fields("hfaQtdeFaltas").Value) Then
            mhfaQtdeFaltas = 0
        Else
            mhfaQtdeFaltas = mvarDset.Fields("hfaQtdeFaltas").Value
        End If

        If IsDBNull(mvarDset.Fields("hfaQtdeDiasPerdidos").Value) Then
            mhfaQtdeDiasPerdidos = 0
        Else
            mhfaQtdeDiasPerdidos = mvarDset.Fields("hfaQtdeDiasPerdidos").Value
        End If

        If IsDBNull(mvarDset.Fields("hfaDiasSaldo").Value) Then
            mhfaDiasSaldo = 0
        Else
            ' The value from CR_fFormataValor is stored in a Single field, and Salva passes it
            ' back through CR_DesformatVlr on write.
            mhfaDiasSaldo = CR_fFormataValor(mvarDset.Fields("hfaDiasSaldo").Value)
        End If

        If IsDBNull(mvarDset.Fields("hfaDiasAntecipacao").Value) Then
            mhfaDiasAntecipacao = 0
        Else
            mhfaDiasAntecipacao = CR_fFormataValor(mvarDset.Fields("hfaDiasAntecipacao").Value)
        End If

        If IsDBNull(mvarDset.Fields("hfaCodEmpresa").Value) Then
            mhfaCodEmpresa = ""
        Else
            mhfaCodEmpresa = mvarDset.Fields("hfaCodEmpresa").Value
        End If

        If IsDBNull(mvarDset.Fields("hfaNroFilial").Value) Then
            mhfaNroFilial = 0
        Else
            mhfaNroFilial = mvarDset.Fields("hfaNroFilial").Value
        End If

        If IsDBNull(mvarDset.Fields("hfaNroMatrExterno").Value) Then
            mhfaNroMatrExterno = 0
        Else
            mhfaNroMatrExterno = mvarDset.Fields("hfaNroMatrExterno").Value
        End If

        If IsDBNull(mvarDset.Fields("hfaNroRegistro").Value) Then
            mhfaNroRegistro = 0
        Else
            mhfaNroRegistro = mvarDset.Fields("hfaNroRegistro").Value
        End If

        mvarRetorno = 0
        Exit Sub

sMoveDadosErr:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Deletes the row matching the CodPessoa and InicPerAquisitivo key. A DELETE that matches no
    ''' row raises no error, so Retorno is 0 in that case too.
    ''' </summary>
    Sub Exclui()
        Dim SQL As String = ""

        On Error GoTo ExcluiErr

        SQL = "DELETE FROM HIST_FERIAS_AQS WHERE"
        SQL = SQL & " hfaCodPessoa = " & mhfaCodPessoa
        SQL = SQL & " AND hfaInicPerAquisitivo = " & CR_FormatData(mhfaInicPerAquisitivo, mvarTipoBanco)
        mvarCn.Execute(SQL)

        mvarRetorno = 0
        Exit Sub

ExcluiErr:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' A typical loop calls MontaSet, then while Retorno is 0 processes the properties and calls
    ''' LeProximo.
    ''' </summary>
    Sub LeProximo()

        ' Errors here are ignored rather than passed to CR_TrataErros. If MontaSet already hit
        ' EOF, the failing MoveNext is skipped and the EOF test still sets 1.
        On Error Resume Next

        If (mvarDset Is Nothing) Then
            mvarRetorno = 1
            Exit Sub
        End If

        mvarDset.MoveNext()

        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            sMoveDados()
        End If

    End Sub

    Private Sub Class_Initialize_VB6()

    End Sub

    ''' <summary>
    ''' Errors are ignored so that closing an already closed recordset does not raise. The
    ''' connection supplied through BD is left alone.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        On Error Resume Next
        If Not (mvarDset Is Nothing) Then
            mvarDset.Close()
        End If
        mvarDset = Nothing

    End Sub

    Sub New()
        MyBase.New()
        mvarCn = Nothing
        mvarDset = Nothing
        mhfaCodEmpresa = ""
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Runs the cleanup once, then suppresses finalization for this object.
    ''' </summary>
    Overloads Sub Dispose() Implements IDisposable.Dispose
        ' do not change this code.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The disposing flag is not checked, so the same recordset cleanup runs either way.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

End Class
