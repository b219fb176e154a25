' Reads, writes and deletes DCN_RELATORIO rows keyed by relCodigo over a caller-supplied ADO
' connection. MontaSet opens either every row ordered by code or only the rows whose code is in
' Codigo, sMoveDados copies the current row into Codigo, Tipo and Descricao, and LeProximo steps
' forward. Salva and Exclui work from those properties directly. Errors are shown in a message box
' with their number and description, and each call leaves its outcome in Retorno: 0 success, 1 no
' row, 2 error, 3 a Salva mode mismatch.
Option Strict Off
Option Explicit On

Imports CRLibDicion
Imports VBLibrary.VB6Methods

''' <summary>
''' Has no Dispose, so its recordset is closed only when MontaSet runs again.
''' </summary>
Class oRelatorio


    '** Membros privados
    Private mvarCn As ADODB.Connection
    Private mvarDset As ADODB.Recordset
    Private mvarTipoBanco As Short
    Private mvarRetorno As Short
    Private mvarTotalSet As Boolean

    'Propriedades publicas

    Private mrelCodigo As String = ""
    Private mrelTipo As String = ""
    Private mrelDescricao As String = ""

    Public Property Codigo() As String
        Get
            Codigo = mrelCodigo
        End Get
        Set(ByVal Value As String)
            mrelCodigo = Value
        End Set
    End Property
    Public Property Tipo() As String
        Get
            Tipo = mrelTipo
        End Get
        Set(ByVal Value As String)
            mrelTipo = Value
        End Set
    End Property
    Public Property Descricao() As String
        Get
            Descricao = mrelDescricao
        End Get
        Set(ByVal Value As String)
            mrelDescricao = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting BD also sets TotalSet to True, so TotalSet = False has to come after BD for MontaSet
    ''' to read a single code.
    ''' </summary>
    Public WriteOnly Property BD() As ADODB.Connection
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
            mvarTotalSet = True
        End Set
    End Property
    Public WriteOnly Property TipoBanco() As Short
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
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
    Public Sub Exclui()
        Dim mSQL As String


        mSQL = ""
        On Error GoTo Err_Salva

        ' Deleting a code that has no row raises no error and still gives Retorno 0.
        mSQL = "DELETE FROM DCN_RELATORIO WHERE relCodigo='" & Replace(mrelCodigo, "'", "''") & "'"
        mvarCn.Execute(mSQL, Nothing, -1)

        mvarRetorno = 0

        Exit Sub
Err_Salva:
        MsgBox6("(" & Err.Number & ")-" & Err.Description, vbCritical, "Método: Exclui")
        mvarRetorno = 2

    End Sub
    Public Sub MontaSet()
        Dim mSQL As String


        mSQL = ""

        If mvarCn Is Nothing Then
            MsgBox6("oRelatorio:Banco de Dados não informado!", vbCritical, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo Err_MontaSet

        If Not mvarDset Is Nothing Then
            mvarDset.Close()
            mvarDset = Nothing
        End If

        mSQL = "SELECT * FROM DCN_RELATORIO "


        ' The filtered query has no ORDER BY; the full query is sorted so LeProximo walks codes in
        ' ascending order.
        If Not mvarTotalSet Then
            mSQL = mSQL & " WHERE relCodigo='" & Replace(mrelCodigo, "'", "''") & "'"
        Else
            mSQL = mSQL & " ORDER BY relCodigo ASC"
        End If

        mvarDset = mvarCn.Execute(mSQL, Nothing, -1)

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        sMoveDados()

        Exit Sub

Err_MontaSet:
        MsgBox6("(" & Err.Number & ")-" & Err.Description, vbCritical, "Método: MontaSet")
        mvarRetorno = 2
    End Sub
    ''' <summary>
    ''' pModo = 1 inserts and any other value updates; the existence check refuses a mismatch with a
    ''' message and Retorno 3, e.g. pModo = 1 for a code already stored.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)

        Dim mSQL As String
        Dim mModo As Short

        mSQL = ""
        mModo = 0

        On Error GoTo Err_Salva  ' Estado do Gerenciador de Erros

        mSQL = "SELECT * FROM DCN_RELATORIO"
        mSQL = mSQL & " WHERE relCodigo='" & Replace(mrelCodigo, "'", "''") & "'"
        ' rs is declared after the first statements but Fim still sees it; it is Nothing there if
        ' the SELECT failed.
        Dim rs As ADODB.Recordset
        rs = mvarCn.Execute(mSQL, Nothing, -1)

        If rs.EOF Then
            If pModo <> 1 Then
                MsgBox6("Tabela não existe!", vbCritical, "Método: Salva")
                mvarRetorno = 3
                GoTo Fim


            End If
            mSQL = "INSERT INTO DCN_RELATORIO ("
            mSQL = mSQL & "relCodigo,relTipo,relDescricao) VALUES ("


            mSQL = mSQL & "'" & Replace(mrelCodigo, "'", "''") & "',"
            mSQL = mSQL & "'" & Replace(mrelTipo, "'", "''") & "',"
            mSQL = mSQL & "'" & oLib.CR_fCheckTexto(mrelDescricao) & "')"

        Else
            If pModo = 1 Then
                MsgBox6("Tabela já existe!", vbCritical, "Método: Salva")
                mvarRetorno = 3
                GoTo Fim

            End If
            mSQL = "UPDATE DCN_RELATORIO SET "

            mSQL = mSQL & "relDescricao ='" & oLib.CR_fCheckTexto(mrelDescricao) & "',"
            mSQL = mSQL & "relTipo ='" & Replace(mrelTipo, "'", "''") & "'"

            mSQL = mSQL & " WHERE relCodigo='" & Replace(mrelCodigo, "'", "''") & "'"

        End If
        mvarCn.Execute(mSQL, Nothing, -1)
        mvarRetorno = 0
        GoTo Fim


Err_Salva:

        MsgBox6("(" & Err.Number & ")-" & Err.Description, vbCritical, "Método: Salva")
        mvarRetorno = 2
        ' Resume Fim clears the pending error before the cleanup closes rs.
        Resume Fim

Fim:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing


    End Sub
    Private Sub sMoveDados()

        On Error GoTo Err_MoveDados

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If


        mrelCodigo = mvarDset.Fields("relCodigo").Value
        ' Prefixing "" turns a DB null into an empty string; relCodigo has no such guard, so a
        ' null code raises an error into Err_MoveDados.
        mrelDescricao = "" & mvarDset.Fields("relDescricao").Value
        mrelTipo = "" & mvarDset.Fields("relTipo").Value
        mvarRetorno = 0
        Exit Sub

Err_MoveDados:
        MsgBox6("(" & Err.Number & ")-" & Err.Description, vbCritical, "Método: MoveDados")
        ' Error 5 skips the failing assignment and carries on, so Retorno still ends at 0 after
        ' the message.
        Select Case Err.Number
            Case 5 'Campo não encontrado
                Resume Next
            Case Else 'Tratamento alternativo
                mvarRetorno = 2
        End Select
    End Sub
    ''' <summary>
    ''' Retorno 1 means MontaSet was never run or the rows are used up; the properties then keep the
    ''' last row read.
    ''' </summary>
    Public Sub LeProximo()
        On Error GoTo Err_LeProximo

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
        Exit Sub

Err_LeProximo:
        MsgBox6("(" & Err.Number & ")-" & Err.Description, vbCritical, "Método: LeProximo")
        mvarRetorno = 2
    End Sub
End Class
