' Reads, inserts, updates and deletes rows of PARAMETRO_ESOCIAL_EMPRESA, keyed by company code and
' sequence number. A caller sets BD and the key properties, then calls MontaSet, which copies the
' first row into the fields through sMoveDados; LeProximo then walks the rest of the recordset.
' Salva writes the current fields as an insert or an update, and Exclui deletes the row with the
' current key. Retorno holds 0 for success, 1 for no row or the end of the data, and 2 for an
' error or a missing connection; Salva adds 15 and 45.
Option Strict Off
Option Explicit On
Imports VBLibrary.VB6Methods
Friend Class o77ParametroEmpresaESocial
    Implements IDisposable

    'Variáveis locais para propriedades
    Dim mvarCn As ADODB.Connection
    ''' <summary>
    ''' Result of the last MontaSet, advanced by LeProximo and closed before each new query and on
    ''' Dispose.
    ''' </summary>
    Dim mvarDset As ADODB.Recordset
    Dim mvarRetorno As Short
    Dim mvarTipoBanco As Short
    ''' <summary>
    ''' Chooses how MontaSet uses the sequence number; see the branch below.
    ''' </summary>
    Dim mvarTotalSet As Boolean

    ' Parâmetros da classe
    Dim mparEmpCodEmpresa As String
    Dim mparEmpNroSequencial As Short
    Dim mparEmpNomeParametro As String
    Dim mparEmpConteudoParam As String

    Public Property EmpCodEmpresa() As String
        '----------------------------
        Get
            EmpCodEmpresa = mparEmpCodEmpresa
        End Get
        Set(ByVal Value As String)
            mparEmpCodEmpresa = Value
        End Set
    End Property

    Public Property EmpNroSequencial() As Short
        '----------------------------
        Get
            EmpNroSequencial = mparEmpNroSequencial
        End Get
        Set(ByVal Value As Short)
            mparEmpNroSequencial = Value
        End Set
    End Property

    Public Property EmpNomeParametro() As String
        '----------------------------
        Get
            EmpNomeParametro = mparEmpNomeParametro
        End Get
        Set(ByVal Value As String)
            mparEmpNomeParametro = Value
        End Set
    End Property

    Public Property EmpConteudoParam() As String
        '----------------------------
        Get
            EmpConteudoParam = mparEmpConteudoParam
        End Get
        Set(ByVal Value As String)
            mparEmpConteudoParam = Value
        End Set
    End Property

    'Classe de conexao com o banco de dados
    '------------------------------
    Public Property BD() As ADODB.Connection
        '------------------------------
        Get
            BD = mvarCn
        End Get
        Set(ByVal Value As ADODB.Connection)
            mvarCn = Value
        End Set
    End Property

    'Retorno de funcoes
    '--------------------------------
    Public ReadOnly Property Retorno() As Short
        '--------------------------------
        Get
            Retorno = mvarRetorno
        End Get
    End Property

    'Tipo de Banco (Access,SQL,Oracle/SQL)
    '-----------------------------
    Public WriteOnly Property TipoBanco() As Short
        '-----------------------------
        Set(ByVal Value As Short)
            mvarTipoBanco = Value
        End Set
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        '-----------------------------
        Set(ByVal Value As Boolean)
            mvarTotalSet = Value
        End Set
    End Property

    ''' <summary>
    ''' The connection check comes before the error handler is installed. The query then selects one
    ''' row by key, or every row of the company.
    ''' </summary>
    Public Sub MontaSet()
        '-------------------------
        Dim lSQL As String = ""

        If mvarCn Is Nothing Then
            MsgBox6("oParamEmpr:Banco de Dados não informado!", MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, "Método: MontaSet")
            mvarRetorno = 2
            Exit Sub
        End If

        On Error GoTo Erro_MontaSet
        If Not (mvarDset Is Nothing) Then
            mvarDset.Close()
        End If
        mvarDset = Nothing

        lSQL = "SELECT * FROM PARAMETRO_ESOCIAL_EMPRESA"

        lSQL = lSQL & " WHERE parEmpCodEmpresa = '" & Replace(mparEmpCodEmpresa, "'", "''") & "'"
        ' When False, the sequence number always filters, so 0 matches only a row numbered 0. When
        ' True with 0, every row of the company is returned in sequence order.
        If mvarTotalSet = False Then
            lSQL = lSQL & " AND parEmpNroSequencial = " & mparEmpNroSequencial
        Else
            If mparEmpNroSequencial <> 0 Then
                lSQL = lSQL & " AND parEmpNroSequencial = " & mparEmpNroSequencial
            Else
                lSQL = lSQL & " ORDER BY parEmpNroSequencial"
            End If
        End If

        mvarDset = mvarCn.Execute(lSQL)

        ' On an empty result, the fields keep their earlier values.
        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()
        Exit Sub

Erro_MontaSet:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' pModo 1 inserts and any other value updates, after checking whether the key already exists.
    ''' Inserting an existing key gives 15 and updating a missing key gives 45; in both cases
    ''' nothing is written. The connection is not checked, so a missing one goes to the handler and
    ''' gives 2.
    ''' </summary>
    Public Sub Salva(ByVal pModo As Short)
        '--------------------------------------
        Dim lSQL As String = ""
        Dim lDset As ADODB.Recordset
        Dim lModo As Short

        On Error GoTo Erro_Salva

        lSQL = "SELECT * FROM PARAMETRO_ESOCIAL_EMPRESA"

        lSQL = lSQL & " WHERE "
        lSQL = lSQL & " parEmpCodEmpresa ='" & Replace(mparEmpCodEmpresa, "'", "''") & "'"
        lSQL = lSQL & " AND parEmpNroSequencial = " & mparEmpNroSequencial

        lDset = mvarCn.Execute(lSQL)

        If lDset.EOF Then
            If pModo = 1 Then
                lModo = 1
            Else
                mvarRetorno = 45
                GoTo SaiFunction
            End If
        Else
            If pModo = 1 Then
                mvarRetorno = 15
                GoTo SaiFunction
            Else
                lModo = 0
            End If
        End If

        If lModo = 1 Then
            lSQL = "INSERT INTO PARAMETRO_ESOCIAL_EMPRESA("

            lSQL = lSQL & " parEmpCodEmpresa,"
            lSQL = lSQL & " parEmpNroSequencial,"
            lSQL = lSQL & " parEmpNomeParametro,"
            lSQL = lSQL & "parEmpConteudoParam)"
            lSQL = lSQL & " VALUES ("
            ' The key is escaped with Replace, while the name and content pass through
            ' oLib.CR_fCheckTexto.
            lSQL = lSQL & "'" & Replace(mparEmpCodEmpresa, "'", "''") & "',"
            lSQL = lSQL & mparEmpNroSequencial & ","
            lSQL = lSQL & "'" & oLib.CR_fCheckTexto(mparEmpNomeParametro) & "',"
            lSQL = lSQL & "'" & oLib.CR_fCheckTexto(mparEmpConteudoParam) & "')"

        Else
            lSQL = "UPDATE PARAMETRO_ESOCIAL_EMPRESA SET "
            lSQL = lSQL & "parEmpNomeParametro ='" & oLib.CR_fCheckTexto(mparEmpNomeParametro) & "',"
            lSQL = lSQL & "parEmpConteudoParam ='" & oLib.CR_fCheckTexto(mparEmpConteudoParam) & "'"
            lSQL = lSQL & " WHERE "
            lSQL = lSQL & " parEmpCodEmpresa ='" & Replace(mparEmpCodEmpresa, "'", "''") & "'"
            lSQL = lSQL & " AND parEmpNroSequencial = " & mparEmpNroSequencial
        End If

        ' For TipoBanco 3, every backslash in the finished statement is doubled, including those
        ' inside the key and the values.
        If mvarTipoBanco = 3 Then lSQL = Replace(lSQL, "\", "\\")

        mvarCn.Execute(lSQL)

        mvarRetorno = 0

' Both the success path and the error path, through Resume, close the lookup recordset here.
SaiFunction:
        If Not (lDset Is Nothing) Then
            lDset.Close()
        End If
        lDset = Nothing
        Exit Sub

Erro_Salva:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
        mvarRetorno = 2
        Resume SaiFunction

    End Sub

    ''' <summary>
    ''' Copies the current row into the fields, trimming the name and content but not the company
    ''' code; a null becomes "" or 0.
    ''' </summary>
    Private Sub sMoveDados()
        '------------------------
        On Error GoTo Erro_MoveDados

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mvarDset.Fields("parEmpCodEmpresa").Value) Then
            mparEmpCodEmpresa = ""
        Else
            mparEmpCodEmpresa = "" & mvarDset.Fields("parEmpCodEmpresa").Value
        End If

        If IsDBNull(mvarDset.Fields("parEmpNroSequencial").Value) Then
            mparEmpNroSequencial = 0
        Else
            mparEmpNroSequencial = CShort(mvarDset.Fields("parEmpNroSequencial").Value)
        End If

        If IsDBNull(mvarDset.Fields("parEmpNomeParametro").Value) Then
            mparEmpNomeParametro = ""
        Else
            mparEmpNomeParametro = Trim("" & mvarDset.Fields("parEmpNomeParametro").Value)
        End If

        If IsDBNull(mvarDset.Fields("parEmpConteudoParam").Value) Then
            mparEmpConteudoParam = ""
        Else
            mparEmpConteudoParam = Trim("" & mvarDset.Fields("parEmpConteudoParam").Value)
        End If

        mvarRetorno = 0
        Exit Sub

Erro_MoveDados:

        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' Deletes by the current key with no check that the row exists, so Retorno is 0 even when
    ''' nothing matched.
    ''' </summary>
    Public Sub Exclui()
        '-------------------------------
        Dim lSQL As String = ""

        On Error GoTo Erro_Exclui

        lSQL = "DELETE FROM PARAMETRO_ESOCIAL_EMPRESA "
        lSQL = lSQL & " WHERE parEmpCodEmpresa = '" & Replace(mparEmpCodEmpresa, "'", "''") & "'"
        lSQL = lSQL & " AND parEmpNroSequencial = " & mparEmpNroSequencial

        mvarCn.Execute(lSQL)

        mvarRetorno = 0

        Exit Sub

Erro_Exclui:

        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
        mvarRetorno = 2

    End Sub

    ''' <summary>
    ''' A failed MoveNext gives 2, the end of the data gives 1, and otherwise sMoveDados sets the
    ''' result; with no prior MontaSet, it returns 1.
    ''' </summary>
    Public Sub LeProximo()
        '---------------------------
        On Error Resume Next

        If mvarDset Is Nothing Then
            mvarRetorno = 1
            Exit Sub
        End If

        mvarDset.MoveNext()
        If Err().Number <> 0 Then mvarRetorno = 2 : Exit Sub

        If mvarDset.EOF Then
            mvarRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

        Exit Sub

    End Sub

    Private Sub Class_Initialize_VB6()
        '--------------------------------
    End Sub

    ''' <summary>
    ''' Closes only the recordset, ignoring errors; the connection is left to whoever supplied it.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        '-------------------------------
        On Error Resume Next

        If Not (mvarDset Is Nothing) Then
            mvarDset.Close()
        End If
        mvarDset = Nothing

    End Sub

    ''' <summary>
    ''' TotalSet starts False and the sequence number starts at 0, so a bare MontaSet looks for
    ''' sequence 0 only.
    ''' </summary>
    Public Sub New()
        mvarCn = Nothing
        mvarDset = Nothing
        mparEmpCodEmpresa = ""
        mparEmpNomeParametro = ""
        mparEmpConteudoParam = ""
        Class_Initialize_VB6()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' The disposing flag is not read; repeated calls do no harm because of the Nothing check.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
