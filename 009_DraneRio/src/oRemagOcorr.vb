' Wraps one row of table REMAG_OCORR: its key and data columns sit in private fields exposed as
' properties, and those fields feed the SQL built by MontaSet, Salva and Exclui. The caller sets
' BD and TipoBanco, fills the six key properties, then calls MontaSet; it runs a SELECT, keeps the
' recordset in mvarDset and copies the first row into the fields through sMoveDados. LeProximo
' then steps through any further rows with the same copy routine. Each operation reports through
' Retorno: 0 for success, 1 for no row or end of rows, 2 for a missing setting or a caught error.
Option Strict Off
Option Explicit On
Imports VBLibrary
Friend Class oRemagOcorr
    Implements System.IDisposable

    '=========================================================
    '= ATRIBUTOS ===================================================
    '=========================================================
    'Objeto de conexao
    Private mvarCn As ADODB.Connection
    ''' <summary>
    ''' Recordset opened by MontaSet and walked by LeProximo; it is closed and replaced on each
    ''' MontaSet and released on disposal.
    ''' </summary>
    Private mvarDset As ADODB.Recordset
    Private mvarRetorno As Short 'Correspondente ao ERR para verificar se achou ou nao o registro
    Private mvarTotalSet As Boolean 'Equivalente ao DB_ALL
    'CONSTANTES PARA "TOTALSET" E "FORMASET" DO CURSOR
    Private mvarOrdemSet As Short
    ''' <summary>
    ''' Starts at -1 in New, which MontaSet treats as "not set" and refuses to query.
    ''' </summary>
    Private mvarTipoBanco As Short

    ''' <summary>
    ''' Column values; MontaSet filters on the first six, while Salva writes all nine.
    ''' </summary>
    Private mrmoFaseProc As Short
    Private mrmoCodEmpresa As String
    Private mrmoNroFilial As Short
    Private mrmoCodTipoPessoa As String
    Private mrmoNroMatrExterno As Integer
    Private mrmoNroSeql As Short
    Private mrmoCodPessoa As Integer
    Private mrmoNroFilialAtu As Short
    Private mrmoOcorrencia As String

    '=========================================================
    '= INTERFACE DA CLASSE =========================================
    '=========================================================


    Public Property FaseProc() As Short
        Get
            FaseProc = mrmoFaseProc
        End Get
        Set(ByVal vNewValue As Short)
            mrmoFaseProc = vNewValue
        End Set
    End Property
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mrmoCodEmpresa
        End Get
        Set(ByVal vNewValue As String)
            mrmoCodEmpresa = vNewValue
        End Set
    End Property
    Public Property NroFilial() As Short
        Get
            NroFilial = mrmoNroFilial
        End Get
        Set(ByVal vNewValue As Short)
            mrmoNroFilial = vNewValue
        End Set
    End Property
    Public Property CodTipoPessoa() As String
        Get
            CodTipoPessoa = mrmoCodTipoPessoa
        End Get
        Set(ByVal vNewValue As String)
            mrmoCodTipoPessoa = vNewValue
        End Set
    End Property
    Public Property NroMatrExterno() As Integer
        Get
            NroMatrExterno = mrmoNroMatrExterno
        End Get
        Set(ByVal vNewValue As Integer)
            mrmoNroMatrExterno = vNewValue
        End Set
    End Property
    Public Property NroSeql() As Short
        Get
            NroSeql = mrmoNroSeql
        End Get
        Set(ByVal vNewValue As Short)
            mrmoNroSeql = vNewValue
        End Set
    End Property
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mrmoCodPessoa
        End Get
        Set(ByVal vNewValue As Integer)
            mrmoCodPessoa = vNewValue
        End Set
    End Property
    Public Property NroFilialAtu() As Short
        Get
            NroFilialAtu = mrmoNroFilialAtu
        End Get
        Set(ByVal vNewValue As Short)
            mrmoNroFilialAtu = vNewValue
        End Set
    End Property
    Public Property Ocorrencia() As String
        Get
            Ocorrencia = mrmoOcorrencia
        End Get
        Set(ByVal vNewValue As String)
            mrmoOcorrencia = vNewValue
        End Set
    End Property
    Public Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal vNewValue As ADODB.Connection)
            mvarCn = vNewValue
            ' Assigning a connection also turns TotalSet on, so a caller that wants it off must
            ' set TotalSet after BD.
            mvarTotalSet = True
        End Set
    End Property

    'Indica Retorno de Ok não encontrou
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    'Devolve ou recebe se o Cursor eh do tipo CursorStatic (-1) ou CursorDefault(0)
    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal vData As Boolean)
            mvarTotalSet = vData
        End Set
    End Property
    'TIPO DO BANCO DE DADOS
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal vTipoBanco As Short)
            mvarTipoBanco = vTipoBanco
        End Set
    End Property

    'OrderBy para o Cursor
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal vOrdemSet As Short)
            mvarOrdemSet = vOrdemSet
        End Set
    End Property

    '=========================================================
    '= METODOS DA CLASSE ===========================================
    '=========================================================

    Public Sub MontaSet()
        ' Any runtime error jumps to TrataErro, which reports it and sets Retorno to 2; the
        ' earlier exits bypass that handler.
        On Error GoTo TrataErro

        Dim sSql As String = ""

        '---- Verificando BD e Tipo de Banco
        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oRemagOcorr:Banco de Dados não informado!", vbCritical + vbOKOnly, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        ElseIf mvarTipoBanco = -1 Then
            VB6Methods.MsgBox6("oRemagOcorr:Tipo do Banco de Dados não informado!", vbCritical + vbOKOnly, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        '---- Inicializa o Recordset ----
        FechaRecordset(mvarDset)
        mvarDset = Nothing
        mvarDset = New ADODB.Recordset

        '---- Carrega a sql ----
        sSql = "SELECT * FROM REMAG_OCORR"
        ' All six conditions are joined with AND, so only rows matching every key field are
        ' returned.
        sSql = sSql & " WHERE "

        sSql = sSql & " rmoFaseProc = " & mrmoFaseProc
        ' Text values are quoted and each single quote is doubled; for example, O'Brien becomes
        ' 'O''Brien'. Numeric fields are concatenated directly.
        sSql = sSql & " AND rmoCodEmpresa ='" & Replace(mrmoCodEmpresa, "'", "''") & "'"
        sSql = sSql & " AND rmoNroFilial = " & mrmoNroFilial
        sSql = sSql & " AND rmoCodTipoPessoa ='" & Replace(mrmoCodTipoPessoa, "'", "''") & "'"
        sSql = sSql & " AND rmoNroMatrExterno = " & mrmoNroMatrExterno
        sSql = sSql & " AND rmoNroSeql = " & mrmoNroSeql

        '---- Abre o cursor ----
        mvarDset = mvarCn.Execute(sSql, , 0)

        ' No matching row gives Retorno 1 and leaves the fields with the values the caller set.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' sMoveDados overwrites every field, including CodPessoa, NroFilialAtu and Ocorrencia, and
        ' sets Retorno to 0.
        sMoveDados()
        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Inserts one row from the current field values; Retorno is 0 after the insert runs and 2 if
    ''' it raises an error.
    ''' </summary>
    Public Sub Salva()
        On Error GoTo TrataErro

        Dim sSql As String

        sSql = "INSERT INTO REMAG_OCORR("
        sSql = sSql & "rmoFaseProc,"
        sSql = sSql & "rmoCodEmpresa,"
        sSql = sSql & "rmoNroFilial,"
        sSql = sSql & "rmoCodTipoPessoa,"
        sSql = sSql & "rmoNroMatrExterno,"
        sSql = sSql & "rmoNroSeql,"
        sSql = sSql & "rmoCodPessoa,"
        sSql = sSql & "rmoNroFilialAtu,"
        sSql = sSql & "rmoOcorrencia)"
        sSql = sSql & " VALUES ("

        sSql = sSql & mrmoFaseProc & ","
        sSql = sSql & "'" & Replace(mrmoCodEmpresa, "'", "''") & "',"
        sSql = sSql & mrmoNroFilial & ","
        sSql = sSql & "'" & Replace(mrmoCodTipoPessoa, "'", "''") & "',"
        sSql = sSql & mrmoNroMatrExterno & ","
        sSql = sSql & mrmoNroSeql & ","
        sSql = sSql & mrmoCodPessoa & ","
        sSql = sSql & mrmoNroFilialAtu & ","
        ' Ocorrencia goes through CR_fCheckTexto instead of the quote doubling used for the other
        ' text columns.
        sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mrmoOcorrencia) & "')"

        mvarCn.Execute(sSql)

        ' Reached only when Execute did not raise, because an error jumps straight to TrataErro.
        mvarRetorno = 0

TrataProximo:
        Exit Sub
TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2
        ' Resuming at TrataProximo clears the error state before the method exits.
        Resume TrataProximo

    End Sub

    ''' <summary>
    ''' Checks the same preconditions as MontaSet and sets Retorno to 2 when the connection or bank
    ''' type is missing.
    ''' </summary>
    Public Function CalcNroRegs() As Integer
        On Error GoTo TrataErro

        '---- Verificando BD e Tipo de Banco
        If mvarCn Is Nothing Then
            VB6Methods.MsgBox6("oRemagOcorr:Banco de Dados não informado!", vbCritical + vbOKOnly, "Método: CalcNroRegs")
            mvarRetorno = 2
        ElseIf mvarTipoBanco = -1 Then
            VB6Methods.MsgBox6("oRemagOcorr:Tipo do Banco de Dados não informado!", vbCritical + vbOKOnly, "Método: CalcNroRegs")
            mvarRetorno = 2
        End If

TrataProximo:
        Exit Function
TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: CalcNroRegs")
        CalcNroRegs = 0
        Resume TrataProximo

    End Function

    ''' <summary>
    ''' Copies the current recordset row into the fields, mapping a NULL numeric column to 0 and a
    ''' NULL text column to "".
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro

        ' Guards callers that reach this point without an open recordset or past the last row,
        ' returning 1 before any field is changed.
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        'Carrega os atributos
        If VB6VariantMethods.IsNull6(mvarDset.Fields.Item("rmoFaseProc").Value) Then
            mrmoFaseProc = 0
        Else
            ' Each value is assigned to a typed field with Option Strict Off, so the conversion
            ' happens at run time; a value that does not fit the type raises an error and sends
            ' control to TrataErro with Retorno 2.
            mrmoFaseProc = mvarDset.Fields.Item("rmoFaseProc").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields.Item("rmoCodEmpresa").Value) Then
            mrmoCodEmpresa = ""
        Else
            mrmoCodEmpresa = mvarDset.Fields.Item("rmoCodEmpresa").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields.Item("rmoNroFilial").Value) Then
            mrmoNroFilial = 0
        Else
            mrmoNroFilial = mvarDset.Fields.Item("rmoNroFilial").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields.Item("rmoCodTipoPessoa").Value) Then
            mrmoCodTipoPessoa = ""
        Else
            mrmoCodTipoPessoa = mvarDset.Fields.Item("rmoCodTipoPessoa").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields.Item("rmoNroMatrExterno").Value) Then
            mrmoNroMatrExterno = 0
        Else
            mrmoNroMatrExterno = mvarDset.Fields.Item("rmoNroMatrExterno").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields.Item("rmoNroSeql").Value) Then
            mrmoNroSeql = 0
        Else
            mrmoNroSeql = mvarDset.Fields.Item("rmoNroSeql").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields.Item("rmoCodPessoa").Value) Then
            mrmoCodPessoa = 0
        Else
            mrmoCodPessoa = mvarDset.Fields.Item("rmoCodPessoa").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields.Item("rmoNroFilialAtu").Value) Then
            mrmoNroFilialAtu = 0
        Else
            mrmoNroFilialAtu = mvarDset.Fields.Item("rmoNroFilialAtu").Value
        End If
        If VB6VariantMethods.IsNull6(mvarDset.Fields.Item("rmoOcorrencia").Value) Then
            mrmoOcorrencia = ""
        Else
            mrmoOcorrencia = mvarDset.Fields.Item("rmoOcorrencia").Value
        End If

        ' Success is signalled only after all nine columns have been copied; an error partway
        ' through leaves some fields updated and Retorno at 2.
        mvarRetorno = 0
        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2
        Exit Sub

    End Sub

    ''' <summary>
    ''' With pModo 0 only rows of the current CodEmpresa are deleted; any other value sends the
    ''' DELETE with no WHERE clause, removing every row of the table.
    ''' </summary>
    Public Sub Exclui(ByVal pModo As Short)
        Dim sSql As String = ""

        On Error GoTo TrataErro

        sSql = "DELETE FROM REMAG_OCORR"
        If pModo = 0 Then
            sSql = sSql & " WHERE rmoCodEmpresa = '" & Replace(mrmoCodEmpresa, "'", "''") & "'"
        End If

        mvarCn.Execute(sSql)

        ' Retorno 0 means the statement ran; it does not tell how many rows were removed.
        mvarRetorno = 0
        Exit Sub

TrataErro:
        CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Moves to the next row of the set opened by MontaSet and loads it into the fields; Retorno 1
    ''' marks the end of the rows.
    ''' </summary>
    Public Sub LeProximo()
        ' Errors here are not reported; a failing MoveNext is skipped and the EOF check decides
        ' the result.
        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = 1
        Else
            mvarDset.MoveNext()
            If mvarDset.EOF Then
                mvarRetorno = 1
            Else
                sMoveDados()
            End If
        End If

    End Sub

    '================================================================================
    '= METODOS INTERNOS DA CLASSE ==================================================================
    '================================================================================

    Private Sub Class_Initialize_VB6()
    End Sub

    Private Sub Class_Terminate_VB6()
        ' Errors are ignored so that disposal completes even if the recordset cannot be closed.
        On Error Resume Next
        FechaRecordset(mvarDset)
        mvarDset = Nothing

    End Sub
    Public Sub New()
        MyBase.New()
        mvarCn = Nothing
        mvarDset = Nothing
        ' -1 is the unset marker that MontaSet and CalcNroRegs check before touching the database.
        mvarTipoBanco = -1
        ' Text fields start empty so the Replace calls in the SQL builders always receive a
        ' string.
        mrmoCodEmpresa = ""
        mrmoCodTipoPessoa = ""
        mrmoOcorrencia = ""
        Class_Initialize_VB6()
    End Sub

    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' All cleanup is in Class_Terminate_VB6, called through the overridable overload so
        ' subclasses can extend it.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Runs the same cleanup whether called from Dispose or otherwise; the disposing flag is
        ' not consulted.
        Class_Terminate_VB6()
    End Sub
End Class
