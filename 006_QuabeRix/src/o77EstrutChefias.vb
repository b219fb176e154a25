' Reads and writes rows of the ESTRUTURA_CHEFIAS table and the employee data joined to it through
' an ADODB connection, writing every statement with markers such as % before numbers and $[...]
' around text and passing it through CR77Lib.oSQL.CR_Traduz before execution. A caller assigns
' BDConexao and BDClasse, then calls a loader (MontaSetEstrut, CarregaColaboradores or
' CarregaColaboradoresBasico). The loader runs a COUNT(*) into Count, opens the row set in mDset
' and copies the first row into the properties, and LeProximoEstrut or LeProximo then advances
' through the rest. Writes go through Salva, or through SalvaDireto, which can gather inserts into
' batches of 20 that must be flushed with pModo 9. Most methods report through Retorno, where 0
' means success, 1 no row and 2 failure, and errors are shown through CR77Lib.oErr.CR_ExibeErros.
Option Strict Off

Friend Class o77EstrutChefias
    Implements System.IDisposable

    Private Const ctObj As String = "o77EstrutChefias"
    ''' <summary>
    ''' BuscaChave sets these two flags. mChaveExiste tells whether a row exists for CodPessoa, and
    ''' mBuscaChave tells whether the lookup ran to the end without an error. Both start False in
    ''' New.
    ''' </summary>
    Private mChaveExiste As Boolean
    Private mBuscaChave As Boolean
    ''' <summary>
    ''' Supplied through BDConexao. The read and query methods exit with error 1002 when it is
    ''' Nothing, while Salva, SalvaDireto, Exclui and ExcluiPessoa use it without that check.
    ''' </summary>
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Row set walked by LeProximo and LeProximoEstrut. Each loader replaces it, and SetaGestor
    ''' reuses it for its existence check, so calling SetaGestor during a walk replaces the set
    ''' being read.
    ''' </summary>
    Private mDset As ADODB.Recordset
    ''' <summary>
    ''' Used only by the two PossuiSubordinados functions, so their queries never move the position
    ''' of mDset.
    ''' </summary>
    Private mDsetAux As ADODB.Recordset
    ''' <summary>
    ''' Result code read through Retorno: 0 success, 1 no current row or end of set, 2 failure.
    ''' Several methods leave it untouched on success, so it only reflects the last method that
    ''' actually set it.
    ''' </summary>
    Private mRetorno As Short
    Private mTotalSet As Boolean
    Private mOrdemSet As Short
    ''' <summary>
    ''' Database kind given through BDClasse. New sets it to -1, and the query methods refuse to run
    ''' with error 1020 while it stays -1. Values 1 and 2 make SalvaDireto batch its inserts, and 1
    ''' also wraps each batch in Begin ... End;.
    ''' </summary>
    Private mTipoBanco As Short
    Private meccCodPessoa As Integer
    Private meccEstrutEspecifica As String
    Private meccEstrutNavegacao As String
    Private meccNivelChefia As Short
    Private meccCodEmpresa As String
    Private meccNroFilial As Short
    Private meccCodEmpLotac As String
    Private meccCodLotacao As String
    Private meccCodEmpCargo As String
    Private meccCodCargo As String
    Private meccCodGPS As Short
    ''' <summary>
    ''' When 0, MontaSetEstrut loads and Exclui deletes only rows of CodEmpresa. Any other value
    ''' makes both act on every company.
    ''' </summary>
    Private mEstrutBase As Short
    ''' <summary>
    ''' Number of INSERT statements held in SqlDr and not yet sent. SalvaDireto sends the batch when
    ''' this reaches 20 and then resets it to 0.
    ''' </summary>
    Private mControleQuebra As Integer
    ''' <summary>
    ''' Pending batch text for SalvaDireto. For mTipoBanco 1 it starts as "Begin " and gets "End;"
    ''' appended just before it is executed.
    ''' </summary>
    Private SqlDr As String
    Private meccNomeExtenso As String
    Private meccNroMatrExterno As Integer
    Private meccUltSituacao As String
    Private meccCodPessoaSuperv As Integer

    Private mCount As Integer
    ''' <summary>
    ''' Filled by each loader's COUNT(*) query, which runs before the row query and uses the same
    ''' FROM and WHERE text, so it gives the size of the set being walked. Callers can also
    ''' overwrite it.
    ''' </summary>
    Public Property Count() As Integer
        Get
            Count = mCount
        End Get
        Set(ByVal valor As Integer)
            mCount = valor
        End Set
    End Property


    ''' <summary>
    ''' Key used by BuscaChave, ExcluiPessoa and Salva. Every loader and row move overwrites it with
    ''' the current row's person.
    ''' </summary>
    Public Property CodPessoa() As Integer
        Get
            CodPessoa = meccCodPessoa
        End Get
        Set(ByVal valor As Integer)
            meccCodPessoa = valor
        End Set
    End Property
    ''' <summary>
    ''' Loaded from pfuCodPessoaSuperv. sMoveDados turns null or values below 1 into 0, while
    ''' sMoveDadosEstrut turns only null into 0 and copies any other value as it is.
    ''' </summary>
    Public Property CodPessoaSuperv() As Integer
        Get
            CodPessoaSuperv = meccCodPessoaSuperv
        End Get
        Set(ByVal valor As Integer)
            meccCodPessoaSuperv = valor
        End Set
    End Property
    Public Property EstrutEspecifica() As String
        Get
            EstrutEspecifica = meccEstrutEspecifica
        End Get
        Set(ByVal valor As String)
            meccEstrutEspecifica = valor
        End Set
    End Property
    Public Property EstrutNavegacao() As String
        Get
            EstrutNavegacao = meccEstrutNavegacao
        End Get
        Set(ByVal valor As String)
            meccEstrutNavegacao = valor
        End Set
    End Property
    Public Property NivelChefia() As Short
        Get
            NivelChefia = meccNivelChefia
        End Get
        Set(ByVal valor As Short)
            meccNivelChefia = valor
        End Set
    End Property
    Public Property CodEmpresa() As String
        Get
            CodEmpresa = meccCodEmpresa
        End Get
        Set(ByVal valor As String)
            meccCodEmpresa = valor
        End Set
    End Property
    Public Property NroFilial() As Short
        Get
            NroFilial = meccNroFilial
        End Get
        Set(ByVal valor As Short)
            meccNroFilial = valor
        End Set
    End Property

    Public Property CodEmpLotac() As String
        Get
            CodEmpLotac = meccCodEmpLotac
        End Get
        Set(ByVal valor As String)
            meccCodEmpLotac = valor
        End Set
    End Property
    Public Property CodLotacao() As String
        Get
            CodLotacao = meccCodLotacao
        End Get
        Set(ByVal valor As String)
            meccCodLotacao = valor
        End Set
    End Property

    Public Property CodEmpCargo() As String
        Get
            CodEmpCargo = meccCodEmpCargo
        End Get
        Set(ByVal valor As String)
            meccCodEmpCargo = valor
        End Set
    End Property
    Public Property CodCargo() As String
        Get
            CodCargo = meccCodCargo
        End Get
        Set(ByVal valor As String)
            meccCodCargo = valor
        End Set
    End Property
    Public Property CodGPS() As Short
        Get
            CodGPS = meccCodGPS
        End Get
        Set(ByVal valor As Short)
            meccCodGPS = valor
        End Set
    End Property

    Public Property BDConexao() As ADODB.Connection
        Get
            BDConexao = mCnx
        End Get
        Set(ByVal valor As ADODB.Connection)
            mCnx = New ADODB.Connection
            mCnx = valor
            ' Setting the connection also marks TotalSet, empties any pending SqlDr batch without
            ' sending it and resets the batch counter. Only BDClasse puts "Begin " back into
            ' SqlDr, so BDClasse must be set after this property for mTipoBanco 1 batches to start
            ' with Begin.
            mTotalSet = True
            mControleQuebra = 0
            SqlDr = ""
        End Set
    End Property

    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property

    Public WriteOnly Property TotalSet() As Boolean
        Set(ByVal valor As Boolean)
            mTotalSet = valor
        End Set
    End Property

    Public WriteOnly Property BDClasse() As Short
        Set(ByVal valor As Short)
            mTipoBanco = valor
            ' Setting kind 1 overwrites SqlDr with "Begin ", dropping any statements already
            ' gathered, so this belongs before the first SalvaDireto call. Other kinds leave SqlDr
            ' alone.
            If mTipoBanco = 1 Then SqlDr = "Begin "
        End Set
    End Property

    Public WriteOnly Property EstrutBase() As Short
        Set(ByVal valor As Short)
            mEstrutBase = valor
        End Set
    End Property

    Public WriteOnly Property OrdemSet() As Short
        Set(ByVal valor As Short)
            mOrdemSet = valor
        End Set
    End Property

    Public Property UltSituacao() As String
        Get
            UltSituacao = meccUltSituacao
        End Get
        Set(ByVal valor As String)
            meccUltSituacao = valor
        End Set
    End Property
    ''' <summary>
    ''' Matricula and NomePessoa come from mteNroMatrExterno and mteNomeExtenso. Only sMoveDados
    ''' fills them, so after MontaSetEstrut or LeProximoEstrut they keep their earlier values.
    ''' </summary>
    Public Property Matricula() As Integer
        Get
            Matricula = meccNroMatrExterno
        End Get
        Set(ByVal valor As Integer)
            meccNroMatrExterno = valor
        End Set
    End Property
    Public Property NomePessoa() As String
        Get
            NomePessoa = meccNomeExtenso
        End Get
        Set(ByVal valor As String)
            meccNomeExtenso = valor
        End Set
    End Property

    ''' <summary>
    ''' Loads every MATRICULA_EXTERNA row with mteCandidato 0, joined to EMPRESA_DESCRITOR by
    ''' company and to PESSOA_FUNC by person, ordered by company, branch, pfuCodLotacao and name.
    ''' sMoveDadosEstrut copies the first row, and LeProximoEstrut must be used to advance, because
    ''' sMoveDados reads ESTRUTURA_CHEFIAS columns that this set does not select.
    ''' </summary>
    Public Sub MontaSetEstrut()
        '-------------------------------------------------------------------
        'ESTÁ ROTINA E SEMELHANTE AO CARREGAR COLABORADORES
        'A PRINCIPAL DIFEREÇA E QUE ESTRUTURA_CHEFIA E A BASE.
        'POREM A ESTRUTURA, TBM E CONSIDERADA
        '-------------------------------------------------------------------
        On Error GoTo Trata_Erro

Exec_MontaSetEstrut:
        Dim Sql As String = ""
        Dim SqlFrom As String = ""

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSetEstrutura", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' -1 is the value New leaves in place until BDClasse is assigned.
        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSetEstrutura", 1)
            mRetorno = 2
            Exit Sub
        End If

        ' The fresh Recordset is replaced by the one Execute returns. Either way, the previous set
        ' and its position are released here.
        mDset = Nothing
        mDset = New ADODB.Recordset

        ' The FROM and WHERE part is built once and shared by the count and the row query, so
        ' Count matches the rows returned.
        SqlFrom = " FROM MATRICULA_EXTERNA, EMPRESA_DESCRITOR, PESSOA_FUNC"
        SqlFrom = SqlFrom & " WHERE "
        If mEstrutBase = 0 Then
            ' With EstrutBase 0 only CodEmpresa's rows are loaded. The value goes inside $[...] as
            ' given, so CodEmpresa must be set before the call.
            SqlFrom = SqlFrom & " mteCodEmpresa = $[" & meccCodEmpresa & "] AND "
        End If
        SqlFrom = SqlFrom & "  mteCandidato = %0"
        SqlFrom = SqlFrom & " AND mteCodEmpresa = dcrCodEmpresa"
        SqlFrom = SqlFrom & " AND mteCodPessoa = pfuCodPessoa"

        'Total de Registros retornados
        Sql = "SELECT COUNT(*) as TotReg"
        Sql = Sql & SqlFrom

        With CR77Lib.oSQL
            ' CR_Traduz turns the marked text into the SQL returned by CR_SQLGerado. When
            ' translation fails, error 1019 is shown with its message and the generated text,
            ' Retorno becomes 2 and nothing is executed.
            If .CR_Traduz(Sql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' The count row set is read here and then dropped when the row query reassigns mDset.
        mCount = mDset.Fields("totReg").Value

        Sql = "SELECT MATRICULA_EXTERNA.*, dcrCodEmpLotac, pfuCodLotacao, pfuCodPessoaSuperv "
        Sql = Sql & SqlFrom
        Sql = Sql & " ORDER BY mteCodEmpresa, mteNroFilial, pfuCodLotacao, mteNomeExtenso ASC"

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' An empty set gives Retorno 1 and leaves every property with its earlier value.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDadosEstrut()

Exit_MontaSetEstrut:
        Exit Sub

' Any runtime error, such as a failed Execute or a missing column, is shown and ends the method
' with Retorno 2.
Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: MontaSetEstrutura", False)
        mRetorno = 2
        Resume Exit_MontaSetEstrut
    End Sub


    ''' <summary>
    ''' Returns True when ESTRUTURA_CHEFIAS has at least one row for CodPessoa. It never touches
    ''' Retorno, and a missing connection, an unset BDClasse, a translation failure or a runtime
    ''' error all return False.
    ''' </summary>
    Public Function BuscaChave() As Boolean
        On Error GoTo Trata_Erro

Exec_BuscaChave:
        Dim Sql As String = ""
        Dim Rs As ADODB.Recordset

        ' Cleared first so that every early exit reports False.
        mBuscaChave = False
        BuscaChave = False

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaChave", 1)
            Exit Function
        End If

        Sql = "SELECT * FROM ESTRUTURA_CHEFIAS"
        Sql = Sql & " WHERE "
        Sql = Sql & " eccCodPessoa = %" & meccCodPessoa

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                Rs = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaChave", False)
                Exit Function
            End If
        End With

        If Rs.EOF Then
            mChaveExiste = False
            BuscaChave = False
        Else
            mChaveExiste = True
            BuscaChave = True
        End If

        ' Set only when the query finished, whether or not a row was found.
        mBuscaChave = True

Exit_BuscaChave:
        ' Rs is local, and releasing it here covers both the normal path and the error path that
        ' resumes at this label.
        Rs = Nothing
        Exit Function

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: BuscaChave", False)
        mBuscaChave = False
        BuscaChave = False
        Resume Exit_BuscaChave
    End Function
    ''' <summary>
    ''' Returns the supervisor of pCodPessoa in two steps. First it reads pfuCodPessoaSuperv from
    ''' PESSOA_FUNC, then it confirms that person has a MATRICULA_EXTERNA row with mteCandidato 0
    ''' and mteUltSituacao other than '3'. Any failed step gives 0, and Retorno and the properties
    ''' are not changed.
    ''' </summary>
    Public Function BuscaSupervisor(pCodPessoa As Integer) As Integer
        On Error GoTo Trata_Erro

Exec_BuscaSupervisor:
        Dim Sql As String = ""
        Dim Rs As ADODB.Recordset
        Dim TCP As Integer

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: BuscaSupervisor", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: BuscaSupervisor", 1)
            Exit Function
        End If

        Sql = "SELECT pfuCodPessoaSuperv FROM PESSOA_FUNC "
        Sql = Sql & " WHERE pfuCodPessoa = %" & pCodPessoa

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                Rs = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaSupervisor", False)
                Exit Function
            End If
        End With



        If Not Rs.EOF Then
            If Not IsDBNull(Rs("pfuCodPessoaSuperv").Value) Then
                ' Example: person 10 whose row names supervisor 25 gives TCP 25. A null, 0 or
                ' negative value, or a row naming person 10 itself, gives 0.
                If Rs("pfuCodPessoaSuperv").Value > 0 And Rs("pfuCodPessoaSuperv").Value <> pCodPessoa Then
                    TCP = CInt(Rs("pfuCodPessoaSuperv").Value)
                Else
                    TCP = CInt(0)
                End If
            Else
                TCP = CInt(0)
            End If
        Else
            TCP = CInt(0)
        End If

        ' This second query also runs when TCP is 0, and the result is then 0 whether or not a row
        ' comes back.
        Sql = "SELECT mteCodPessoa FROM MATRICULA_EXTERNA"
        Sql = Sql & " WHERE "
        Sql = Sql & " mteUltSituacao <> $[3]"
        Sql = Sql & " AND mteCandidato = %0"
        Sql = Sql & " AND mteCodPessoa =%" & TCP


        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                Rs = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: BuscaSupervisor", False)
                Exit Function
            End If
        End With

        ' Example: if person 25 exists only with mteUltSituacao '3', this query is empty and 0 is
        ' returned, even though PESSOA_FUNC named 25.
        If Rs.EOF Then
            TCP = CInt(0)
        End If

        BuscaSupervisor = TCP

Exit_BuscaSupervisor:
        Rs = Nothing
        Exit Function

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: BuscaSupervisor", False)
        BuscaSupervisor = CInt(0)
        Resume Exit_BuscaSupervisor
    End Function

    ''' <summary>
    ''' Returns 1 when at least one person with a MATRICULA_EXTERNA row in company pCodEmpresa has
    ''' pCodPessoa as pfuCodPessoaSuperv, else 0. Early exits and errors also give 0, so 0 does not
    ''' separate "no subordinates" from a failure, and Retorno is not set.
    ''' </summary>
    Public Function VerifSupervisor(pCodPessoa As Integer, pCodEmpresa As String) As Short
        On Error GoTo Trata_Erro

Exec_VerifSupervisor:
        Dim Sql As String = ""
        Dim Rs As ADODB.Recordset

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: VerifSupervisor", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: VerifSupervisor", 1)
            Exit Function
        End If

        ' False converts to 0 for this Short result.
        VerifSupervisor = False

        Sql = "SELECT pfuCodPessoa FROM PESSOA_FUNC, MATRICULA_EXTERNA "
        Sql = Sql & " WHERE pfuCodPessoa = mteCodPessoa"
        Sql = Sql & " AND mteCodEmpresa = $[" & pCodEmpresa & "]"
        Sql = Sql & " AND pfuCodPessoaSuperv = %" & pCodPessoa

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                Rs = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: VerifSupervisor", False)
                Exit Function
            End If
        End With

        If Not Rs.EOF Then
            VerifSupervisor = CShort(1)
        Else
            VerifSupervisor = CShort(0)
        End If

Exit_VerifSupervisor:
        Rs = Nothing
        Exit Function

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: VerifSupervisor", False)
        VerifSupervisor = CShort(0)
        Resume Exit_VerifSupervisor
    End Function
    ''' <summary>
    ''' Same check as VerifSupervisor, but over PESSOA_FUNC alone. Subordinates in any company, and
    ''' those without a MATRICULA_EXTERNA row, also count. Its error messages name VerifSupervisor.
    ''' </summary>
    Public Function VerifSupervisorGeral(pCodPessoa As Integer) As Short
        On Error GoTo Trata_Erro

Exec_VerifSupervisor:
        Dim Sql As String = ""
        Dim Rs As ADODB.Recordset

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: VerifSupervisor", 1)
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: VerifSupervisor", 1)
            Exit Function
        End If

        VerifSupervisorGeral = CShort(0)

        Sql = "SELECT pfuCodPessoa FROM PESSOA_FUNC "
        Sql = Sql & " WHERE pfuCodPessoaSuperv = %" & pCodPessoa

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                Rs = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: VerifSupervisor", False)
                Exit Function
            End If
        End With

        If Not Rs.EOF Then
            VerifSupervisorGeral = CShort(1)
        Else
            VerifSupervisorGeral = CShort(0)
        End If

Exit_VerifSupervisor:
        Rs = Nothing
        Exit Function

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: VerifSupervisor", False)
        VerifSupervisorGeral = CShort(0)
        Resume Exit_VerifSupervisor
    End Function

    ''' <summary>
    ''' Inserts one ESTRUTURA_CHEFIAS row from the current property values and executes it at once.
    ''' String values go inside $[...] and numbers after %, exactly as the properties hold them. No
    ''' check for an existing row for CodPessoa is made here.
    ''' </summary>
    Public Sub Salva()
        On Error GoTo Trata_Erro

Exec_Salva:
        Dim Sql As String = ""

        Sql = "INSERT INTO ESTRUTURA_CHEFIAS("
        Sql = Sql & "eccCodPessoa,"
        Sql = Sql & "eccEstrutEspecifica,"
        Sql = Sql & "eccEstrutNavegacao,"
        Sql = Sql & "eccNivelChefia,"
        Sql = Sql & "eccCodEmpresa,"
        Sql = Sql & "eccNroFilial,"
        Sql = Sql & "eccCodEmpLotac,"
        Sql = Sql & "eccCodLotacao,"
        Sql = Sql & "eccCodEmpCargo,"
        Sql = Sql & "eccCodCargo,"
        Sql = Sql & "eccCodGPS)"
        Sql = Sql & " VALUES ("
        Sql = Sql & "%" & meccCodPessoa & ","
        Sql = Sql & "$[" & meccEstrutEspecifica & "],"
        Sql = Sql & "$[" & meccEstrutNavegacao & "],"
        Sql = Sql & "%" & meccNivelChefia & ","
        Sql = Sql & "$[" & meccCodEmpresa & "],"
        Sql = Sql & "%" & meccNroFilial & ","
        Sql = Sql & "$[" & meccCodEmpLotac & "],"
        Sql = Sql & "$[" & meccCodLotacao & "],"
        Sql = Sql & "$[" & meccCodEmpCargo & "],"
        Sql = Sql & "$[" & meccCodCargo & "],"
        Sql = Sql & "%" & meccCodGPS & ")"

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mCnx.Execute(.CR_SQLGerado())
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Exit_Salva:
        Exit Sub

Trata_Erro:
        ' CR_ExibeErros returns the user's answer. An answer of 4 restarts at Exec_Salva, which
        ' rebuilds the INSERT from the same properties and runs it again. Any other answer ends
        ' with Retorno 2.
        Select Case CShort(CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: Salva", False))
            Case 4
                Resume Exec_Salva    'Tentar novamente
        End Select
        mRetorno = 2
        Resume Exit_Salva
    End Sub

    ''' <summary>
    ''' Inserts one ESTRUTURA_CHEFIAS row from the properties. For BDClasse 1 or 2 the statement is
    ''' only appended to SqlDr and sent in batches of 20, and for other kinds it runs at once. pModo
    ''' 9 inserts nothing and instead sends whatever is pending, so a run of calls must end with
    ''' SalvaDireto(9) or up to 19 rows are never written.
    ''' </summary>
    Public Sub SalvaDireto(ByVal pModo As Short)
        On Error GoTo Trata_Erro

        Dim retornoErro As Short
        Dim Sql As String = ""

        ' This is the flush call; any other pModo value takes the insert path below.
        If pModo = 9 Then
            If mTipoBanco = 1 Or mTipoBanco = 2 Then
                ' Skips the send when nothing was gathered: an empty buffer, or, for kind 1, one
                ' holding only "Begin" after Trim and UCase.
                If Trim(SqlDr) <> "" And UCase(Trim(SqlDr)) <> "BEGIN" Then
                    If mTipoBanco = 1 Then
                        ' Kind 1 batches are sent as one Begin ... End; block, and kind 2 batches
                        ' as plain ";"-separated statements.
                        SqlDr = SqlDr & "End;"
                    End If
                    mCnx.Execute(SqlDr)
                End If
                ' The buffer is reset for the next run, and reopened with "Begin " for kind 1,
                ' whether or not anything was sent.
                mRetorno = 0
                SqlDr = ""
                If mTipoBanco = 1 Then SqlDr = "Begin "
                mControleQuebra = 0
            Else
                ' Other database kinds never gather statements, so there is nothing to send and
                ' only the state is reset.
                mRetorno = 0
                SqlDr = ""
                mControleQuebra = 0
            End If
            Exit Sub
        End If

Exec_Salva:
        Sql = "INSERT INTO ESTRUTURA_CHEFIAS("
        Sql = Sql & "eccCodPessoa,"
        Sql = Sql & "eccEstrutEspecifica,"
        Sql = Sql & "eccEstrutNavegacao,"
        Sql = Sql & "eccNivelChefia,"
        Sql = Sql & "eccCodEmpresa,"
        Sql = Sql & "eccNroFilial,"
        Sql = Sql & "eccCodEmpLotac,"
        Sql = Sql & "eccCodLotacao,"
        Sql = Sql & "eccCodEmpCargo,"
        Sql = Sql & "eccCodCargo,"
        Sql = Sql & "eccCodGPS)"
        Sql = Sql & " VALUES ("
        Sql = Sql & "%" & meccCodPessoa & ","
        Sql = Sql & "$[" & meccEstrutEspecifica & "],"
        Sql = Sql & "$[" & meccEstrutNavegacao & "],"
        Sql = Sql & "%" & meccNivelChefia & ","
        Sql = Sql & "$[" & meccCodEmpresa & "],"
        Sql = Sql & "%" & meccNroFilial & ","
        Sql = Sql & "$[" & meccCodEmpLotac & "],"
        Sql = Sql & "$[" & meccCodLotacao & "],"
        Sql = Sql & "$[" & meccCodEmpCargo & "],"
        Sql = Sql & "$[" & meccCodCargo & "],"
        Sql = Sql & "%" & meccCodGPS & ")"

        ' Kinds other than 1 and 2 get one Execute per call, with no batching.
        If (mTipoBanco <> 1) And (mTipoBanco <> 2) Then
            With CR77Lib.oSQL
                If .CR_Traduz(Sql, False) Then
                    mCnx.Execute(.CR_SQLGerado())
                Else
                    retornoErro = CShort(CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", False))
                    mRetorno = 2
                    Exit Sub
                End If
            End With
            mRetorno = 0
        Else
            With CR77Lib.oSQL
                If .CR_Traduz(Sql, False) Then
                    ' Only the translated SQL is kept. Each statement is translated once here, and
                    ' the whole batch text is later executed without passing through CR_Traduz
                    ' again.
                    SqlDr = SqlDr & .CR_SQLGerado()
                Else
                    retornoErro = CShort(CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Salva", False))
                    mRetorno = 2
                    Exit Sub
                End If
            End With

            ' Worked example for kind 1: calls 1 to 19 each add "INSERT ...;" and leave the
            ' counter at 1 through 19. Call 20 makes it 20 and adds ";" and "End;", so "Begin
            ' INSERT ...;...;INSERT ...;End;" is executed as one command and the buffer restarts
            ' as "Begin ".
            mControleQuebra = mControleQuebra + 1
            If mControleQuebra < 20 Then
                SqlDr = SqlDr & ";"
                mRetorno = 0
            Else
                SqlDr = SqlDr & ";"
                If mTipoBanco = 1 Then SqlDr = SqlDr & "End;"

' The error handler resumes here to resend the closed batch as it stands, without adding anything
' to it.
Exec_Lote:
                mCnx.Execute(SqlDr)
                SqlDr = ""
                If mTipoBanco = 1 Then SqlDr = "Begin "
                mControleQuebra = 0
                mRetorno = 0
            End If
        End If

Exit_Salva:
        Exit Sub

Trata_Erro:
        retornoErro = CShort(CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: Salva", False))

        ' A return of 4 from CR_ExibeErros is the retry answer. Execution restarts at the
        ' INSERT build with the same property values, or resends the closed batch if that
        ' send failed.
        If retornoErro = 4 Then
            If mControleQuebra >= 20 Then Resume Exec_Lote
            Resume Exec_Salva    'Tentar novamente
        End If

        ' When the batch send fails and the user does not retry, the 20 gathered statements are
        ' dropped and the buffer restarts empty, or as "Begin " for kind 1. Failures while the
        ' counter is below 20 leave SqlDr untouched.
        If mControleQuebra >= 20 Then
            SqlDr = ""
            If mTipoBanco = 1 Then SqlDr = "Begin "
            mControleQuebra = 0
        End If
        mRetorno = 2
        Resume Exit_Salva
        Resume
    End Sub

    '================================================================
    'sMoveDados - Carrega as propriedades da classe com os campos do set
    '=================================================================
    Private Sub sMoveDados()
        ' Copies the current mDset row into the properties, turning each null into 0 or "". It
        ' reads ESTRUTURA_CHEFIAS columns plus mteNroMatrExterno, mteNomeExtenso,
        ' pfuCodPessoaSuperv and mteUltSituacao, so it fits only the sets built by the two
        ' CarregaColaboradores methods. A missing column is caught and gives Retorno 2.
        On Error GoTo Trata_Erro

        ' Nothing or end of set means there is no current row, so Retorno becomes 1 and no
        ' property changes.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mDset("eccCodPessoa").Value) Then
            meccCodPessoa = 0
        Else
            meccCodPessoa = CInt(mDset("eccCodPessoa").Value)
        End If

        If IsDBNull(mDset("eccEstrutEspecifica").Value) Then
            meccEstrutEspecifica = ""
        Else
            meccEstrutEspecifica = CStr(mDset("eccEstrutEspecifica").Value)
        End If

        If IsDBNull(mDset("eccEstrutNavegacao").Value) Then
            meccEstrutNavegacao = ""
        Else
            meccEstrutNavegacao = CStr(mDset("eccEstrutNavegacao").Value)
        End If

        If IsDBNull(mDset("eccNivelChefia").Value) Then
            meccNivelChefia = 0
        Else
            meccNivelChefia = CShort(mDset("eccNivelChefia").Value)
        End If

        If IsDBNull(mDset("eccCodEmpresa").Value) Then
            meccCodEmpresa = ""
        Else
            meccCodEmpresa = CStr(mDset("eccCodEmpresa").Value)
        End If

        If IsDBNull(mDset("eccNroFilial").Value) Then
            meccNroFilial = 0
        Else
            meccNroFilial = CShort(mDset("eccNroFilial").Value)
        End If

        If IsDBNull(mDset("eccCodEmpLotac").Value) Then
            meccCodEmpLotac = ""
        Else
            meccCodEmpLotac = CStr(mDset("eccCodEmpLotac").Value)
        End If

        If IsDBNull(mDset("eccCodLotacao").Value) Then
            meccCodLotacao = ""
        Else
            meccCodLotacao = CStr(mDset("eccCodLotacao").Value)
        End If

        If IsDBNull(mDset("eccCodEmpCargo").Value) Then
            meccCodEmpCargo = ""
        Else
            meccCodEmpCargo = CStr(mDset("eccCodEmpCargo").Value)
        End If

        If IsDBNull(mDset("eccCodCargo").Value) Then
            meccCodCargo = ""
        Else
            meccCodCargo = CStr(mDset("eccCodCargo").Value)
        End If

        If IsDBNull(mDset("eccCodGPS").Value) Then
            meccCodGPS = 0
        Else
            meccCodGPS = CShort(mDset("eccCodGPS").Value)
        End If
        If IsDBNull(mDset("mteNroMatrExterno").Value) Then
            meccNroMatrExterno = 0
        Else
            meccNroMatrExterno = CInt(mDset("mteNroMatrExterno").Value)
        End If
        If IsDBNull(mDset("mteNomeExtenso").Value) Then
            ' CStr(0) is "0", so a null name shows as the text "0" rather than as an empty string.
            meccNomeExtenso = CStr(0)
        Else
            meccNomeExtenso = CStr(mDset("mteNomeExtenso").Value)
        End If

        If IsDBNull(mDset("pfuCodPessoaSuperv").Value) Then
            meccCodPessoaSuperv = 0
        ElseIf mDset("pfuCodPessoaSuperv").Value < CInt(1) Then
            meccCodPessoaSuperv = 0
        Else
            meccCodPessoaSuperv = CInt(mDset("pfuCodPessoaSuperv").Value)
        End If

        If IsDBNull(mDset("mteUltSituacao").Value) Then
            meccUltSituacao = ""
        Else
            meccUltSituacao = CStr(mDset("mteUltSituacao").Value)
        End If


        ' Reached only when every column read succeeded. A failure part way leaves the fields
        ' before it updated and the later ones unchanged.
        mRetorno = 0

Exit_sMoveDados:
        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: MoveDados", False)
        mRetorno = 2
        Resume Exit_sMoveDados
    End Sub

    ''' <summary>
    ''' Copies the current row of the MontaSetEstrut set into six properties: CodPessoa, CodEmpresa,
    ''' NroFilial, CodEmpLotac (from dcrCodEmpLotac), CodLotacao and CodPessoaSuperv. All other
    ''' properties keep whatever they held, so values from an earlier row or from the caller remain.
    ''' </summary>
    Private Sub sMoveDadosEstrut()
        On Error GoTo Trata_Erro

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        If IsDBNull(mDset("mteCodPessoa").Value) Then
            meccCodPessoa = 0
        Else
            meccCodPessoa = CInt(mDset("mteCodPessoa").Value)
        End If

        If IsDBNull(mDset("mteCodEmpresa").Value) Then
            meccCodEmpresa = ""
        Else
            meccCodEmpresa = CStr(mDset("mteCodEmpresa").Value)
        End If

        If IsDBNull(mDset("mteNroFilial").Value) Then
            meccNroFilial = 0
        Else
            meccNroFilial = CShort(mDset("mteNroFilial").Value)
        End If

        If IsDBNull(mDset("dcrCodEmpLotac").Value) Then
            meccCodEmpLotac = ""
        Else
            meccCodEmpLotac = CStr(mDset("dcrCodEmpLotac").Value)
        End If

        If IsDBNull(mDset("pfuCodLotacao").Value) Then
            meccCodLotacao = ""
        Else
            meccCodLotacao = CStr(mDset("pfuCodLotacao").Value)
        End If

        If IsDBNull(mDset("pfuCodPessoaSuperv").Value) Then
            meccCodPessoaSuperv = 0
        Else
            ' Unlike sMoveDados, 0 and negative supervisor codes are copied unchanged here.
            meccCodPessoaSuperv = CInt(mDset("pfuCodPessoaSuperv").Value)
        End If


        mRetorno = 0

Exit_sMoveDadosEstrut:
        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: MoveDadosEstrut", False)
        mRetorno = 2
        Resume Exit_sMoveDadosEstrut
    End Sub

    Public Sub Exclui()
        'Para Exclusão na tabela ESTRUTURA_CHEFIAS sera passado apenas o campo
        'eccCodEmpresa pois está tabela é esporadicamente populada
        'Para um movimento é excluido todos os registros da estrutura_chefia

        On Error GoTo Trata_Erro

Exec_Exclui:
        Dim Sql As String = ""


        Sql = "DELETE FROM ESTRUTURA_CHEFIAS"
        ' Without this WHERE clause every row is deleted, so a one-company delete needs EstrutBase
        ' 0 and CodEmpresa set. Like Salva, this does not check mCnx first.
        If mEstrutBase = 0 Then
            Sql = Sql & " WHERE "
            Sql = Sql & " eccCodEmpresa = $[" & meccCodEmpresa & "]"
        End If

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mCnx.Execute(.CR_SQLGerado())
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: Exclui", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Exit_Exclui:
        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: Exclui", False)
        mRetorno = 2
        Resume Exit_Exclui
    End Sub

    ''' <summary>
    ''' Removes every ESTRUTURA_CHEFIAS row of CodPessoa, so a following Salva leaves exactly one
    ''' row for that person. mCnx is used without the Nothing check.
    ''' </summary>
    Public Sub ExcluiPessoa()
        'Para Exclusão na tabela ESTRUTURA_CHEFIAS podemos passar o campo
        'eccCodPessoa pois está sera passado apenas o campo


        On Error GoTo Trata_Erro

Exec_ExcluiPessoa:
        Dim Sql As String = ""


        Sql = "DELETE FROM ESTRUTURA_CHEFIAS"
        Sql = Sql & " WHERE "
        Sql = Sql & " eccCodPessoa = %" & meccCodPessoa

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mCnx.Execute(.CR_SQLGerado())
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: ExcluiEstrChefiaPessoa", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

        mRetorno = 0

Exit_ExcluiPessoa:
        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: ExcluiEstrChefiaPessoa", False)
        mRetorno = 2
        Resume Exit_ExcluiPessoa
    End Sub

    ''' <summary>
    ''' With On Error Resume Next, a failing MoveNext is skipped and the EOF test still decides the
    ''' result. A caller loops while Retorno is 0, which ends at 1 for the end of set or at 2 when
    ''' sMoveDados fails. It pairs with the CarregaColaboradores loaders.
    ''' </summary>
    Public Sub LeProximo()
        '=========================================================
        'LeProximo - Retorna um registro Posterior válido
        '=========================================================
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' The loader already copied the first row, so each call moves before reading.
        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        sMoveDados()

    End Sub

    ''' <summary>
    ''' Same walk as LeProximo, but rows are copied with sMoveDadosEstrut, matching the columns
    ''' MontaSetEstrut selects.
    ''' </summary>
    Public Sub LeProximoEstrut()
        '=========================================================
        'LeProximo - Retorna um registro Posterior válido
        '=========================================================
        On Error Resume Next

        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        mDset.MoveNext()

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        sMoveDadosEstrut()

    End Sub

    ''' <summary>
    ''' Loads rows whose eccCodGPS is 1, with joined PESSOA_FUNC and MATRICULA_EXTERNA data for
    ''' mteCandidato 0, from every company. pSomenteAtivos also drops mteUltSituacao '3', and
    ''' pOrdemDESC reverses the eccEstrutNavegacao order. The first row is copied by sMoveDados.
    ''' </summary>
    Public Sub CarregaColaboradoresBasico(Optional pSomenteAtivos As Boolean = False, Optional pOrdemDESC As Boolean = False)
        'Basicamente temos dois MONTA SET'S
        'Um para selecionar as pessoas da estrutura
        'Um para selecionar todas as pessoas

        'Porém sempre temos de iniciar a montagem com a data efetiva corrente
        '---------------------------------------------------------------
        'Qual data efetiva usar? A data corrente mesmo.
        'O estrutura_chefia e uma visão. E deve retratar o nivel superior
        'na data corrente, logo as pessoas que aparecem ali, sao as que
        'estao na estrutura naquela data, e validas.
        'Nenhuma pessoa posterior ou anterior.
        'Se a pessoa alterou o supervisor e ela não está validade naquela data
        'Ela não deve aparearcer

        'Na base estrutura_chefia podemos ter funcionários de diversas empresas

        '---------------------------------------------------------------

        On Error GoTo Trata_Erro

Exec_MontaSet:
        Dim Sql As String = ""
        Dim SqlFrom As String = ""

        'Como estamos pesquisando PESSOA_FUNC, porém devemos detectar a matrícula corrente da pessoa,
        'logo usaremos MATRICULA_EXTERNA

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: CarregaColaboradoresBasico", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: CarregaColaboradoresBasico", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset

        SqlFrom = " FROM "
        SqlFrom = SqlFrom & " ESTRUTURA_CHEFIAS,  PESSOA_FUNC, MATRICULA_EXTERNA"
        SqlFrom = SqlFrom & " WHERE"
        SqlFrom = SqlFrom & " eccCodPessoa = mteCodPessoa "
        SqlFrom = SqlFrom & " AND eccCodPessoa = pfuCodPessoa "
        ' eccCodGPS is the column SetaGestor writes, so only people set to 1 there appear.
        SqlFrom = SqlFrom & " AND eccCodGPS = %1"
        SqlFrom = SqlFrom & " AND mteCandidato=%0"
        If pSomenteAtivos Then
            SqlFrom = SqlFrom & " AND mteUltSituacao <> $[3] "
        End If

        Sql = "SELECT COUNT(*) AS totReg"
        Sql = Sql & SqlFrom

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: CarregaColaboradoresBasico", False)
                mRetorno = 2
                Exit Sub
            End If
        End With


        'Não Colocar FILTRO de Empresa... Pode-se carregar todas
        'empresas cfme o Tipo de Acesso

        mCount = mDset("totReg").Value

        Sql = "SELECT "
        ' ESTRUTURA_CHEFIAS.* plus these four joined columns are exactly what sMoveDados reads.
        Sql = Sql & " ESTRUTURA_CHEFIAS.*, mteNomeExtenso, mteNroMatrExterno, mteUltSituacao, pfuCodPessoaSuperv"
        Sql = Sql & SqlFrom
        If Not pOrdemDESC Then
            Sql = Sql & " ORDER BY eccEstrutNavegacao ASC"
        Else
            Sql = Sql & " ORDER BY eccEstrutNavegacao DESC"

        End If


        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: CarregaColaboradoresBasico", False)
                mRetorno = 2
                Exit Sub
            End If
        End With


        ' For an empty set, Retorno is 1, the properties are unchanged and Count still holds the
        ' count.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

Exit_MontaSet:
        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: CarregaColaboradoresBasico", False)
        mRetorno = 2
        Resume Exit_MontaSet
    End Sub

    ''' <summary>
    ''' Uses the same eccCodGPS 1 and mteCandidato 0 filter as CarregaColaboradoresBasico, but joins
    ''' further through company, branch, lotação, cargo and person-type tables. It always sorts by
    ''' ascending eccEstrutNavegacao and has no active-only filter. A person missing from any of
    ''' those tables drops out of both the count and the rows.
    ''' </summary>
    Public Sub CarregaColaboradores()
        'Basicamente temos dois MONTA SET'S
        'Um para selecionar as pessoas da estrutura
        'Um para selecionar todas as pessoas

        'Porém sempre temos de iniciar a montagem com a data efetiva corrente
        '---------------------------------------------------------------
        'Qual data efetiva usar? A data corrente mesmo.
        'O estrutura_chefia e uma visão. E deve retratar o nivel superior
        'na data corrente, logo as pessoas que aparecem ali, sao as que
        'estao na estrutura naquela data, e validas.
        'Nenhuma pessoa posterior ou anterior.
        'Se a pessoa alterou o supervisor e ela não está validade naquela data
        'Ela não deve aparearcer

        'Na base estrutura_chefia podemos ter funcionários de diversas empresas

        '---------------------------------------------------------------

        On Error GoTo Trata_Erro

Exec_MontaSet:
        Dim Sql As String = ""
        Dim SqlFrom As String = ""

        'Como estamos pesquisando PESSOA_FUNC, porém devemos detectar a matrícula corrente da pessoa,
        'logo usaremos MATRICULA_EXTERNA

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: CarregaColaboradores", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: CarregaColaboradores", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset

        SqlFrom = " FROM "
        SqlFrom = SqlFrom & " ESTRUTURA_CHEFIAS,  PESSOA_FUNC, PESSOA_FIS_FUNC, PESSOA_PESS, MATRICULA_EXTERNA, "
        SqlFrom = SqlFrom & " LOTACAO, CES_CARGO, TIPO_PESSOA, EMPRESA_DESCRITOR, EMPRESA, FILIAL "
        ' These inner joins mean each person needs matching rows in every listed table. The count
        ' query uses the same text, so Count still matches.
        SqlFrom = SqlFrom & " WHERE(mteCodEmpresa = dcrCodEmpresa) "
        SqlFrom = SqlFrom & " AND mteNroFilial = filNroFilial "
        SqlFrom = SqlFrom & " AND mteCodEmpresa = filCodEmpresa "
        SqlFrom = SqlFrom & " AND filCodEmpresa = empCodEmpresa "
        SqlFrom = SqlFrom & " AND pfuCodPessoa = mteCodPessoa "
        SqlFrom = SqlFrom & " AND pfuCodPessoa = pffCodPessoa "
        SqlFrom = SqlFrom & " AND pfuCodPessoa = pesCodPessoa "
        SqlFrom = SqlFrom & " AND pfuCodLotacao = lotCodlotacao "
        SqlFrom = SqlFrom & " AND pffCodCargo = CodCargo"
        SqlFrom = SqlFrom & " AND dcrCodEmpLotac = lotCodEmpresa"
        SqlFrom = SqlFrom & " AND dcrCodEmpCargo = CodEmpresa"
        SqlFrom = SqlFrom & " AND pesTipoPessoa = tppCodTipoPessoa"
        SqlFrom = SqlFrom & " AND eccCodPessoa = mteCodPessoa"
        SqlFrom = SqlFrom & " AND eccCodGPS = %1"
        SqlFrom = SqlFrom & " AND mteCandidato=%0"

        Sql = "SELECT COUNT(*) AS totReg"
        Sql = Sql & SqlFrom

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: CarregaColaboradores", False)
                mRetorno = 2
                Exit Sub
            End If
        End With


        'Não Colocar FILTRO de Empresa... Pode-se carregar todas
        'empresas cfme o Tipo de Acesso

        mCount = mDset("totReg").Value

        Sql = "SELECT "
        ' The list carries every column sMoveDados reads, plus extra columns such as filNomeFilial
        ' and lotDenominacao that stay in mDset but are not copied to properties.
        Sql = Sql & " eccNivelChefia, mteNroMatrExterno, eccCodEmpCargo, eccCodEmpLotac, eccCodGPS, eccCodPessoa, eccEstrutEspecifica, eccEstrutNavegacao, "
        Sql = Sql & " pfuCodPessoa, mteNroFilial, filNomeFilial, eccCodEmpresa, eccNroFilial, "
        Sql = Sql & " mteCodEmpresa, empRazaoSocial, mteCodAgrupMatr, pesTipoPessoa, eccCodLotacao, eccCodCargo, "
        Sql = Sql & " mteNomeExtenso, mteUltSituacao, pfuCodPessoaSuperv, pfuCodLotacao, lotDenominacao, CodCargo, Denominacao"
        Sql = Sql & SqlFrom
        Sql = Sql & " ORDER BY eccEstrutNavegacao ASC"

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: CarregaColaboradores", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If

        Call sMoveDados()

Exit_CarregaColaboradores:
        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: CarregaColaboradores", False)
        mRetorno = 2
        Resume Exit_CarregaColaboradores
    End Sub

    ''' <summary>
    ''' Returns True when some person other than pCodPessoaSuperv has an eccEstrutNavegacao starting
    ''' with pPosicaoEstrutura and a MATRICULA_EXTERNA row whose mteUltSituacao is not '3'. Retorno
    ''' changes only on failure, and a failure also returns False.
    ''' </summary>
    Public Function PossuiSubordinados(ByVal pCodPessoaSuperv As Integer, ByVal pPosicaoEstrutura As String) As Boolean

        On Error GoTo Trata_Erro
Exec_PossuiSubordinados:
        Dim Sql As String = ""
        PossuiSubordinados = False

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: PossuiSubordinados", 1)
            mRetorno = 2
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: PossuiSubordinados", 1)
            mRetorno = 2
            Exit Function
        End If

        ' The set is replaced on every call and stays open until the next one.
        mDsetAux = Nothing
        mDsetAux = New ADODB.Recordset

        Sql = "SELECT eccCodPessoa "
        Sql = Sql & " FROM "
        Sql = Sql & " ESTRUTURA_CHEFIAS, MATRICULA_EXTERNA "
        Sql = Sql & " WHERE "
        Sql = Sql & " mteCodPessoa = eccCodPessoa AND eccCodPessoa <> %" & pCodPessoaSuperv
        ' Example: pPosicaoEstrutura "0102" has length 4, giving SUBSTRING(eccEstrutNavegacao, 1,
        ' 4) = '0102'. That matches "010203" but not "0103", and the supervisor's own row is
        ' excluded by eccCodPessoa.
        Sql = Sql & " AND SUBSTRING(eccEstrutNavegacao, %1, %" & VBLibrary.VB6Methods.Len6(pPosicaoEstrutura) & ") = "
        Sql = Sql & "$[" & pPosicaoEstrutura & "]"
        Sql = Sql & " AND mteUltSituacao <> $[3]"

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mDsetAux = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: PossuiSubordinados", False)
                mRetorno = 2
                Exit Function
            End If
        End With

        If Not mDsetAux.EOF Then
            PossuiSubordinados = True
        Else
            Exit Function
        End If

Exit_PossuiSubordinados:
        Exit Function

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: PossuiSubordinados", False)
        mRetorno = 2
        Resume Exit_PossuiSubordinados
    End Function
    ''' <summary>
    ''' Same test as PossuiSubordinados, limited to rows whose eccCodEmpresa equals the company held
    ''' by CR77LibLogin.HSIS.
    ''' </summary>
    Public Function PossuiSubordinadosEmpCorrente(ByVal pCodPessoaSuperv As Integer, ByVal pPosicaoEstrutura As String) As Boolean

        On Error GoTo Trata_Erro
Exec_PossuiSubordinados:
        Dim Sql As String = ""
        PossuiSubordinadosEmpCorrente = False

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: PossuiSubordinadosEmpCorrente", 1)
            mRetorno = 2
            Exit Function
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: PossuiSubordinadosEmpCorrente", 1)
            mRetorno = 2
            Exit Function
        End If

        mDsetAux = Nothing
        mDsetAux = New ADODB.Recordset

        Sql = "SELECT eccCodPessoa "
        Sql = Sql & " FROM "
        Sql = Sql & " ESTRUTURA_CHEFIAS, MATRICULA_EXTERNA "
        Sql = Sql & " WHERE "
        Sql = Sql & " mteCodPessoa = eccCodPessoa AND eccCodPessoa <> %" & pCodPessoaSuperv
        Sql = Sql & " AND SUBSTRING(eccEstrutNavegacao, %1, %" & VBLibrary.VB6Methods.Len6(pPosicaoEstrutura) & ") = "
        Sql = Sql & "$[" & pPosicaoEstrutura & "]"
        Sql = Sql & " AND mteUltSituacao <> $[3]"
        ' The company is read at each call, so a change in CR77LibLogin.HSIS.CodEmpresa affects
        ' the next call.
        Sql = Sql & " AND eccCodEmpresa=$[" & CR77LibLogin.HSIS.CodEmpresa & "]"
        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mDsetAux = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: PossuiSubordinadosEmpCorrente", False)
                mRetorno = 2
                Exit Function
            End If
        End With

        If Not mDsetAux.EOF Then
            PossuiSubordinadosEmpCorrente = True
        Else
            Exit Function
        End If

Exit_PossuiSubordinados:
        Exit Function

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: PossuiSubordinadosEmpCorrente", False)
        mRetorno = 2
        Resume Exit_PossuiSubordinados
    End Function

    ''' <summary>
    ''' Writes pGestor into eccCodGPS for every row of pCodPessoa, but only after a SELECT shows
    ''' such a row exists. Because both CarregaColaboradores loaders select eccCodGPS 1, this
    ''' decides who they return. The SELECT goes through mDset, so it replaces any set being walked,
    ''' and its messages are labelled MontaSet.
    ''' </summary>
    Public Sub SetaGestor(pCodPessoa As Integer, pGestor As Short)
        On Error GoTo Trata_Erro

Exec_SetaGestor:
        Dim Sql As String = ""

        If mCnx Is Nothing Then
            Call CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        If mTipoBanco = -1 Then
            Call CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: MontaSet", 1)
            mRetorno = 2
            Exit Sub
        End If

        mDset = Nothing
        mDset = New ADODB.Recordset


        Sql = "SELECT * FROM ESTRUTURA_CHEFIAS"
        Sql = Sql & " WHERE "
        Sql = Sql & " eccCodPessoa = %" & pCodPessoa

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mDset = mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

        ' When the person has no row, the method exits silently: no insert is made and Retorno
        ' keeps its earlier value.
        If mDset.EOF Then
            Exit Sub
        End If

        'Existe na base estrutura_chefia

        Sql = "UPDATE ESTRUTURA_CHEFIAS SET"

        Sql = Sql & " eccCodGPS = %" & pGestor

        Sql = Sql & " WHERE eccCodPessoa = %" & pCodPessoa

        With CR77Lib.oSQL
            If .CR_Traduz(Sql, False) Then
                mCnx.Execute(.CR_SQLGerado(), , 0)
            Else
                Call CR77Lib.oErr.CR_ExibeErros(1019, .CR_MsgErro & vbNewLine & .CR_SQLGerado, vbCritical, "Método: MontaSet", False)
                mRetorno = 2
                Exit Sub
            End If
        End With

Exit_SetaGestor:
        Exit Sub

Trata_Erro:
        Call CR77Lib.oErr.CR_ExibeErros(Err().Number, Err().Description, vbCritical, "Método: MontaSet", False)
        mRetorno = 2
        Resume Exit_SetaGestor
    End Sub

    Private Sub Class_Initialize_VB6()
    End Sub
    ''' <summary>
    ''' Releases the row set and connection references. Dispose calls it, and errors are ignored.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next
        mDset = Nothing
        mCnx = Nothing
    End Sub
#Region "IDisposable Support"
    ''' <summary>
    ''' Starts with no connection and mTipoBanco -1, so the query methods refuse to run until
    ''' BDConexao and BDClasse are set. Strings start empty so that getters and inserts never
    ''' receive Nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mChaveExiste = False
        mBuscaChave = False
        mCnx = Nothing
        mDset = Nothing
        mTipoBanco = -1

        meccEstrutEspecifica = ""
        meccEstrutNavegacao = ""
        meccCodEmpresa = ""
        meccCodEmpLotac = ""
        meccCodLotacao = ""
        meccCodEmpCargo = ""
        meccCodCargo = ""
        SqlDr = ""
        meccNomeExtenso = ""
        meccUltSituacao = ""
        Class_Initialize_VB6()
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' Calls the cleanup whether disposing is True or False, and repeating it only sets the
    ''' references to Nothing again.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub

#End Region
End Class
