' Reads and deletes rows of the ESTRUTURA_CHEFIAS hierarchy through an ADO connection, and maps
' them with joined tables into collections of companies, branches, lotações, person types, chefia
' records and subordinates. Each person's eccEstrutNavegacao is built from 12-character segments,
' one per level. GetNivelChefia reads the level, SetEstruturaNivelChefia cuts the first level×12
' characters, and most searches then match rows whose string starts with that prefix. Before any
' query, a connection and a database type other than -1 must be set; the type picks the SQL
' substring function. Failures go to CR_ExibeErros and set Retorno to 2.
Namespace HChefias

''' <summary>
''' Each instance holds a connection and a database type, plus two pieces of state shared between
''' calls: mNivelChefia, written by the subordinate searches, and mSubordinadosDiretos, read by them
''' to limit results to one level down.
''' </summary>
Public Class HCadastroChefias
    Private mvarChaveExiste As Boolean = False
    Private mvarBuscaChave As Boolean = False
    ''' <summary>
    ''' Every query runs through this connection. When it is Nothing, the query methods report error
    ''' 1002, set Retorno to 2 and stop before building any SQL.
    ''' </summary>
    Private oCon As ADODB.Connection = Nothing
    Private mvarDset As ADODB.Recordset = Nothing
    ''' <summary>
    ''' Failure code exposed by Retorno. Every failure path in the class assigns 2 here, and no
    ''' method assigns any other value, so once 2 it stays 2 for later calls on the same instance.
    ''' </summary>
    Private mvarRetorno As Short

    Dim mvarTotalSet As Boolean

    Dim mvarOrdemSet As Short
    ''' <summary>
    ''' The value -1 marks the type as not set, and the query methods then report error 1020. Codes
    ''' 0 to 4 choose the substring function used in every prefix comparison.
    ''' </summary>
    Private mvarTipoBanco As Short = -1

    
    ''' <summary>
    ''' Level of the supervisor last passed to a BuscaSubordinadosCh overload. NivelChefia returns
    ''' it, so it only means something after such a call, and it is the base of the level+1 filter
    ''' for direct subordinates.
    ''' </summary>
    Private mNivelChefia As Integer
    ''' <summary>
    ''' When True, both BuscaSubordinadosCh query paths keep only rows exactly one level below the
    ''' supervisor; when False, they return every deeper level. fBuscaSubordinados does not read it
    ''' and always applies level+1.
    ''' </summary>
    Private mSubordinadosDiretos As Boolean

    ''' <summary>
    ''' Members 1 and 2 are written into SQL with CInt and compared against tppPesFisCadastro.
    ''' fBuscaTiposPessoaChefia maps a stored 1 to the normal cadastro, so the member values must
    ''' keep matching those stored codes. cr0CadastroTodos (0) adds no filter.
    ''' </summary>
    Enum crEnumTipoCadastro
        cr0CadastroTodos
        cr1CadastroNormal
        cr2CadastroReduzido
    End Enum

    ''' <summary>
    ''' Assigning a connection also sets mvarTotalSet to True. The database type is left as it was,
    ''' so it must still be valid through the constructor or TipoBanco.
    ''' </summary>
    Public Property BD() As ADODB.Connection
        Get
            Return oCon
        End Get
        Set(ByVal Value As ADODB.Connection)
            oCon = Value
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

    ''' <summary>
    ''' Needed before querying when the constructor received -1. Codes outside 0 to 4 give an empty
    ''' substring function name.
    ''' </summary>
    Public WriteOnly Property TipoBanco() As Short
        Set(pValue As Short)
            mvarTipoBanco = pValue
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal Value As Short)
            mvarOrdemSet = Value
        End Set
    End Property

#Region " InstanceInitialiser "

    ''' <summary>
    ''' Both arguments are stored as given. Nothing or -1 is accepted here and only detected when a
    ''' query method runs.
    ''' </summary>
    Public Sub New(ByVal pCon As ADODB.Connection, ByVal pTipoBanco As Short)
        oCon = pCon
        mvarTipoBanco = pTipoBanco
    End Sub

#End Region


    ''' <summary>
    ''' Filled only by the BuscaSubordinadosCh overloads; it reads 0 on an instance where none of
    ''' them has run yet.
    ''' </summary>
    ReadOnly Property NivelChefia() As Integer
        Get
            Return mNivelChefia
        End Get
    End Property

    ''' <summary>
    ''' Must be set before calling BuscaSubordinadosCh, because the SQL filter is built from it
    ''' during that call.
    ''' </summary>
    Public Property SubordinadosDiretos() As Boolean
        Get
            Return mSubordinadosDiretos
        End Get
        Set(Value As Boolean)
            mSubordinadosDiretos = Value
        End Set
    End Property

    'Retorna a funcao de Substring de acordo com o tipo de banco
    Private Function fGetTipoSubstring(pBDClasse As Short) As String
        Dim vSubstring As String = ""

        ' Codes 0, 1 and 2 to 4 give MID, SUBSTR and SUBSTRING; any other code returns an empty
        ' string. Every caller uses the result as name(column, 1, length), a 1-based start, and
        ' the leading space separates it from the preceding keyword.
        Select Case pBDClasse
            Case 0
                vSubstring = " MID"
            Case 1
                vSubstring = " SUBSTR"
            Case 2, 3, 4
                vSubstring = " SUBSTRING"
        End Select

        Return vSubstring

    End Function

    ''' <summary>
    ''' Lists the distinct companies of every ESTRUTURA_CHEFIAS row whose navigation string starts
    ''' with the person's prefix, which includes the person's own row. Example: a person at level 2
    ''' has mvarPos 24, and the WHERE compares the first 24 characters of eccEstrutNavegacao with
    ''' the first 24 of their own string.
    ''' </summary>
    Public Function BuscaEmpresasChefia(ByVal pCodPessoa As Long) As HEmpresas
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim oEmpresa As HEmpresa
        Dim mvarEmpresas As New HEmpresas

        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""

        Try
            ' Error 1002 means no connection and 1020 means the type is still -1. Exit Try jumps
            ' past the query to the Return, so the caller gets an empty collection rather than
            ' Nothing.
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            ' These are two separate reads: the level gives the prefix length, and
            ' SetEstruturaNivelChefia reads the level again to cut the prefix text. Both must
            ' refer to the same person, or the length in the SQL would not match the literal.
            mvarPos = GetNivelChefia(pCodPessoa) * 12
            mvarEstrut = SetEstruturaNivelChefia(pCodPessoa)

            'prepara sql
            mvarSQL = "SELECT Distinct eccCodEmpresa, empRazaoSocial, empTipoEmpresa "
            mvarSQL = mvarSQL & " FROM"
            mvarSQL = mvarSQL & " ESTRUTURA_CHEFIAS, Empresa"
            mvarSQL = mvarSQL & " WHERE"
            mvarSQL = mvarSQL & " eccCodEmpresa = empCodEmpresa"
            ' Rows of any deeper level begin with the same leading segments, so this single
            ' comparison selects the whole subtree under the person.
            mvarSQL = mvarSQL & " AND " & fGetTipoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & mvarPos & ") = "
            mvarSQL = mvarSQL & "'" & mvarEstrut & "'"
            mvarSQL = mvarSQL & " ORDER BY eccCodEmpresa, empRazaoSocial"

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)

            'carrega empresa/filiais/lotacao/tipos de pessoa da chefia
            Do While Not mvarDset.EOF
                oEmpresa = New HEmpresa
                ' Concatenating with "" turns a DBNull field into an empty string instead of
                ' failing the string assignment.
                oEmpresa.CodEmpesa = "" & mvarDset.Fields("eccCodEmpresa").Value
                oEmpresa.RazaoSocial = "" & mvarDset.Fields("empRazaoSocial").Value
                oEmpresa.TipoEmpresa = "" & mvarDset.Fields("empTipoEmpresa").Value
                'adiciona objeto empresa a colecao empresas
                mvarEmpresas.Inclui(oEmpresa)
                mvarDset.MoveNext()
            Loop
            mvarDset.Close()

        Catch e As Exception
            ' Inside a Catch, VB fills Err from the caught exception, so Err.Number and
            ' Err.Description describe it; the stack trace is appended after a line break.
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        ' The collection is created before the Try, so every exit path, including the early ones
        ' and the Catch, returns a collection object.
        Return mvarEmpresas

    End Function

    ''' <summary>
    ''' Returns the 12-character segment at 0-based position pNivel of the person's own prefix,
    ''' converted to Long, or 0 when that segment lies beyond the prefix. Example: at level 2 the
    ''' prefix has 24 characters; pNivel 0 reads characters 0 to 11, pNivel 1 reads 12 to 23, and
    ''' pNivel 2 would need 36, so it returns 0.
    ''' </summary>
    Public Function BuscaIUPChefiaPorNivel(pCodPessoa As Long, pNivel As Integer) As Long
        Dim mvarSQL As String = ""
        Dim mvarIup As Long = 0
        Dim vPosIni As Int32 = 0

        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                ' Exit Function returns the Long default, 0, with Retorno set to 2.
                Exit Function
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            mvarPos = GetNivelChefia(pCodPessoa) * 12
            mvarEstrut = SetEstruturaNivelChefia(pCodPessoa)

            vPosIni = pNivel * 12
            ' vPosIni + 12 must not pass the prefix length, or Substring would throw; this check
            ' turns that case into a plain 0.
            If vPosIni + 12 <= mvarEstrut.Length Then
                ' Assigning the text to a Long makes VB convert it numerically. Non-numeric text
                ' raises an error that the Catch reports, leaving 0 with Retorno 2.
                mvarIup = mvarEstrut.Substring(vPosIni, 12)
            Else
                Return 0
            End If

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2

        End Try

        Return mvarIup

    End Function

    ''' <summary>
    ''' Same subtree search as BuscaEmpresasChefia, further limited to companies that
    ''' SIS_PERFIL_EMPRESA lists for any profile SIS_USUARIO_PERFIL links to pUserID. A user with no
    ''' profiles, or with profiles that have no companies, gets an empty collection.
    ''' </summary>
    Public Function BuscaEmpresasRestritoChefia(ByVal pCodPessoa As Long, ByVal pUserID As String) As HEmpresas
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim oEmpresa As HEmpresa
        Dim mvarEmpresas As New HEmpresas

        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            mvarPos = GetNivelChefia(pCodPessoa) * 12
            mvarEstrut = SetEstruturaNivelChefia(pCodPessoa)

            'prepara sql
            mvarSQL = "SELECT Distinct EC.eccCodEmpresa, E.empRazaoSocial, E.empTipoEmpresa "
            mvarSQL = mvarSQL & " FROM ESTRUTURA_CHEFIAS EC, EMPRESA E,SIS_PERFIL_EMPRESA PE"
            mvarSQL = mvarSQL & " WHERE "
            mvarSQL = mvarSQL & " EC.eccCodEmpresa = E.empCodEmpresa"
            mvarSQL = mvarSQL & " AND E.empCodEmpresa=PE.CodEmpresa"
            mvarSQL = mvarSQL & " AND " & fGetTipoSubstring(mvarTipoBanco) & "(EC.eccEstrutNavegacao, 1, " & mvarPos & ") = "
            mvarSQL = mvarSQL & "'" & mvarEstrut & "'"
            mvarSQL = mvarSQL & " AND PE.CodPerfil IN "
            mvarSQL = mvarSQL & " (SELECT UP.CodPerfil FROM SIS_USUARIO_PERFIL UP"
            ' Doubling apostrophes keeps a quote in the user ID inside the SQL string literal; the
            ' other text arguments in this class are escaped the same way.
            mvarSQL = mvarSQL & " WHERE UP.CodUsuario='" & Replace(pUserID, "'", "''") & "')"
            mvarSQL = mvarSQL & " ORDER BY EC.eccCodEmpresa ASC, E.empRazaoSocial ASC"

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)

            'carrega empresa/filiais/lotacao/tipos de pessoa da chefia
            Do While Not mvarDset.EOF
                oEmpresa = New HEmpresa
                oEmpresa.CodEmpesa = "" & mvarDset.Fields("eccCodEmpresa").Value
                oEmpresa.RazaoSocial = "" & mvarDset.Fields("empRazaoSocial").Value
                oEmpresa.TipoEmpresa = "" & mvarDset.Fields("empTipoEmpresa").Value
                'adiciona objeto empresa a colecao empresas
                mvarEmpresas.Inclui(oEmpresa)
                mvarDset.MoveNext()
            Loop
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return mvarEmpresas

    End Function

    ''' <summary>
    ''' An empty company code means fBuscaFiliaisChefia adds no company filter.
    ''' </summary>
    Public Function BuscaFiliaisChefia(ByVal pCodPessoa As Long) As HFiliais
        Return fBuscaFiliaisChefia(pCodPessoa, "")
    End Function

    Public Function BuscaFiliaisChefia(ByVal pCodPessoa As Long, ByVal pCodEmpresa As String) As HFiliais
        Return fBuscaFiliaisChefia(pCodPessoa, pCodEmpresa)
    End Function

    ''' <summary>
    ''' Collects the distinct branches referenced by ESTRUTURA_CHEFIAS rows in the person's subtree,
    ''' joining FILIAL on both company and branch number, optionally for one company only. Results
    ''' are sorted by company, branch number and branch name.
    ''' </summary>
    Private Function fBuscaFiliaisChefia(ByVal pCodPessoa As Long, ByVal pCodEmpresa As String) As HFiliais
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim oFilial As HFilial
        Dim mvarFiliais As New HFiliais

        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            mvarPos = GetNivelChefia(pCodPessoa) * 12
            mvarEstrut = SetEstruturaNivelChefia(pCodPessoa)

            'prepara sql
            mvarSQL = "SELECT Distinct eccNroFilial, FILIAL.*  "
            mvarSQL = mvarSQL & " FROM "
            mvarSQL = mvarSQL & " ESTRUTURA_CHEFIAS, FILIAL"
            mvarSQL = mvarSQL & " WHERE"
            mvarSQL = mvarSQL & " eccCodEmpresa = filCodEmpresa"
            mvarSQL = mvarSQL & " AND eccNroFilial = filNroFilial"
            mvarSQL = mvarSQL & " AND " & fGetTipoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & mvarPos & ") = "
            mvarSQL = mvarSQL & "'" & mvarEstrut & "'"
            ' Only a non-empty code adds the filter. The code is not trimmed, so a value of spaces
            ' is compared exactly as given.
            If pCodEmpresa <> "" Then
                mvarSQL = mvarSQL & " AND eccCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            End If
            mvarSQL = mvarSQL & " ORDER BY filCodEmpresa, eccNroFilial, filNomeFilial"

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)

            'carrega chefias empresa/filiais
            Do While Not mvarDset.EOF
                oFilial = New HFilial
                oFilial.CEI = "" & mvarDset.Fields("filCEINumero").Value
                oFilial.CNPJ = "" & mvarDset.Fields("filCGCCompleto").Value
                oFilial.CPF = "" & mvarDset.Fields("filCPFNumero").Value
                oFilial.Municipio = "" & mvarDset.Fields("filEndCidade").Value
                oFilial.NomeFilial = "" & mvarDset.Fields("filNomeFilial").Value
                ' 0 & value builds a string such as "05", which converts back to 5, and a DBNull
                ' field yields "0", so a missing branch number becomes 0.
                oFilial.NroFilial = 0 & mvarDset.Fields("eccNroFilial").Value
                'inclui filial na colecao de filiais
                mvarFiliais.Inclui(oFilial)
                mvarDset.MoveNext()
            Loop
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return mvarFiliais

    End Function

    Public Function BuscaLotacoesChefia(ByVal pCodPessoa As Long) As HLotacoes
        ' The empty string here means fBuscaLotacoesChefia applies no company filter.
        Return fBuscaLotacoesChefia(pCodPessoa, "")
    End Function

    Public Function BuscaLotacoesChefia(ByVal pCodPessoa As Long, ByVal pCodEmpresa As String) As HLotacoes
        Return fBuscaLotacoesChefia(pCodPessoa, pCodEmpresa)
    End Function

    ''' <summary>
    ''' Lists lotações in the person's subtree, matched on eccCodEmpLotac and eccCodLotacao, keeping
    ''' only LOTACAO rows with lotHabilitado = 0. Because eccCodEmpresa is in the DISTINCT list, the
    ''' same lotação appears once for each company that references it.
    ''' </summary>
    Private Function fBuscaLotacoesChefia(ByVal pCodPessoa As Long, ByVal pCodEmpresa As String) As HLotacoes
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim oLotacao As HLotacao
        Dim mvarLotacoes As New HLotacoes

        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            mvarPos = GetNivelChefia(pCodPessoa) * 12
            mvarEstrut = SetEstruturaNivelChefia(pCodPessoa)

            'prepara sql
            mvarSQL = "SELECT Distinct eccCodLotacao, lotDenominacao, eccCodEmpresa"
            mvarSQL = mvarSQL & " FROM"
            mvarSQL = mvarSQL & " ESTRUTURA_CHEFIAS, LOTACAO"
            mvarSQL = mvarSQL & " WHERE"
            ' The lotação is joined through eccCodEmpLotac, while the optional filter below tests
            ' eccCodEmpresa. The filter therefore selects by the row's company, not by the company
            ' that owns the lotação.
            mvarSQL = mvarSQL & " eccCodEmpLotac = lotCodEmpresa"
            mvarSQL = mvarSQL & " AND eccCodLotacao = lotCodlotacao"
            mvarSQL = mvarSQL & " AND lotHabilitado = 0"
            mvarSQL = mvarSQL & " AND " & fGetTipoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & mvarPos & ") = "
            mvarSQL = mvarSQL & "'" & mvarEstrut & "'"
            If pCodEmpresa <> "" Then
                mvarSQL = mvarSQL & " AND eccCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            End If
            ' Sorted by lotação code only, so rows for one code from different companies come in
            ' no order the SQL fixes.
            mvarSQL = mvarSQL & " ORDER BY eccCodLotacao"

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)

            'carrega chefias empresa/filiais
            Do While Not mvarDset.EOF
                oLotacao = New HLotacao
                oLotacao.CodEmpresa = "" & mvarDset.Fields("eccCodEmpresa").Value
                oLotacao.CodLotacao = "" & mvarDset.Fields("eccCodLotacao").Value
                oLotacao.Denominacao = "" & mvarDset.Fields("lotDenominacao").Value
                'inclui lotacao na colecao de lotacao
                mvarLotacoes.Inclui(oLotacao)
                mvarDset.MoveNext()
            Loop
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return mvarLotacoes

    End Function

    Public Function BuscaTiposPessoaChefia(ByVal pCodPessoa As Long) As HTiposPessoa
        Return fBuscaTiposPessoaChefia(pCodPessoa, "")
    End Function

    Public Function BuscaTiposPessoaChefia(ByVal pCodPessoa As Long, ByVal pCodEmpresa As String) As HTiposPessoa
        Return fBuscaTiposPessoaChefia(pCodPessoa, pCodEmpresa)
    End Function

    ''' <summary>
    ''' Unlike the other searches, this query does not compare the navigation prefix. It lists the
    ''' person types of people whose PESSOA_FUNC supervisor is exactly pCodPessoa, so only direct
    ''' reports count. With a company code, only people who have a MATRICULA_EXTERNA row in that
    ''' company are kept.
    ''' </summary>
    Private Function fBuscaTiposPessoaChefia(ByVal pCodPessoa As Long, ByVal pCodEmpresa As String) As HTiposPessoa
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim oTipoPessoa As HTipoPessoa
        Dim mvarTipoPessoas As New HTiposPessoa

        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            mvarPos = GetNivelChefia(pCodPessoa) * 12
            mvarEstrut = SetEstruturaNivelChefia(pCodPessoa)

            'prepara sql
            mvarSQL = "SELECT DISTINCT tppCodTipoPessoa, tppDenominacao, tppCodAgrupMatr, tppCodRetencao, tppTipoFisJur, tppPesFisCadastro"

            mvarSQL = mvarSQL & " FROM ((PESSOA_FUNC INNER JOIN PESSOA_PESS on"
            mvarSQL = mvarSQL & " PESSOA_FUNC.pfuCodPessoa = PESSOA_PESS.pesCodPessoa)"
            mvarSQL = mvarSQL & " INNER JOIN TIPO_PESSOA on pesTipoPessoa = tppCodTipoPessoa)"

            ' pCodPessoa is a Long and goes into the SQL as an unquoted number.
            mvarSQL = mvarSQL & " where PESSOA_FUNC.pfuCodPessoaSuperv = " & pCodPessoa
            If pCodEmpresa <> "" Then
                mvarSQL = mvarSQL & " AND PESSOA_FUNC.pfuCodPessoa IN (SELECT mteCodPessoa FROM MATRICULA_EXTERNA WHERE mteCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "')"
            End If
            mvarSQL = mvarSQL & " ORDER BY tppCodTipoPessoa ASC"

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)

            'carrega chefias empresa/filiais
            Do While Not mvarDset.EOF
                oTipoPessoa = New HTipoPessoa
                With oTipoPessoa
                    .Codigo = mvarDset.Fields("tppCodTipoPessoa").Value
                    .Denominacao = "" & mvarDset.Fields("tppDenominacao").Value
                    .CodAgrupMatricula = "" & mvarDset.Fields("tppCodAgrupMatr").Value
                    .CodRetencao = "" & mvarDset.Fields("tppCodRetencao").Value
                    ' A NULL and a stored 1 both map to pessoa física; any other value maps to
                    ' pessoa jurídica. For example, 2 gives hPessoaJuridica.
                    If IsDBNull(mvarDset.Fields("tppTipoFisJur").Value) Then
                        .Tipo = HTipoPessoa.hTipoDePessoa.hPessoaFisica
                    Else
                        If mvarDset.Fields("tppTipoFisJur").Value = 1 Then
                            .Tipo = HTipoPessoa.hTipoDePessoa.hPessoaFisica
                        Else
                            .Tipo = HTipoPessoa.hTipoDePessoa.hPessoaJuridica
                        End If
                    End If

                    ' Same rule for the cadastro: NULL or 1 gives hCadNormal, anything else gives
                    ' hCadReduzido. This matches crEnumTipoCadastro, where cr1CadastroNormal is 1.
                    If IsDBNull(mvarDset.Fields("tppPesFisCadastro").Value) Then
                        .Cadastro = HTipoPessoa.hTipoCadastro.hCadNormal
                    Else
                        If mvarDset.Fields("tppPesFisCadastro").Value = 1 Then
                            .Cadastro = HTipoPessoa.hTipoCadastro.hCadNormal
                        Else
                            .Cadastro = HTipoPessoa.hTipoCadastro.hCadReduzido
                        End If
                    End If

                End With
                'inclui tipo pessoa na colecao de tipos_pessoa
                mvarTipoPessoas.Inclui(oTipoPessoa)
                mvarDset.MoveNext()
            Loop
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return mvarTipoPessoas

    End Function

    ''' <summary>
    ''' Reads the person's own ESTRUTURA_CHEFIAS row; when several rows exist, only the first
    ''' returned is used. When the connection or type is missing, Exit Function leaves the result
    ''' Nothing, while a person without a row gets an empty HRegistroChefia, so callers see both
    ''' cases.
    ''' </summary>
    Public Function BuscaRegistro(ByVal pCodPessoa As Long) As HRegistroChefia
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim oRegistro As HRegistroChefia

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            'prepara sql
            mvarSQL = "SELECT * FROM ESTRUTURA_CHEFIAS"

            mvarSQL = mvarSQL & " WHERE "
            mvarSQL = mvarSQL & " eccCodPessoa = " & pCodPessoa

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)

            ' The object is created before the EOF test, so a person with no row still gets an
            ' object with default fields.
            oRegistro = New HRegistroChefia
            If Not mvarDset.EOF Then
                With oRegistro
                    .CodCargo = "" & mvarDset.Fields("eccCodCargo").Value
                    .CodEmpCargo = "" & mvarDset.Fields("eccCodEmpCargo").Value
                    .CodEmpLotac = "" & mvarDset.Fields("eccCodEmpLotac").Value
                    .CodEmpresa = "" & mvarDset.Fields("eccCodEmpresa").Value
                    .CodGPS = 0 & mvarDset.Fields("eccCodGPS").Value
                    .CodLotac = "" & mvarDset.Fields("eccCodLotacao").Value
                    .CodPessoa = 0 & mvarDset.Fields("eccCodPessoa").Value
                    ' EstrutBase is set to 0 here and is not read from any column.
                    .EstrutBase = 0
                    .EstrutEspecifica = "" & mvarDset.Fields("eccEstrutEspecifica").Value
                    .EstrutNavegacao = "" & mvarDset.Fields("eccEstrutNavegacao").Value
                    .NivelChefia = 0 & mvarDset.Fields("eccNivelChefia").Value
                    .NroFilial = 0 & mvarDset.Fields("eccNroFilial").Value
                End With
            End If
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return oRegistro

    End Function

    ''' <summary>
    ''' Returns the supervisor's person code, or 0. The first query accepts pfuCodPessoaSuperv only
    ''' when it is positive and differs from the person. The second query keeps that code only if
    ''' the supervisor has a MATRICULA_EXTERNA row with mteUltSituacao other than '3' and
    ''' mteCandidato = 0. Example: supervisor 57 without such a row gives 0.
    ''' </summary>
    Public Function BuscaSupervisor(ByVal pCodPessoa As Long) As Long
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim mvarCodPessoaSup As Long

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            'prepara sql
            mvarSQL = "SELECT pfuCodPessoaSuperv FROM PESSOA_FUNC "
            mvarSQL = mvarSQL & " WHERE pfuCodPessoa = " & pCodPessoa

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)
            If Not mvarDset.EOF Then

                ' The IsDBNull test must come first, because the comparisons below would fail on a
                ' NULL field.
                If Not IsDBNull(mvarDset.Fields("pfuCodPessoaSuperv").Value) Then

                    ' A value of 0 or less, or equal to pCodPessoa itself, counts as no
                    ' supervisor.
                    If mvarDset.Fields("pfuCodPessoaSuperv").Value > 0 And mvarDset.Fields("pfuCodPessoaSuperv").Value <> pCodPessoa Then
                        mvarCodPessoaSup = mvarDset.Fields("pfuCodPessoaSuperv").Value
                    Else
                        mvarCodPessoaSup = 0
                    End If

                Else
                    mvarCodPessoaSup = 0
                End If

            Else
                mvarCodPessoaSup = 0
            End If
            mvarDset.Close()

            'prepara sql
            mvarSQL = "SELECT mteCodPessoa FROM MATRICULA_EXTERNA"
            mvarSQL = mvarSQL & " WHERE "
            mvarSQL = mvarSQL & " mteUltSituacao <> '3'"
            mvarSQL = mvarSQL & " AND mteCandidato = 0"
            ' When the first step produced 0, this still runs with mteCodPessoa = 0, and the
            ' result stays 0 whether or not a row comes back.
            mvarSQL = mvarSQL & " AND mteCodPessoa =" & mvarCodPessoaSup

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)
            If mvarDset.EOF Then
                mvarCodPessoaSup = 0
            End If
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return mvarCodPessoaSup

    End Function

    ''' <summary>
    ''' Returns eccNivelChefia of the person's first ESTRUTURA_CHEFIAS row. It returns 0 when the
    ''' person has no row, when the connection or type is missing, or on error. The other methods
    ''' multiply this by 12 to get the prefix length, so 0 gives an empty prefix.
    ''' </summary>
    Public Function GetNivelChefia(ByVal pCodPessoa As Long) As Integer
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim mvarNivel As Integer = 0

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            'prepara sql
            mvarSQL = "SELECT eccNivelChefia FROM ESTRUTURA_CHEFIAS"
            mvarSQL = mvarSQL & " WHERE "
            mvarSQL = mvarSQL & " eccCodPessoa = " & pCodPessoa

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)
            If Not mvarDset.EOF Then
                ' 0 & value turns DBNull into "0" and, for example, 3 into "03", which converts to
                ' the Integer 3.
                mvarNivel = 0 & mvarDset.Fields("eccNivelChefia").Value
            End If
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return mvarNivel

    End Function

    ''' <summary>
    ''' Returns the first level×12 characters of the person's eccEstrutNavegacao, reading the level
    ''' through GetNivelChefia first. Example: level 3 with a 48-character string returns its first
    ''' 36 characters. If the stored string is shorter than level×12, Substring throws and the Catch
    ''' returns an empty string with Retorno 2; a person without a row also gets an empty string.
    ''' </summary>
    Public Function SetEstruturaNivelChefia(ByVal pCodPessoa As Long) As String
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            mvarPos = GetNivelChefia(pCodPessoa) * 12

            'prepara sql
            mvarSQL = "SELECT eccEstrutNavegacao FROM ESTRUTURA_CHEFIAS"

            mvarSQL = mvarSQL & " WHERE "
            mvarSQL = mvarSQL & " eccCodPessoa = " & pCodPessoa

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)
            If Not mvarDset.EOF Then
                ' ToString turns a DBNull field into an empty string before Substring, and at
                ' level 0 the length is 0, so the result is empty.
                mvarEstrut = mvarDset.Fields("eccEstrutNavegacao").Value.ToString.Substring(0, mvarPos) & ""
            End If
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return mvarEstrut

    End Function

    'utilizado na pesquisa por estrutura de chefia (bonificacao)
    Public Function BuscaSubordinadosCh(ByVal pCodEmp As String, ByVal pCodPessoaSuperv As Long, ByVal pTipoCadastro As crEnumTipoCadastro) As HRegistrosChefia
        Return fBuscaSubordinadosCh(pCodEmp, pCodPessoaSuperv, pTipoCadastro)
    End Function

    ''' <summary>
    ''' Passes cr0CadastroTodos, so no cadastro-type filter is applied.
    ''' </summary>
    Public Function BuscaSubordinadosCh(ByVal pCodEmp As String, ByVal pCodPessoaSuperv As Long) As HRegistrosChefia
        Return fBuscaSubordinadosCh(pCodEmp, pCodPessoaSuperv, crEnumTipoCadastro.cr0CadastroTodos)
    End Function

    ''' <summary>
    ''' Passes an empty company, so people of every company under the supervisor are returned.
    ''' </summary>
    Public Function BuscaSubordinadosCh(ByVal pCodPessoaSuperv As Long) As HRegistrosChefia
        Return fBuscaSubordinadosCh("", pCodPessoaSuperv, crEnumTipoCadastro.cr0CadastroTodos)
    End Function

    ''' <summary>
    ''' Finds everyone below the supervisor in the navigation tree, excluding the supervisor, and
    ''' joins registration, branch, company, person, type, function, cargo and lotação data.
    ''' Optional filters cover cadastro type, company and direct subordinates only. Candidates,
    ''' situation '3' and rows whose LOTACAO company differs from CR77Lib.P_EmpLotac are always left
    ''' out; results come in navigation order.
    ''' </summary>
    Private Function fBuscaSubordinadosCh(ByVal pCodEmp As String, ByVal pCodPessoaSuperv As Long, ByVal pTipoCadastro As crEnumTipoCadastro) As HRegistrosChefia
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim oRegistro As HRegistroChefia
        Dim mvarRegistros As New HRegistrosChefia

        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""
        Dim mvarPessoaAnt As Long = 0

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            ' Stored in the field so NivelChefia reports it after the call and the
            ' direct-subordinate filter below can use it.
            mNivelChefia = GetNivelChefia(pCodPessoaSuperv)
            mvarPos = mNivelChefia * 12
            mvarEstrut = SetEstruturaNivelChefia(pCodPessoaSuperv)

            'prepara sql
            mvarSQL = "SELECT DISTINCT "
            mvarSQL = mvarSQL & " eccNivelChefia, mteNroMatrExterno, eccCodEmpCargo, eccCodEmpLotac, eccCodGPS, eccCodPessoa, eccEstrutEspecifica, eccEstrutNavegacao, "
            mvarSQL = mvarSQL & " pfuCodPessoa, mteNroFilial, filNomeFilial, "
            mvarSQL = mvarSQL & " mteCodEmpresa, empRazaoSocial, mteCodAgrupMatr, pesTipoPessoa, "
            mvarSQL = mvarSQL & " mteNomeExtenso, pfuCodPessoaSuperv, pfuCodLotacao, lotDenominacao, CodCargo, Denominacao"
            mvarSQL = mvarSQL & " FROM (((((((((("
            mvarSQL = mvarSQL & " ESTRUTURA_CHEFIAS INNER JOIN MATRICULA_EXTERNA ON"
            mvarSQL = mvarSQL & " ESTRUTURA_CHEFIAS.eccCodPessoa = MATRICULA_EXTERNA.mteCodPessoa)"
            mvarSQL = mvarSQL & " INNER JOIN FILIAL ON ("
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteNroFilial = FILIAL.filNroFilial"
            mvarSQL = mvarSQL & " AND MATRICULA_EXTERNA.mteCodEmpresa = FILIAL.filCodEmpresa))"

            mvarSQL = mvarSQL & " INNER JOIN EMPRESA ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodEmpresa = Empresa.empCodEmpresa)"
            mvarSQL = mvarSQL & " INNER JOIN PESSOA_PESS ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa)"
            mvarSQL = mvarSQL & " INNER JOIN TIPO_PESSOA ON"
            mvarSQL = mvarSQL & " PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa)"
            mvarSQL = mvarSQL & " LEFT JOIN PESSOA_FISICA ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FISICA.pfiCodPessoa)" 'migracao ole-db
            mvarSQL = mvarSQL & " LEFT JOIN PESSOA_FUNC ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa)"
            mvarSQL = mvarSQL & " LEFT JOIN PESSOA_FIS_FUNC ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa)"
            mvarSQL = mvarSQL & " LEFT JOIN LOTACAO ON "
            mvarSQL = mvarSQL & " PESSOA_FUNC.pfuCodLotacao = Lotacao.lotCodLotacao)"
            mvarSQL = mvarSQL & " LEFT JOIN CES_CARGO ON "
            mvarSQL = mvarSQL & " PESSOA_FIS_FUNC.pffCodCargo = CES_CARGO.CodCargo)"
            mvarSQL = mvarSQL & " WHERE"
            mvarSQL = mvarSQL & " eccCodPessoa <> " & pCodPessoaSuperv
            mvarSQL = mvarSQL & " AND " & fGetTipoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & mvarPos & ") = "
            mvarSQL = mvarSQL & "'" & mvarEstrut & "'"

            If pTipoCadastro <> crEnumTipoCadastro.cr0CadastroTodos Then
                ' CInt gives 1 or 2 here, compared with tppPesFisCadastro; cr0CadastroTodos skips
                ' this condition.
                mvarSQL = mvarSQL & " AND tppPesFisCadastro =" & CInt(pTipoCadastro)
            End If

            ' A blank company means all companies.
            If pCodEmp.Trim <> "" Then
                mvarSQL = mvarSQL & " AND mteCodEmpresa='" & Replace(pCodEmp, "'", "''") & "'"
            End If

            If mSubordinadosDiretos Then
                ' + binds tighter than &, so a supervisor at level 2 adds eccNivelChefia = 3, not
                ' "21". Deeper levels are then dropped even though their prefix matches.
                mvarSQL = mvarSQL & " AND eccNivelChefia = " & mNivelChefia + 1
            End If

            mvarSQL = mvarSQL & " AND mteUltSituacao <> '3'"
            mvarSQL = mvarSQL & " AND mteCandidato=0"

            ' Because this condition sits in the WHERE clause, rows whose LEFT JOIN to LOTACAO
            ' found nothing have a NULL company and are dropped as well.
            mvarSQL = mvarSQL & " AND LOTACAO.lotCodEmpresa ='" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"

            mvarSQL = mvarSQL & " ORDER BY eccEstrutNavegacao ASC"

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)

            'carrega chefias empresa/filiais
            Do While Not mvarDset.EOF
                oRegistro = New HRegistroChefia

                ' Skips a row when its pfuCodPessoa equals the previous row's, or when the
                ' supervisor field is -1. Repeats that the joins produce for one person are
                ' removed only when they are adjacent in navigation order.
                If mvarDset.Fields("pfuCodPessoa").Value <> mvarPessoaAnt And mvarDset.Fields("pfuCodPessoaSuperv").Value <> -1 Then
                    With oRegistro
                        .CodEmpCargo = "" & mvarDset.Fields("eccCodEmpCargo").Value
                        .CodEmpLotac = "" & mvarDset.Fields("eccCodEmpLotac").Value
                        .CodGPS = 0 & mvarDset.Fields("eccCodGPS").Value
                        .CodPessoa = 0 & mvarDset.Fields("eccCodPessoa").Value
                        .EstrutBase = 0
                        .EstrutEspecifica = "" & mvarDset.Fields("eccEstrutEspecifica").Value
                        .EstrutNavegacao = "" & mvarDset.Fields("eccEstrutNavegacao").Value
                        .NivelChefia = 0 & mvarDset.Fields("eccNivelChefia").Value
                        .Matricula = 0 & mvarDset.Fields("mteNroMatrExterno").Value
                        .Nome = "" & mvarDset.Fields("mteNomeExtenso").Value

                        .CodEmpresa = "" & mvarDset.Fields("mteCodEmpresa").Value
                        .CodSupervisor = mvarDset.Fields("pfuCodPessoaSuperv").Value

                        .CodLotac = "" & mvarDset.Fields("pfuCodLotacao").Value
                        .LotacaoDenominacao = "" & mvarDset.Fields("lotDenominacao").Value

                        .CodCargo = "" & mvarDset.Fields("CodCargo").Value

                        .CargoDenominacao = "" & mvarDset.Fields("Denominacao").Value

                        .NroFilial = 0 & mvarDset.Fields("mteNroFilial").Value
                        .CodAgrup = "" & mvarDset.Fields("mteCodAgrupMatr").Value

                        .TipoPessoa = "" & mvarDset.Fields("pesTipoPessoa").Value

                        .NomeEmpresa = "" & mvarDset.Fields("empRazaoSocial").Value
                        .NomeFilial = "" & mvarDset.Fields("filNomeFilial").Value

                        'inclui registro na colecao de registros
                        mvarRegistros.Inclui(oRegistro)

                    End With

                End If

                ' The previous-person marker advances on every row, including skipped ones, so a
                ' run of rows for one person yields a single record.
                mvarPessoaAnt = mvarDset.Fields("pfuCodPessoa").Value
                mvarDset.MoveNext()
            Loop
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return mvarRegistros

    End Function

    ''' <summary>
    ''' Filtered search for supervisor IUP. A company is required, and optional comma-separated
    ''' lists restrict branches, lotações and person types, while pSituacao picks active, dismissed
    ''' or any situation. Unlike fBuscaSubordinadosCh, it applies no LOTACAO company or
    ''' cadastro-type condition, and its duplicate check ignores the supervisor field.
    ''' </summary>
    Public Function BuscaSubordinadosCh(ByVal IUP As Long, ByVal pCodEmpresa As String, ByVal pNroFiliais As String, ByVal pCodLotacoes As String, ByVal pTiposPessoa As String, ByVal pSituacao As HPessoaFiltroCh.crFiltroSituacao) As HRegistrosChefia
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim oRegistro As HRegistroChefia
        Dim mvarRegistros As New HRegistrosChefia

        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""
        Dim mvarPessoaAnt As Long = 0
        Dim mvarLoc() As String
        Dim mvarLotacao As String = ""
        Dim mvarLotacoes() As String
        Dim mvarLocLotacoes As String = ""
        Dim mvarIndice As Int16 = 0
        Dim mvarFiliais() As String
        Dim mvarNroFiliais As String = ""
        ' This local shadows the field. It receives the value CR_ExibeErros returns, while
        ' Me.mvarRetorno carries the failure code 2 that Retorno exposes.
        Dim mvarRetorno As Short

        Try
            If oCon Is Nothing Then
                mvarRetorno = CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                Me.mvarRetorno = 2
                Exit Try
            End If

            If Me.mvarTipoBanco = -1 Then
                mvarRetorno = CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                Me.mvarRetorno = 2
                Exit Try
            End If

            ' A blank company returns Nothing here.
            If pCodEmpresa.Trim = "" Then
                Return Nothing
            End If

            ' Written to the field so NivelChefia and the SubordinadosDiretos condition below see
            ' this supervisor's level.
            mNivelChefia = GetNivelChefia(IUP)
            mvarPos = mNivelChefia * 12
            mvarEstrut = SetEstruturaNivelChefia(IUP)

            'prepara sql
            mvarSQL = "SELECT DISTINCT "
            mvarSQL = mvarSQL & " eccNivelChefia, mteNroMatrExterno, eccCodEmpCargo, eccCodEmpLotac, eccCodGPS, eccCodPessoa, eccEstrutEspecifica, eccEstrutNavegacao, "
            mvarSQL = mvarSQL & " pfuCodPessoa, mteNroFilial, filNomeFilial, "
            mvarSQL = mvarSQL & " mteCodEmpresa, empRazaoSocial, mteCodAgrupMatr, pesTipoPessoa, "
            mvarSQL = mvarSQL & " mteNomeExtenso, pfuCodPessoaSuperv, pfuCodLotacao, lotDenominacao, CodCargo, Denominacao"
            mvarSQL = mvarSQL & " FROM (((((((((("
            mvarSQL = mvarSQL & " ESTRUTURA_CHEFIAS INNER JOIN MATRICULA_EXTERNA ON"
            mvarSQL = mvarSQL & " ESTRUTURA_CHEFIAS.eccCodPessoa = MATRICULA_EXTERNA.mteCodPessoa)"
            mvarSQL = mvarSQL & " INNER JOIN FILIAL ON ("
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteNroFilial = FILIAL.filNroFilial"
            mvarSQL = mvarSQL & " AND MATRICULA_EXTERNA.mteCodEmpresa = FILIAL.filCodEmpresa))"

            mvarSQL = mvarSQL & " INNER JOIN EMPRESA ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodEmpresa = Empresa.empCodEmpresa)"
            mvarSQL = mvarSQL & " INNER JOIN PESSOA_PESS ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa)"
            mvarSQL = mvarSQL & " INNER JOIN TIPO_PESSOA ON"
            mvarSQL = mvarSQL & " PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa)"
            mvarSQL = mvarSQL & " LEFT JOIN PESSOA_FISICA ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FISICA.pfiCodPessoa)" 'migracao ole-db
            mvarSQL = mvarSQL & " LEFT JOIN PESSOA_FUNC ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa)"
            mvarSQL = mvarSQL & " LEFT JOIN PESSOA_FIS_FUNC ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa)"
            mvarSQL = mvarSQL & " LEFT JOIN LOTACAO ON "
            mvarSQL = mvarSQL & " PESSOA_FUNC.pfuCodLotacao = Lotacao.lotCodLotacao)"
            mvarSQL = mvarSQL & " LEFT JOIN CES_CARGO ON "
            mvarSQL = mvarSQL & " PESSOA_FIS_FUNC.pffCodCargo = CES_CARGO.CodCargo)"

            mvarSQL = mvarSQL & " WHERE"
            mvarSQL = mvarSQL & " eccCodPessoa <> " & IUP
            mvarSQL = mvarSQL & " AND " & Me.fGetTipoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & mvarPos & ") = "
            mvarSQL = mvarSQL & "'" & mvarEstrut & "'"

            ' Reads the property, with the same effect as the field used in fBuscaSubordinadosCh;
            ' for example, level 1 adds eccNivelChefia = 2.
            If SubordinadosDiretos Then
                mvarSQL = mvarSQL & " AND eccNivelChefia = " & mNivelChefia + 1
            End If

            mvarSQL = mvarSQL & " AND mteCandidato=0"

            If pCodEmpresa.Trim <> "" Then
                mvarSQL = mvarSQL & " AND mteCodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "' "
            End If
            If pNroFiliais.Trim <> "" Then
                ' Each entry goes through Val, and the numbers are joined with commas before Left
                ' cuts the trailing one. Example: "3, 7" becomes "3,7", giving mteNroFilial IN
                ' (3,7). Text that is not a number becomes 0.
                mvarFiliais = Split(pNroFiliais, ",")
                For mvarIndice = 0 To UBound(mvarFiliais)
                    If Trim(mvarFiliais(mvarIndice) <> "") Then
                        mvarNroFiliais = mvarNroFiliais & Val(mvarFiliais(mvarIndice)) & ","
                    End If
                Next
                mvarNroFiliais = Left(mvarNroFiliais, Len(mvarNroFiliais) - 1)
                mvarSQL = mvarSQL & " And mteNroFilial IN (" & mvarNroFiliais & ")"
            End If
            If pCodLotacoes.Trim <> "" Then
                ' Lotação codes stay text: each one is quoted with its apostrophes doubled.
                ' Example: "A1,B'2" becomes 'A1','B''2' inside the IN list.
                mvarLotacoes = Split(pCodLotacoes, ",")
                For mvarIndice = 0 To UBound(mvarLotacoes)
                    If Trim(mvarLotacoes(mvarIndice) <> "") Then
                        mvarLocLotacoes = mvarLocLotacoes & "'" & Replace(mvarLotacoes(mvarIndice), "'", "''") & "',"
                    End If
                Next
                mvarLocLotacoes = Left(mvarLocLotacoes, Len(mvarLocLotacoes) - 1)
                mvarSQL = mvarSQL & " And pfuCodLotacao IN (" & mvarLocLotacoes & ")"
            End If
            ' A single type with no comma is compared with =. A list gets the same quoting as the
            ' lotações and becomes an IN list; for example, "01,02" gives IN ('01','02').
            If pTiposPessoa.Trim <> "" And pTiposPessoa.IndexOf(",") = -1 Then
                mvarSQL = mvarSQL & " And tppCodTipoPessoa='" & Replace(pTiposPessoa, "'", "''") & "'"
            ElseIf pTiposPessoa.Trim <> "" Then
                mvarLoc = Split(pTiposPessoa, ",")
                For mvarIndice = 0 To UBound(mvarLoc)
                    If Trim(mvarLoc(mvarIndice) <> "") Then
                        mvarLotacao = mvarLotacao & "'" & Replace(mvarLoc(mvarIndice), "'", "''") & "',"
                    End If
                Next
                mvarLotacao = Left(mvarLotacao, Len(mvarLotacao) - 1)
                mvarSQL = mvarSQL & " And tppCodTipoPessoa IN (" & mvarLotacao & ")"
            End If
            ' crAtivo excludes situation '3', crDemitidos keeps only situation '3', and any other
            ' value adds no situation condition.
            Select Case pSituacao
                Case HPessoaFiltroCh.crFiltroSituacao.crAtivo
                    mvarSQL = mvarSQL & " And mteUltSituacao <> '3'"
                Case HPessoaFiltroCh.crFiltroSituacao.crDemitidos
                    mvarSQL = mvarSQL & " And mteUltSituacao = '3'"
            End Select

            mvarSQL = mvarSQL & " ORDER BY eccEstrutNavegacao ASC"

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)

            'carrega chefias empresa/filiais
            Do While Not mvarDset.EOF
                oRegistro = New HRegistroChefia

                ' Adjacent repeated rows for the same person are skipped. Here the supervisor code
                ' goes through 0 &, so a NULL becomes 0.
                If mvarDset.Fields("pfuCodPessoa").Value <> mvarPessoaAnt Then
                    With oRegistro
                        .CodEmpCargo = "" & mvarDset.Fields("eccCodEmpCargo").Value
                        .CodEmpLotac = "" & mvarDset.Fields("eccCodEmpLotac").Value
                        .CodGPS = 0 & mvarDset.Fields("eccCodGPS").Value
                        .CodPessoa = 0 & mvarDset.Fields("eccCodPessoa").Value
                        .EstrutBase = 0
                        .EstrutEspecifica = "" & mvarDset.Fields("eccEstrutEspecifica").Value
                        .EstrutNavegacao = "" & mvarDset.Fields("eccEstrutNavegacao").Value
                        .NivelChefia = 0 & mvarDset.Fields("eccNivelChefia").Value
                        .Matricula = 0 & mvarDset.Fields("mteNroMatrExterno").Value
                        .Nome = "" & mvarDset.Fields("mteNomeExtenso").Value

                        .CodEmpresa = "" & mvarDset.Fields("mteCodEmpresa").Value
                        .CodSupervisor = 0 & mvarDset.Fields("pfuCodPessoaSuperv").Value

                        .CodLotac = "" & mvarDset.Fields("pfuCodLotacao").Value
                        .LotacaoDenominacao = "" & mvarDset.Fields("lotDenominacao").Value

                        .CodCargo = "" & mvarDset.Fields("CodCargo").Value

                        .CargoDenominacao = "" & mvarDset.Fields("Denominacao").Value

                        .NroFilial = 0 & mvarDset.Fields("mteNroFilial").Value
                        .CodAgrup = "" & mvarDset.Fields("mteCodAgrupMatr").Value

                        .TipoPessoa = "" & mvarDset.Fields("pesTipoPessoa").Value

                        .NomeEmpresa = "" & mvarDset.Fields("empRazaoSocial").Value
                        .NomeFilial = "" & mvarDset.Fields("filNomeFilial").Value

                        'inclui registro na colecao de registros
                        mvarRegistros.Inclui(oRegistro)

                    End With

                End If

                mvarPessoaAnt = mvarDset.Fields("pfuCodPessoa").Value
                mvarDset.MoveNext()
            Loop
            mvarDset.Close()

        Catch e As Exception
            mvarRetorno = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            Me.mvarRetorno = 2
        End Try

        ' On a missing connection or type, Exit Try still reaches this line, so those cases return
        ' an empty collection.
        Return mvarRegistros

    End Function

    'utilizado na pesquisa por organograma
    Public Function OrganogramaChefia(ByVal pCodPessoa As Long) As HRegistrosChefia
        Dim mvarDset As ADODB.Recordset
        Dim mvarSQL As String
        Dim oRegistro As HRegistroChefia
        Dim mvarRegistros As New HRegistrosChefia

        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            ' Returns every ESTRUTURA_CHEFIAS row in the person's subtree, including the person's
            ' own row because nothing excludes it. Only columns of that table are read, and none
            ' of the subordinate-search joins or situation filters apply.
            mvarPos = GetNivelChefia(pCodPessoa) * 12
            mvarEstrut = SetEstruturaNivelChefia(pCodPessoa)

            'prepara sql
            mvarSQL = "SELECT * FROM ESTRUTURA_CHEFIAS"
            ' Only rows under the person's prefix are returned, in navigation order.
            mvarSQL = mvarSQL & " WHERE " & fGetTipoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & mvarPos & ") = "
            mvarSQL = mvarSQL & "'" & mvarEstrut & "'"
            mvarSQL = mvarSQL & " ORDER BY eccEstrutNavegacao ASC"

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)

            'carrega chefias empresa/filiais
            Do While Not mvarDset.EOF
                oRegistro = New HRegistroChefia
                With oRegistro
                    .CodCargo = "" & mvarDset.Fields("eccCodCargo").Value
                    .CodEmpCargo = "" & mvarDset.Fields("eccCodEmpCargo").Value
                    .CodEmpLotac = "" & mvarDset.Fields("eccCodEmpLotac").Value
                    .CodEmpresa = "" & mvarDset.Fields("eccCodEmpresa").Value
                    .CodGPS = 0 & mvarDset.Fields("eccCodGPS").Value
                    .CodLotac = "" & mvarDset.Fields("eccCodLotacao").Value
                    .CodPessoa = 0 & mvarDset.Fields("eccCodPessoa").Value
                    .EstrutBase = 0
                    .EstrutEspecifica = "" & mvarDset.Fields("eccEstrutEspecifica").Value
                    .EstrutNavegacao = "" & mvarDset.Fields("eccEstrutNavegacao").Value
                    .NivelChefia = 0 & mvarDset.Fields("eccNivelChefia").Value
                    .NroFilial = 0 & mvarDset.Fields("eccNroFilial").Value
                End With

                'inclui campo na colecao de campos
                mvarRegistros.Inclui(oRegistro)
                mvarDset.MoveNext()
            Loop
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return mvarRegistros

    End Function

    ''' <summary>
    ''' Deletes all ESTRUTURA_CHEFIAS rows of pCodPessoa and inserts nothing; for a person with no
    ''' rows, the DELETE affects nothing.
    ''' </summary>
    Public Sub Atualiza(ByVal pCodPessoa As Long)

        Dim mvarSQL As String

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Sub
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Sub
            End If

            mvarSQL = "DELETE FROM ESTRUTURA_CHEFIAS"
            mvarSQL = mvarSQL & " WHERE "
            ' adCmdUnspecified leaves ADO to work out the command type; the statement returns no
            ' rows, so no recordset is kept.
            mvarSQL = mvarSQL & " eccCodPessoa = " & pCodPessoa

            'abre tabelas
            oCon.Execute(mvarSQL, , ADODB.CommandTypeEnum.adCmdUnspecified)

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

    End Sub

    ''' <summary>
    ''' pEstrutura 0 deletes the rows of one company. Any other value sends DELETE with no WHERE
    ''' clause, which removes every row of ESTRUTURA_CHEFIAS for all companies.
    ''' </summary>
    Public Sub Exclui(ByVal pCodEmpresa As String, ByVal pEstrutura As Integer)

        Dim mvarSQL As String
        Dim mvarDset As ADODB.Recordset

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Sub
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Sub
            End If

            mvarSQL = "DELETE FROM ESTRUTURA_CHEFIAS"
            If pEstrutura = 0 Then
                mvarSQL = mvarSQL & " WHERE "
                mvarSQL = mvarSQL & " eccCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
            End If
            'abre tabelas
            oCon.Execute(mvarSQL, , ADODB.CommandTypeEnum.adCmdUnspecified)

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

    End Sub

    ''' <summary>
    ''' Value holder returned by BuscaEstruturaChefia: the level, the prefix length in characters
    ''' (level×12) and the prefix text.
    ''' </summary>
    Public Structure HEstruturaChefia
        Dim Nivel As Integer
        Dim PosicaoEstrutura As Integer
        Dim EstruturaNavegacao As String
    End Structure

    ''' <summary>
    ''' Bundles level, position and prefix for one person; for example, level 2 yields Nivel 2,
    ''' PosicaoEstrutura 24 and the first 24 characters. It runs three queries, since
    ''' SetEstruturaNivelChefia reads the level again. It makes no connection or type check itself;
    ''' its two calls report those and leave 0 and an empty string.
    ''' </summary>
    Public Function BuscaEstruturaChefia(ByVal pCodPessoa As Integer) As HEstruturaChefia
        Dim mvarNivelChefia As Integer = 0
        Dim mvarPosEstrutura As Integer = 0
        Dim mvarEstruturaNav As String = ""
        Dim oEstutura As HEstruturaChefia

        Try
            mvarNivelChefia = Me.GetNivelChefia(pCodPessoa)
            mvarPosEstrutura = mvarNivelChefia * 12
            mvarEstruturaNav = Me.SetEstruturaNivelChefia(pCodPessoa)

            oEstutura.Nivel = mvarNivelChefia
            oEstutura.PosicaoEstrutura = mvarPosEstrutura
            oEstutura.EstruturaNavegacao = mvarEstruturaNav
        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        Return oEstutura

    End Function

    ''' <summary>
    ''' Looks up one direct subordinate: pCodPessoa narrows fBuscaSubordinados to that person, who
    ''' must name pCodPessoaSuperv as supervisor and sit one level below. When nothing matches, the
    ''' HSubordinado created up front is returned with default fields rather than Nothing.
    ''' </summary>
    Public Function BuscaSubordinado(ByVal pCodPessoa As Long, pCodPessoaSuperv As Long) As Pessoa.HSubordinado

        Dim mvarSubordinados As New Pessoa.HSubordinados
        Dim mvarSubordinado As New Pessoa.HSubordinado

        mvarSubordinados = fBuscaSubordinados("", pCodPessoaSuperv, crEnumTipoCadastro.cr0CadastroTodos, pCodPessoa)

        If mvarSubordinados.Count > 0 Then
            mvarSubordinado = mvarSubordinados.Item(0)
        End If

        Return mvarSubordinado

    End Function

    Public Function BuscaSubordinados(ByVal pCodEmp As String, ByVal pCodPessoaSuperv As Long, ByVal pTipoCadastro As crEnumTipoCadastro) As Pessoa.HSubordinados
        Return fBuscaSubordinados(pCodEmp, pCodPessoaSuperv, pTipoCadastro)
    End Function

    Public Function BuscaSubordinados(ByVal pCodEmp As String, ByVal pCodPessoaSuperv As Long) As Pessoa.HSubordinados
        Return fBuscaSubordinados(pCodEmp, pCodPessoaSuperv, crEnumTipoCadastro.cr0CadastroTodos)
    End Function

    Private Function fBuscaSubordinados(ByVal pCodEmp As String, ByVal pCodPessoaSuperv As Long, ByVal pTipoCadastro As crEnumTipoCadastro, Optional pCodPessoa As Long = 0) As Pessoa.HSubordinados
        'recebe subordinado e filtra seus subordinados
        Dim mvarDset As ADODB.Recordset
        ' Builds Pessoa.HSubordinado objects for people one level below the supervisor. Unlike
        ' fBuscaSubordinadosCh, the level+1 condition always applies and SubordinadosDiretos is
        ' not read. It also selects pffCodSindicato, and it leaves mNivelChefia unchanged.
        Dim oRegistro As New HRegistroChefia
        Dim oRegistros As New HRegistrosChefia
        Dim oSubordinado As Pessoa.HSubordinado
        Dim mvarSQL As String
        ' The level and prefix come from a second instance built on CR77LibLogin.HSIS.BDConexao
        ' and BDClasse, not from oCon and mvarTipoBanco. The main query still runs on oCon with
        ' this instance's substring function, so both connections must see the same
        ' ESTRUTURA_CHEFIAS data for the prefix to match.
        Dim mvarCadastroChefia As New HCadastroChefias(CR77LibLogin.HSIS.BDConexao, CR77LibLogin.HSIS.BDClasse)
        Dim mvarPos As Int32 = 0
        Dim mvarEstrut As String = ""
        Dim mvarNivelChefia As Int32
        Dim mvarSubordinados As New Pessoa.HSubordinados

        Try
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + System.Reflection.MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Try
            End If

            mvarNivelChefia = mvarCadastroChefia.GetNivelChefia(pCodPessoaSuperv)
            mvarPos = mvarNivelChefia * 12
            mvarEstrut = mvarCadastroChefia.SetEstruturaNivelChefia(pCodPessoaSuperv)

            'prepara sql
            mvarSQL = "SELECT DISTINCT "
            mvarSQL = mvarSQL & " eccNivelChefia, mteNroMatrExterno, eccCodEmpCargo, eccCodEmpLotac, eccCodGPS, eccCodPessoa, eccEstrutEspecifica, eccEstrutNavegacao, "
            mvarSQL = mvarSQL & " pfuCodPessoa, mteNroFilial, filNomeFilial, pffCodSindicato,"
            mvarSQL = mvarSQL & " mteCodEmpresa, empRazaoSocial, mteCodAgrupMatr, pesTipoPessoa, "
            mvarSQL = mvarSQL & " mteNomeExtenso, pfuCodPessoaSuperv, pfuCodLotacao, lotDenominacao, CodCargo, Denominacao"
            mvarSQL = mvarSQL & " FROM (((((((((("
            mvarSQL = mvarSQL & " ESTRUTURA_CHEFIAS INNER JOIN MATRICULA_EXTERNA ON"
            mvarSQL = mvarSQL & " ESTRUTURA_CHEFIAS.eccCodPessoa = MATRICULA_EXTERNA.mteCodPessoa)"
            mvarSQL = mvarSQL & " INNER JOIN FILIAL ON ("
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteNroFilial = FILIAL.filNroFilial"
            mvarSQL = mvarSQL & " AND MATRICULA_EXTERNA.mteCodEmpresa = FILIAL.filCodEmpresa))"

            mvarSQL = mvarSQL & " INNER JOIN EMPRESA ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodEmpresa = Empresa.empCodEmpresa)"
            mvarSQL = mvarSQL & " INNER JOIN PESSOA_PESS ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_PESS.pesCodPessoa)"
            mvarSQL = mvarSQL & " INNER JOIN TIPO_PESSOA ON"
            mvarSQL = mvarSQL & " PESSOA_PESS.pesTipoPessoa = TIPO_PESSOA.tppCodTipoPessoa)"
            mvarSQL = mvarSQL & " LEFT JOIN PESSOA_FISICA ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FISICA.pfiCodPessoa)" 'migracao ole-db
            mvarSQL = mvarSQL & " LEFT JOIN PESSOA_FUNC ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FUNC.pfuCodPessoa)"
            mvarSQL = mvarSQL & " LEFT JOIN PESSOA_FIS_FUNC ON"
            mvarSQL = mvarSQL & " MATRICULA_EXTERNA.mteCodPessoa = PESSOA_FIS_FUNC.pffCodPessoa)"
            mvarSQL = mvarSQL & " LEFT JOIN LOTACAO ON "
            mvarSQL = mvarSQL & " PESSOA_FUNC.pfuCodLotacao = Lotacao.lotCodLotacao)"
            mvarSQL = mvarSQL & " LEFT JOIN CES_CARGO ON "
            mvarSQL = mvarSQL & " PESSOA_FIS_FUNC.pffCodCargo = CES_CARGO.CodCargo)"
            mvarSQL = mvarSQL & " WHERE"
            mvarSQL = mvarSQL & " eccCodPessoa <> " & pCodPessoaSuperv
            mvarSQL = mvarSQL & " AND " & fGetTipoSubstring(mvarTipoBanco) & "(eccEstrutNavegacao, 1, " & mvarPos & ") = "
            mvarSQL = mvarSQL & "'" & mvarEstrut & "'"

            If pTipoCadastro <> crEnumTipoCadastro.cr0CadastroTodos Then
                mvarSQL = mvarSQL & " AND tppPesFisCadastro =" & CInt(pTipoCadastro)
            End If

            ' Applied unconditionally; + binds before &, so a supervisor at level 1 gives
            ' eccNivelChefia = 2.
            mvarSQL = mvarSQL & " AND eccNivelChefia = " & mvarNivelChefia + 1

            If pCodEmp <> "" Then
                mvarSQL = mvarSQL & " AND mteCodEmpresa='" & Replace(pCodEmp, "'", "''") & "'"
            End If

            ' Only a positive pCodPessoa narrows the list to one person, and it also requires the
            ' stored supervisor to equal pCodPessoaSuperv. The default 0 leaves the list
            ' unnarrowed.
            If pCodPessoa > 0 Then
                mvarSQL = mvarSQL & " AND pfuCodPessoa = " & pCodPessoa
                mvarSQL = mvarSQL & " AND pfuCodPessoaSuperv = " & pCodPessoaSuperv
            End If

            mvarSQL = mvarSQL & " AND mteUltSituacao <> '3'"
            mvarSQL = mvarSQL & " AND mteCandidato=0"

            ' As in fBuscaSubordinadosCh, this WHERE condition also removes people whose lotação
            ' join found no row.
            mvarSQL = mvarSQL & " AND LOTACAO.lotCodEmpresa ='" & Replace(CR77Lib.P_EmpLotac, "'", "''") & "'"

            mvarSQL = mvarSQL & " ORDER BY eccEstrutNavegacao ASC"

            'abre tabelas
            mvarDset = oCon.Execute(mvarSQL)

            'carrega chefias empresa/filiais
            Do While Not mvarDset.EOF
                oSubordinado = New Pessoa.HSubordinado
                With oSubordinado
                    ' IUP, Matricula, CodSupervisor and NroFilial take the raw field values; the
                    ' text fields go through "" & so a DBNull becomes empty.
                    .IUP = mvarDset.Fields("pfuCodPessoa").Value
                    .Matricula = mvarDset.Fields("mteNroMatrExterno").Value
                    .Nome = "" & mvarDset.Fields("mteNomeExtenso").Value

                    .CodEmpresa = "" & mvarDset.Fields("mteCodEmpresa").Value
                    .CodSupervisor = mvarDset.Fields("pfuCodPessoaSuperv").Value

                    .CodLotacao = "" & mvarDset.Fields("pfuCodLotacao").Value
                    .LotacaoDenominacao = "" & mvarDset.Fields("lotDenominacao").Value
                    ' CodCargo is reset to empty, and both cargo fields are filled only when the
                    ' LEFT JOIN found a cargo; otherwise CargoDenominacao keeps its default.
                    .CodCargo = ""
                    If Not IsDBNull(mvarDset.Fields("CodCargo").Value) Then
                        .CodCargo = "" & mvarDset.Fields("CodCargo").Value
                        .CargoDenominacao = "" & mvarDset.Fields("Denominacao").Value
                    End If
                    .NroFilial = mvarDset.Fields("mteNroFilial").Value
                    .CodAgrup = "" & mvarDset.Fields("mteCodAgrupMatr").Value

                    .TipoPessoa = "" & mvarDset.Fields("pesTipoPessoa").Value

                    ' CodSindicato likewise stays empty when PESSOA_FIS_FUNC has no value for it.
                    .CodSindicato = ""
                    If Not IsDBNull(mvarDset.Fields("pffCodSindicato").Value) Then
                        .CodSindicato = "" & mvarDset.Fields("pffCodSindicato").Value
                    End If

                    .NomeEmpresa = "" & mvarDset.Fields("empRazaoSocial").Value
                    .NomeFilial = "" & mvarDset.Fields("filNomeFilial").Value
                End With

                'inclui registro na colecao de registros
                mvarSubordinados.Inclui(oSubordinado)

                mvarDset.MoveNext()
            Loop
            mvarDset.Close()

        Catch e As Exception
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description & ControlChars.NewLine & e.StackTrace, vbCritical, "Cadastro Chefias - " + System.Reflection.MethodBase.GetCurrentMethod().Name, 0)
            mvarRetorno = 2
        End Try

        ' No previous-person check is made here, so DISTINCT over the selected columns is the only
        ' thing that removes repeated rows.
        Return mvarSubordinados

    End Function
 
End Class

End Namespace
