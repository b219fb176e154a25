' Manages corporate e-mail account records in table EML_EMAIL_CORPORATIVO over an ADODB connection
' passed to the constructor. It can check whether a code exists, load records into a Collection of
' o77EmailCorpor, look up a description, insert, update and delete, and scramble password text
' reversibly. Every data method first calls ConectAndGetBDClasse, which reopens a closed
' connection and reapplies the per-database session settings, so the methods can be called in any
' order. Carrega fills the shared mEmailsCorpor collection that EmailsCorpor, Item and Contador
' read. Each failure is rethrown as a new exception whose message starts with the class prefix and
' ends with the original stack trace.
Option Strict Off
Option Explicit On

Option Compare Binary
Imports System
Imports System.Security.Cryptography
Imports System.Text

Imports ADODB

Public Class o77CadEmailCorpor

    Private Const ctObj As String = "o77CadEmailCorpor:"
    Private Const ctErr As String = "MITADEX"

    Private mCodErro As Integer
    Private mDescErro As String = ""
    Private mTipoErro As Short

    Private mEmailsCorpor As Collection
    Private mOrdemSet As Short

    ''' <summary>
    ''' The constructor always replaces this New Connection with its argument, so every query runs
    ''' on the caller's connection object.
    ''' </summary>
    Private oCon As Connection = New Connection

    ''' <summary>
    ''' Set by ConectAndGetBDClasse from the provider's DBMS name; besides the four listed values it
    ''' also becomes 4 for names containing HANA, HDB or B1.
    ''' </summary>
    Private mBDClasse As Short    '0 - Access / 1 - Oracle / 2 - SqlServer / 3 - postgres

    ''' <summary>
    ''' Opens the passed connection if it is closed and classifies its database; a Nothing
    ''' connection fails here with a NullReferenceException, and an unrecognized DBMS name throws.
    ''' </summary>
    Public Sub New(ByVal pConexao As Connection)
        oCon = pConexao
        ConectAndGetBDClasse()
    End Sub

    'ordem dos itens no Set: 1 - Connection oConexao
    '                        2 - String (código do Email Corporativo)
    '                        3 - Short (TP_ERRO) => 0 - Warning / 1 - Information
    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal value As Short)
            mOrdemSet = value
        End Set
    End Property


    Public ReadOnly Property EmailsCorpor() As Collection
        Get
            ' Returns Nothing until Carrega or BuscaDescricao has created the collection; callers
            ' hold the live collection, and a later Carrega swaps in a new one rather than
            ' clearing it.
            EmailsCorpor = mEmailsCorpor
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77EmailCorpor
        Get
            ' VB Collection indices start at 1, so valid values run from 1 to Contador; any other
            ' index throws.
            Item = mEmailsCorpor.Item(pIndice)
        End Get
    End Property

    Public ReadOnly Property Contador() As Short
        Get
            ' Throws a NullReferenceException if called before Carrega or BuscaDescricao has
            ' created the collection.
            Contador = mEmailsCorpor.Count
        End Get
    End Property

    ''' <summary>
    ''' Returns True when at least one row has the given code; Inclui and Edita use it to reject
    ''' duplicates and missing rows before writing.
    ''' </summary>
    Private Function BuscaChave(ByVal pCodEmailCorp As String) As Boolean

        Dim rsTemp As Recordset = New Recordset
        Dim sSql As String = ""

        Try
            ConectAndGetBDClasse()

            'Seleciona todos os registros da tabela
            sSql = "SELECT * FROM EML_EMAIL_CORPORATIVO"
            ' Single quotes are doubled so that a code such as O'K becomes 'O''K' inside the SQL
            ' literal.
            sSql = sSql & " WHERE CodEmailCorp ='" & Replace(pCodEmailCorp, "'", "''") & "'"

            rsTemp = oCon.Execute(sSql, , 0)

            If rsTemp.EOF Then
                BuscaChave = False
            Else
                BuscaChave = True
            End If

        Catch e As Exception
            Throw New Exception(ctObj & "BuscaChave: " & e.Message & " " & vbNewLine & e.StackTrace)

        Finally
            ' If Execute failed, rsTemp is still the unopened Recordset created above, so the
            ' state check avoids calling Close on a closed recordset.
            If rsTemp.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rsTemp.Close()
            End If
            rsTemp = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Rebuilds mEmailsCorpor from scratch: a non-empty code loads the matching rows, and an empty
    ''' code loads the whole table.
    ''' </summary>
    Public Sub Carrega(ByVal pCodEmailCorp As String)

        Dim rsTemp As Recordset = New Recordset
        Dim oOcorrenciaEmail As o77EmailCorpor
        Dim sSql As String = ""

        Try
            ConectAndGetBDClasse()

            If Not (mEmailsCorpor Is Nothing) Then
                mEmailsCorpor = Nothing
            End If
            ' The fresh collection is made before the query, so if the query or a field read fails
            ' it holds only the rows added before the error.
            mEmailsCorpor = New Collection

            'Seleciona todos os registros da tabela
            sSql = "SELECT * FROM EML_EMAIL_CORPORATIVO"


            ' Only the full listing gets an ORDER BY; a filtered load keeps whatever order the
            ' database returns.
            If pCodEmailCorp <> "" Then
                sSql = sSql & " WHERE CodEmailCorp ='" & Replace(pCodEmailCorp, "'", "''") & "'"

            Else
                sSql = sSql & " Order By CodEmailCorp "
            End If

            rsTemp = oCon.Execute(sSql, , 0)

            Do Until rsTemp.EOF

                oOcorrenciaEmail = New o77EmailCorpor
                ' Prefixing with "" turns a DBNull field into an empty string instead of throwing;
                ' the password is copied as stored, with no call to DeCriptSenha.
                oOcorrenciaEmail.CodEmailCorp = "" & rsTemp.Fields("CodEmailCorp").Value

                oOcorrenciaEmail.Descricao = "" & rsTemp.Fields("Descricao").Value
                oOcorrenciaEmail.EmailCorporativo = "" & rsTemp.Fields("EmailCorporativo").Value
                oOcorrenciaEmail.SenhaEmail = "" & rsTemp.Fields("SenhaEmail").Value

                mEmailsCorpor.Add(oOcorrenciaEmail)

                rsTemp.MoveNext()

            Loop

        Catch e As Exception
            Throw New Exception(ctObj & "Carrega: " & e.Message & " " & vbNewLine & e.StackTrace)

        Finally
            If rsTemp.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rsTemp.Close()
            End If
            rsTemp = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Busca Descricao do E-mail Corporativo
    ''' </summary>
    ''' <param name="pCodEmailCorp">Código do E-mail Corporativo</param>
    ''' <returns String>Descricao do E-mail</returns>
    Public Function BuscaDescricao(ByVal pCodEmailCorp As String) As String

        Dim rsTemp As Recordset = New Recordset
        Dim oEmailCorp As o77EmailCorpor
        Dim sSql As String = ""

        Try

            ConectAndGetBDClasse()

            ' Creates an empty collection only when none exists, so Contador returns 0 after this
            ' call instead of throwing, and an already loaded collection is left as it is.
            If mEmailsCorpor Is Nothing Then
                mEmailsCorpor = New Collection
            End If

            'Seleciona todos os registros da tabela
            sSql = "SELECT Descricao FROM EML_EMAIL_CORPORATIVO"
            sSql = sSql & " WHERE CodEmailCorp ='" & Replace(pCodEmailCorp, "'", "''") & "'"


            rsTemp = oCon.Execute(sSql, , 0)
            If Not rsTemp.EOF Then

                oEmailCorp = New o77EmailCorpor

                ' Only the first matching row is read; because a missing code also yields an empty
                ' string, callers cannot tell it apart from a stored null or empty description.
                BuscaDescricao = "" & rsTemp.Fields("Descricao").Value
            Else
                BuscaDescricao = ""
            End If

        Catch e As Exception
            Throw New Exception(ctObj & "BuscaDescricao: " & e.Message & " " & vbNewLine & e.StackTrace)

        Finally
            If rsTemp.State <> ADODB.ObjectStateEnum.adStateClosed Then
                rsTemp.Close()
            End If
            rsTemp = Nothing
        End Try

    End Function


    Public Sub Inclui(ByVal pObjeto As o77EmailCorpor)

        Dim ocmd As ADODB.Command = New Command


        Try
            ConectAndGetBDClasse()

            ' mCodErro 15 marks the duplicate case; the exception thrown next is caught by the
            ' Catch below and wrapped again, so its message carries the class prefix twice.
            If BuscaChave(pObjeto.CodEmailCorp) Then
                mCodErro = 15
                Throw New Exception(ctObj & "Inclui: Registro já existe")
            End If

            With ocmd
                .Name = "Inclui"
                .CommandType = CommandTypeEnum.adCmdText
                .CommandText = "INSERT INTO EML_EMAIL_CORPORATIVO (CodEmailCorp, Descricao, EmailCorporativo, SenhaEmail) VALUES (?, ?, ?, ?)"
                ' The ? placeholders are bound by position, so parameters must be appended in
                ' column order; the sizes 10, 70, 250 and 70 are the declared lengths of the code,
                ' description, e-mail and password values.
                .Parameters.Append(.CreateParameter("codigo", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 10, pObjeto.CodEmailCorp))
                .Parameters.Append(.CreateParameter("descricao", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 70, pObjeto.Descricao))
                .Parameters.Append(.CreateParameter("emailcorporativo", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 250, pObjeto.EmailCorporativo))
                .Parameters.Append(.CreateParameter("senha", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 70, pObjeto.SenhaEmail))
                .Prepared = True

                .ActiveConnection = oCon
                .Execute()

            End With


        Catch e As Exception
            Throw New Exception(ctObj & "Inclui: " & e.Message & " " & vbNewLine & e.StackTrace)

        Finally
            ocmd = Nothing
        End Try


    End Sub


    ''' <summary>
    ''' Updates description, e-mail and password of an existing code; mCodErro 45 marks the
    ''' missing-record case, and the code itself cannot be changed here because it is the WHERE key.
    ''' </summary>
    Public Sub Edita(ByVal pObjeto As o77EmailCorpor)

        Dim ocmd As ADODB.Command = New Command

        Try
            ConectAndGetBDClasse()

            If Not BuscaChave(pObjeto.CodEmailCorp) Then
                mCodErro = 45
                Throw New Exception(ctObj & "Edita: Registro não existe")
            End If

            'rotina de edição que cria o 'command' e seta os parâmetros

            With ocmd
                .Name = "Edita"
                .CommandType = CommandTypeEnum.adCmdText
                .CommandText = "UPDATE EML_EMAIL_CORPORATIVO SET Descricao = ?, EmailCorporativo = ?, SenhaEmail = ? WHERE CodEmailCorp = ?"
                .Parameters.Append(.CreateParameter("descricao", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 70, pObjeto.Descricao))
                .Parameters.Append(.CreateParameter("emailcorporativo", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 250, pObjeto.EmailCorporativo))
                .Parameters.Append(.CreateParameter("senha", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 70, pObjeto.SenhaEmail))
                ' The code is appended last because its ? is the last placeholder, in the WHERE
                ' clause; appending it earlier would bind values to the wrong columns.
                .Parameters.Append(.CreateParameter("codigo", DataTypeEnum.adVarChar, ParameterDirectionEnum.adParamInput, 10, pObjeto.CodEmailCorp))
                .Prepared = True
                .ActiveConnection = oCon
                .Execute()

            End With

        Catch e As Exception
            Throw New Exception(ctObj & "Edita: " & e.Message & " " & vbNewLine & e.StackTrace)

        Finally
            ocmd = Nothing
        End Try


    End Sub


    ''' <summary>
    ''' Deletes by code without an existence check: a code with no row deletes nothing and raises no
    ''' error, while a Nothing argument fails on the property read and is rethrown wrapped.
    ''' </summary>
    Public Sub Exclui(ByVal pObjeto As o77EmailCorpor)

        Dim sSql As String = ""
        Dim oObjeto As o77EmailCorpor

        Try
            ConectAndGetBDClasse()

            oObjeto = pObjeto

            'Apaga o registro na tabela
            sSql = "DELETE FROM EML_EMAIL_CORPORATIVO"
            sSql = sSql & " WHERE CodEmailCorp ='" & Replace(oObjeto.CodEmailCorp, "'", "''") & "'"
            oObjeto = Nothing
            oCon.Execute(sSql)

        Catch e As Exception
            Throw New Exception(ctObj & "Exclui: " & e.Message & " " & vbNewLine & e.StackTrace)

        End Try

    End Sub

    ''' <summary>
    ''' Scrambles printable characters with a shift per position, taken from the VB random generator
    ''' seeded with a fixed key; DeCriptSenha reverses it. Characters outside codes 32..126 are
    ''' dropped and draw no random number, so the output can be shorter than the input.
    ''' </summary>
    Public Function CriptSenha(ByVal pSenha As String) As String

        Dim i As Integer
        Dim pw As Short
        Dim passLen As Short
        Dim j As Short
        Dim Code As Short
        Dim r As String

        ' NumericPassword takes a String, so with Option Strict Off this number is converted
        ' implicitly to the text "408".
        pw = 408  'código escolhido aleatoriamente

        passLen = pSenha.Length
        r = ""

        'gera a chave de codificação baseada na senha 
        i = NumericPassword((pw))

        'inicializa o gerador de números aleatórios
        Rnd(-1)
        ' Rnd(-1) first resets the generator, so Randomize with the same seed always gives the
        ' same sequence of Rnd values; CriptSenha and DeCriptSenha rely on this to get identical
        ' shifts for each kept character.
        Randomize(i)

        ' Mid is 1-based, so j runs from 1 to the length; an empty password skips the loop and
        ' returns an empty string.
        For j = 1 To passLen

            'obtem um caracter da string
            Code = Asc(Mid(pSenha, j, 1))

            'se o caracter pertencer ao intervalo [32..126]
            If (Code >= 32) And (Code <= 126) Then

                'faça uma mudança no intervalo [0..94]
                Code -= 32

                'calcule o deslocamento (shift) aleatório
                i = Int(96 * Rnd)

                'codifica o caracter
                Code = (Code + i) Mod 95

                'reintroduz o deslocamento ao original intervalo
                'de texto do código ASCII
                Code += 32

                'converte para caracter e concatena o resultado
                'pois é um caracter válido
                r = r & ChrW(Code)

            End If

        Next

        ' Example: 'A' (65) becomes 33, a shift of 10 gives 43, and the result is 75, 'K'; shifts
        ' range over 0..95, and 95 acts like 0 after Mod 95.
        CriptSenha = r

    End Function

    ''' <summary>
    ''' Replays the same seed and shift sequence and subtracts each shift, so it returns the
    ''' original only for text produced by CriptSenha.
    ''' </summary>
    Public Function DeCriptSenha(ByVal pSenha As String) As String

        Dim i As Integer
        Dim pw As Short
        Dim passLen As Short
        Dim j As Short
        Dim Code As Short
        Dim r As String

        pw = 408  'código escolhido aleatoriamente

        passLen = pSenha.Length
        r = ""

        'gerar chave decodificação baseada na senha
        i = NumericPassword((pw))

        'inicializa o gerador de números aleatórios
        Rnd(-1)
        Randomize(i)

        For j = 1 To passLen
            'obtem próximo caracter da mensagem
            Code = Asc(Mid(pSenha, j, 1))

            'Decodifica: se o caracter pertence ao intervalo [32..126]
            If ((Code >= 32) And (Code <= 126)) Then

                'faça uma mudança no intervalo [0..94]
                Code -= 32

                'calcule o deslocamento (shift) aleatório
                i = Int(96 * Rnd)

                'decodifica o caracter
                Code = (Code - i) Mod 95
                ' VB Mod keeps the sign of the dividend, so a negative difference is wrapped here:
                ' '~' (126) encoded with shift 5 becomes 4, and decoding gives 4 - 5 = -1, then
                ' 94, then 126 again.
                If (Code < 0) Then Code += 95

                'reintroduz o deslocamento ao original intervalo
                'de texto do código ASCII
                Code += 32

                'converte para caracter e concatena o resultado
                'pois é um caracter válido
                r = r & ChrW(Code)
            End If

        Next

        DeCriptSenha = r

    End Function

    ''' <summary>
    ''' Folds the characters into an integer seed: each character code is XORed in twice, once
    ''' shifted left by KeyA and once by KeyB, and the function's return variable starts at 0 and
    ''' accumulates the result.
    ''' </summary>
    Private Function NumericPassword(ByVal password As String) As Integer

        Dim Code As Integer = 0
        Dim i As Short
        Dim KeyA As Integer = 0
        Dim KeyB As Integer = 0

        For i = 1 To password.Length()
            'Cria chave numérica para a password
            Code = Asc(Mid(password, i, 1))
            ' For the first character both keys are 0, so the two XORs cancel and that character
            ' never affects the seed; for "408" only '0' and '8' contribute.
            NumericPassword = NumericPassword Xor (Code * 2 ^ KeyA)
            NumericPassword = NumericPassword Xor (Code * 2 ^ KeyB)
            ' KeyA cycles 0, 7, 14, 2, 9, ... and KeyB cycles 0, 13, 3, 16, ..., so consecutive
            ' characters land on different bit positions.
            KeyA = (KeyA + 7) Mod 19
            KeyB = (KeyB + 13) Mod 23
        Next

    End Function

    'Função que pega qual o tipo de Banco de dados
    Private Sub ConectAndGetBDClasse()

        Dim sBanco As String = ""
        Dim sSql As String = ""

        ' Every data method passes through here, so a closed connection is reopened with its
        ' existing connection string, and on Oracle and PostgreSQL the session date format is set
        ' again on each call.
        If oCon.State = ADODB.ObjectStateEnum.adStateClosed Then
            oCon.Open()
        End If
        ' The checks below run in order and the first substring match wins, so a name containing
        ' both ORACLE and B1 is classed as 1.
        sBanco = CStr(oCon.Properties.Item("DBMS Name").Value)

        If sBanco.ToUpper.Contains("ACCESS") Then
            mBDClasse = 0
        ElseIf sBanco.ToUpper.Contains("ORACLE") Then
            mBDClasse = 1

            ' Sets day-month-year date text for the session, in line with the European DateStyle
            ' set for PostgreSQL below.
            sSql = "ALTER SESSION Set NLS_DATE_FORMAT='DD-MM-YYYY'"
            oCon.Execute(sSql)

        ElseIf (sBanco.ToUpper.Contains("SQL SERVER") Or (sBanco.ToUpper.Contains("SQLSERVER"))) Then
            mBDClasse = 2

        ElseIf sBanco.ToUpper.Contains("POSTGRES") Then
            mBDClasse = 3

            sSql = "Set DateStyle='European'"
            oCon.Execute(sSql)

        ElseIf (sBanco.ToUpper.Contains("HANA") Or (sBanco.ToUpper.Contains("HDB")) Or (sBanco.ToUpper.Contains("B1"))) Then
            mBDClasse = 4

        Else

            ' Any other database name stops here, so the constructor and every data method throw
            ' for an unsupported provider.
            Throw New Exception("Falha ao conectar ao banco de dados. Verifique o BancoAntual e a CnxString no .config")

        End If

    End Sub

End Class
