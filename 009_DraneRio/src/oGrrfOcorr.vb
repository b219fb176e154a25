' Reads and writes rows of the GRRF_OCORR table through an ADODB connection, holding one row at a
' time in private fields. After BD and TipoBanco are set, the caller fills the six key fields
' FaseProc, CodEmpresa, NroFilial, CodTipoPessoa, NroMatrExterno and NroSeql, and MontaSet selects
' the matching rows, copying the first into the fields through sMoveDados. LeProximo then advances
' the same recordset and copies each further row. Salva inserts the current fields as a new row,
' and Exclui deletes rows by company or for the whole table. MontaSet, Salva, Exclui and LeProximo
' report through Retorno: 0 success, 1 no row, 2 error.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports CR77Lib.oErr
Imports CR77Lib.oLib

Friend Class oGrrfOcorr
    Implements IDisposable

    ''' <summary>
    ''' Connection given through BD; the class runs every statement on it and never closes it.
    ''' </summary>
    Private mvarCn As ADODB.Connection = Nothing
    ''' <summary>
    ''' Recordset of the last MontaSet query; LeProximo moves it, and MontaSet and Dispose close it.
    ''' </summary>
    Private mvarDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' 0 after a row was loaded or a statement ran, 1 when no row matched or the cursor passed the
    ''' last row, 2 on a missing connection, a missing database type or a caught error.
    ''' </summary>
    Private mvarRetorno As Short
    Private mvarTotalSet As Boolean
    Private mvarOrdemSet As Short

    ' Guarda o tipo do DBMS que esta sendo utilizado
    Private mvarTipoBanco As Short = -1

    ''' <summary>
    ''' One field per GRRF_OCORR column with the gro prefix; the first six form the MontaSet filter,
    ''' while CodPessoa, NroFilialAtu and Ocorrencia are only read from rows and written by Salva.
    ''' </summary>
    Private mgroFaseProc As Short
    Private mgroCodEmpresa As String = ""
    Private mgroNroFilial As Short
    Private mgroCodTipoPessoa As String = ""
    Private mgroNroMatrExterno As Integer
    Private mgroNroSeql As Short
    Private mgroCodPessoa As Integer
    Private mgroNroFilialAtu As Short
    Private mgroOcorrencia As String = ""

    Public Property FaseProc() As Short
        Get
            FaseProc = mgroFaseProc
        End Get
        Set
            mgroFaseProc = Value
        End Set
    End Property


    Public Property CodEmpresa() As String
        Get
            CodEmpresa = mgroCodEmpresa
        End Get
        Set
            mgroCodEmpresa = Value
        End Set
    End Property


    Public Property NroFilial() As Short
        Get
            NroFilial = mgroNroFilial
        End Get
        Set
            mgroNroFilial = Value
        End Set
    End Property


    Public Property CodTipoPessoa() As String
        Get
            CodTipoPessoa = mgroCodTipoPessoa
        End Get
        Set
            mgroCodTipoPessoa = Value
        End Set
    End Property


    Public Property NroMatrExterno() As Integer
        Get
            NroMatrExterno = mgroNroMatrExterno
        End Get
        Set
            mgroNroMatrExterno = Value
        End Set
    End Property


    Public Property NroSeql() As Short
        Get
            NroSeql = mgroNroSeql
        End Get
        Set
            mgroNroSeql = Value
        End Set
    End Property


    Public Property CodPessoa() As Integer
        Get
            CodPessoa = mgroCodPessoa
        End Get
        Set
            mgroCodPessoa = Value
        End Set
    End Property


    Public Property NroFilialAtu() As Short
        Get
            NroFilialAtu = mgroNroFilialAtu
        End Get
        Set
            mgroNroFilialAtu = Value
        End Set
    End Property


    Public Property Ocorrencia() As String
        Get
            Ocorrencia = mgroOcorrencia
        End Get
        Set
            mgroOcorrencia = Value
        End Set
    End Property


    Public Property BD() As ADODB.Connection
        Get
            BD = mvarCn
        End Get
        Set(ByVal Val As ADODB.Connection)
            mvarCn = Val
            mvarTotalSet = True
        End Set
    End Property


    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mvarRetorno
        End Get
    End Property


    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal Val As Boolean)
            mvarTotalSet = Val
        End Set
    End Property


    ''' <summary>
    ''' MontaSet refuses to run while this still holds its initial -1, so it must be set before the
    ''' first query.
    ''' </summary>
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Val As Short)
            mvarTipoBanco = Val
        End Set
    End Property


    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Val As Short)
            mvarOrdemSet = Val
        End Set
    End Property

    '+---------------------------------------------------------------------------------------+
    '¦ Efetua a montagem do Dataset   ¦
    '+---------------------------------------------------------------------------------------+
    Public Sub MontaSet()

        On Error GoTo TrataErro
        Dim Sql As String = ""

        ' Both checks show a message, set Retorno to 2 and exit before the old recordset is
        ' closed, so any current cursor stays usable.
        If mvarCn Is Nothing Then
            MsgBox6("oRemagOcorr:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        ' Verifica se o tipo do Banco de Dados esta informado.

        If mvarTipoBanco = -1 Then
            MsgBox6("oRemagOcorr:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        ' Closing the old recordset here ends any LeProximo loop over the earlier query.
        FechaRecordset(mvarDset)
        mvarDset = Nothing
        mvarDset = New ADODB.Recordset

        Sql = "SELECT * FROM GRRF_OCORR"
        Sql = Sql & " WHERE "
        ' All six key fields go into the filter, numbers unquoted and text with single quotes
        ' doubled. A field left at its default 0 or empty string filters for that value rather
        ' than being skipped; for example FaseProc 1 and NroFilial 0 give groFaseProc = 1 and
        ' groNroFilial = 0.
        Sql = Sql & " groFaseProc = " & mgroFaseProc
        Sql = Sql & " AND groCodEmpresa ='" & Replace(mgroCodEmpresa, "'", "''") & "'"
        Sql = Sql & " AND groNroFilial = " & mgroNroFilial
        Sql = Sql & " AND groCodTipoPessoa ='" & Replace(mgroCodTipoPessoa, "'", "''") & "'"
        Sql = Sql & " AND groNroMatrExterno = " & mgroNroMatrExterno
        Sql = Sql & " AND groNroSeql = " & mgroNroSeql

        ' There is no ORDER BY, so the database decides the order in which LeProximo returns
        ' several matching rows; the forward-only recordset visits each row only once.
        mvarDset = mvarCn.Execute(Sql, , 0)

        ' When nothing matches, Retorno becomes 1 and the fields keep the key values the caller
        ' set, since sMoveDados does not run.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        Else
            Call sMoveDados()

        End If

        Exit Sub
TrataErro:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Inserts all nine fields as one row. groOcorrencia passes through CR_fCheckTexto while the
    ''' other two text values have quotes doubled, so CodEmpresa A'B becomes 'A''B'; Short and
    ''' Integer values are written as plain digits.
    ''' </summary>
    Public Sub Salva()

        Dim Sql As String
        On Error GoTo TrataErro

        Sql = "INSERT INTO GRRF_OCORR("
        Sql = Sql & "groFaseProc,"
        Sql = Sql & "groCodEmpresa,"
        Sql = Sql & "groNroFilial,"
        Sql = Sql & "groCodTipoPessoa,"
        Sql = Sql & "groNroMatrExterno,"
        Sql = Sql & "groNroSeql,"
        Sql = Sql & "groCodPessoa,"
        Sql = Sql & "groNroFilialAtu,"
        Sql = Sql & "groOcorrencia)"
        Sql = Sql & " VALUES ("
        Sql = Sql & mgroFaseProc & ","
        Sql = Sql & "'" & Replace(mgroCodEmpresa, "'", "''") & "',"
        Sql = Sql & mgroNroFilial & ","
        Sql = Sql & "'" & Replace(mgroCodTipoPessoa, "'", "''") & "',"
        Sql = Sql & mgroNroMatrExterno & ","
        Sql = Sql & mgroNroSeql & ","
        Sql = Sql & mgroCodPessoa & ","
        Sql = Sql & mgroNroFilialAtu & ","
        Sql = Sql & "'" & CR_fCheckTexto(mgroOcorrencia) & "')"

        mvarCn.Execute(Sql)
        mvarRetorno = 0
Sair:
        Exit Sub
TrataErro:
        ' The message includes the SQL text; Resume Sair clears the error and leaves with Retorno
        ' 2.
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: SalvaOcorr. Sql.: " & Sql)
        mvarRetorno = 2
        Resume Sair

    End Sub

    Public Function CalcNroRegs() As Integer

        On Error GoTo TrataErro

        ' Verifica se o tipo do Banco de Dados esta informado.

        If mvarTipoBanco = -1 Then
            MsgBox6("oRemagOcorr:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: CalcNroRegs")
            Exit Function
        End If

Sair:
        Exit Function
TrataErro:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: CalcNroRegs")
        CalcNroRegs = 0
        Resume Sair

    End Function

    ''' <summary>
    ''' Copies the current row into the nine fields in order, turning a column that IsNull6 reports
    ''' as null into an empty string or 0. NroMatrExterno and CodPessoa are Integer and the rest of
    ''' the numeric fields are Short, so for example 40000 in groNroFilial fails conversion; Retorno
    ''' then becomes 2, with earlier fields already replaced and later ones unchanged.
    ''' </summary>
    Private Sub sMoveDados()
        On Error GoTo TrataErro

        ' Covers both the case of no query run yet and a cursor past the last row, leaving the
        ' fields untouched.
        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        If IsNull6(mvarDset.Fields("groFaseProc").Value) Then
            mgroFaseProc = 0
        Else
            mgroFaseProc = mvarDset.Fields("groFaseProc").Value
        End If

        If IsNull6(mvarDset.Fields("groCodEmpresa").Value) Then
            mgroCodEmpresa = ""
        Else
            mgroCodEmpresa = mvarDset.Fields("groCodEmpresa").Value
        End If

        If IsNull6(mvarDset.Fields("groNroFilial").Value) Then
            mgroNroFilial = 0
        Else
            mgroNroFilial = mvarDset.Fields("groNroFilial").Value
        End If

        If IsNull6(mvarDset.Fields("groCodTipoPessoa").Value) Then
            mgroCodTipoPessoa = ""
        Else
            mgroCodTipoPessoa = mvarDset.Fields("groCodTipoPessoa").Value
        End If

        If IsNull6(mvarDset.Fields("groNroMatrExterno").Value) Then
            mgroNroMatrExterno = 0
        Else
            mgroNroMatrExterno = mvarDset.Fields("groNroMatrExterno").Value
        End If

        If IsNull6(mvarDset.Fields("groNroSeql").Value) Then
            mgroNroSeql = 0
        Else
            mgroNroSeql = mvarDset.Fields("groNroSeql").Value
        End If

        If IsNull6(mvarDset.Fields("groCodPessoa").Value) Then
            mgroCodPessoa = 0
        Else
            mgroCodPessoa = mvarDset.Fields("groCodPessoa").Value
        End If

        If IsNull6(mvarDset.Fields("groNroFilialAtu").Value) Then
            mgroNroFilialAtu = 0
        Else
            mgroNroFilialAtu = mvarDset.Fields("groNroFilialAtu").Value
        End If

        If IsNull6(mvarDset.Fields("groOcorrencia").Value) Then
            mgroOcorrencia = ""
        Else
            mgroOcorrencia = mvarDset.Fields("groOcorrencia").Value
        End If

        mvarRetorno = 0
        Exit Sub
TrataErro:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Filters on the company code alone, not on the six keys used by MontaSet, so pModo 0 removes
    ''' every GRRF_OCORR row of that company whatever its FaseProc, NroFilial, CodTipoPessoa,
    ''' NroMatrExterno or NroSeql. Any other pModo removes every row in the table.
    ''' </summary>
    Public Sub Exclui(ByVal pModo As Short)

        Dim Sql As String = ""
        On Error GoTo TrataErro

        Sql = "DELETE FROM GRRF_OCORR"

        If pModo = 0 Then
            Sql = Sql & " WHERE groCodEmpresa = '" & Replace(mgroCodEmpresa, "'", "''") & "'"
        End If

        mvarCn.Execute(Sql)
        mvarRetorno = 0
        Exit Sub
TrataErro:
        Call CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2
    End Sub

    ''' <summary>
    ''' Meant to be called repeatedly after MontaSet while Retorno is 0; Retorno 1 ends the loop.
    ''' Errors in MoveNext or EOF are not sent to CR_TrataErros.
    ''' </summary>
    Public Sub LeProximo()

        ' Lê o próximo registro da table, conforme a query já definida.

        On Error Resume Next

        ' Verifica se o objeto foi inicializado.

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        ' The cursor advances before EOF is tested, so the caller must use the row loaded by
        ' MontaSet before the first call.
        mvarDset.MoveNext()

        If mvarDset.EOF Then
            mvarRetorno = 1
        Else
            Call sMoveDados()
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : Class_Initialize
    ' Purpose   : Inicializa o objeto
    '---------------------------------------------------------------------------------------
    '
    Private Sub Class_Initialize_VB6()

    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : Class_Terminate
    ' Purpose   : Termina de executar
    '---------------------------------------------------------------------------------------
    '
    Private Sub Class_Terminate_VB6()

        ' Errors while closing are ignored, so disposal does not raise from here.
        On Error Resume Next

        'Destrói o objeto

        FechaRecordset(mvarDset)
        mvarDset = Nothing

    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_VB6()
    End Sub

#Region "IDisposable Support"

    ''' <summary>
    ''' Only the recordset is released; the connection set through BD remains open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub
    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region

End Class
