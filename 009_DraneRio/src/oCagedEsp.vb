' Maps one row of the CAGED_ESPELHO table onto private fields exposed as properties, and moves
' rows between those fields and the database through an ADO connection the caller provides. The
' caller sets BD and TipoBanco and fills the key properties. It then calls MontaSet to load one
' row by its five-column key, or MontaSetMovim to load the first of all rows matching company,
' branch and record type, after which LeProximo steps through the rest. Both loaders and LeProximo
' end in sMoveDados, which copies the current recordset row into the fields, while Salva inserts
' the field values as a new row, BuscaChave tests whether a key exists and Exclui deletes.
' Outcomes come back through Retorno rather than exceptions: 0 for success, 1 for no row, 2 for an
' error.
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' The one recordset this object holds stays open between calls, so a loader must run before
''' LeProximo; Dispose closes that recordset and nothing else.
''' </summary>
Friend Class oCagedEsp
  Implements IDisposable

  ''' <summary>
  ''' Set by BuscaChave to the outcome of its last completed lookup; an error in the lookup leaves
  ''' it at its previous value.
  ''' </summary>
  Private mvarChaveExiste As Boolean             'TRUE/FALSE
  ''' <summary>
  ''' True only after BuscaChave finished its query without error; the error path sets it back to
  ''' False.
  ''' </summary>
  Private mvarBuscaChave As Boolean              'TRUE/FALSE - Para identificar que já fez Busca Chave
  ''' <summary>
  ''' Supplied through BD and used by every query; the class never opens or closes it, so the caller
  ''' keeps ownership of the connection.
  ''' </summary>
  Private mvarCn As ADODB.Connection             'cópia de uma conexão com o banco de dados SQL
  ''' <summary>
  ''' Kept open after MontaSet or MontaSetMovim so LeProximo can advance it; each load closes and
  ''' replaces it, and Dispose closes it at the end.
  ''' </summary>
  Private mvarDset As ADODB.Recordset            'cópia do objeto recordset retornado
  ''' <summary>
  ''' Written by MontaSet, MontaSetMovim, LeProximo, Salva, Exclui and sMoveDados; BuscaChave leaves
  ''' it alone and reports through its Boolean result instead.
  ''' </summary>
  Private mvarRetorno As Short                   '0-Retorno OK / 1-Registro não encontrado / 2-Erro
  ''' <summary>
  ''' Turned on whenever a connection is assigned through BD, and otherwise changed only through the
  ''' TotalSet property.
  ''' </summary>
  Private mvarTotalSet As Boolean                'Informa se vai recuperar todo o Set de uma classe ligada
  Private mvarOrdemSet As Short                  'Ordem em que o Set será retornado (1 ou 2)
  ''' <summary>
  ''' Starts at -1 from New; MontaSet, MontaSetMovim and BuscaChave refuse to run while it is -1,
  ''' and Salva passes it to the date formatter without that check.
  ''' </summary>
  Private mvarTipoBanco As Short                 'Tipo do Banco (1-SQL Server/2-Oracle/3-Access)

  'VARIÁVEIS ARMazenaDAS NA CLASSE-------------------------------------------------
  Private mcgeCodEmpresa As String               'cgeCodEmpresa(20) (CHAVE)
  ''' <summary>
  ''' With mcgeCodEmpresa above, this field and the next three make up the five-part key used in the
  ''' WHERE clause of MontaSet and BuscaChave.
  ''' </summary>
  Private mcgeNroFilial As Short                 'cgeNroFilial(smallINT) (CHAVE)
  Private mcgeDataCompet As String               'cgeDataCompet(8) (CHAVE)
  Private mcgeTipoRegistro As Short              'cgeTipoRegistro(smallINT) (CHAVE)
  Private mcgeNumSeq As Integer                  'cgeNumSeq(int) (CHAVE)
  Private mcgeReg30 As String                    'cgeReg30(2)
  Private mcgeCodPessoa As Integer               'cgeCodPessoa(int)
  Private mcgeNroMatrExterno As Integer          'cgeNroMatrExterno(int)
  Private mcgeTipoPessoa As String               'cgeTipoPessoa(1)
  Private mcgePisPasep As String                 'cgePisPasep(12)
  Private mcgeSexo As String                     'cgeSexo(1)
  ''' <summary>
  ''' Held as text although the column note says int; Salva writes a blank value as NULL, and
  ''' sMoveDados turns a NULL column back into an empty string.
  ''' </summary>
  Private mcgeDataNasc As String                 'cgeDataNasc(int)
  ''' <summary>
  ''' Salva may store a shortened form of this value; the rule and its examples sit beside the
  ''' Instrucao step there.
  ''' </summary>
  Private mcgeInstrucao As String                'cgeInstrucao(2)
  Private mcgeCBO As String                      'cgeCBO(4)
  ''' <summary>
  ''' Passed through library value formatters in both directions: CR_DesformatVlr when building the
  ''' INSERT and CR_fFormataValor when loading.
  ''' </summary>
  Private mcgeRemuneracao As Double              'cgeRemuneracao(money)
  Private mcgeHorTrab As Short                   'cgeHorTrab(smallINT)
  ''' <summary>
  ''' Treated like DataNasc: a blank value is saved as NULL and formatted for the database type
  ''' otherwise.
  ''' </summary>
  Private mcgeDataAdm As String                  'cgeDataAdm(int)
  Private mcgeTpMovto As String                  'cgeTpMovto(1)
  Private mcgeDiaDemis As Short                  'cgeDiaDemis(smallINT)
  Private mcgeNomeColab As String                'cgeNomeColab(40)
  Private mcgeNrCart As String                   'cgeNrCart(10)
  Private mcgeSrCart As String                   'cgeSrCart(5)
  Private mcgeUFCart As String                   'cgeUFCart(2)
  Private mcgeReg40 As String                    'cgeReg40(2)
  Private mcge1Dia As Integer                    'cge1Dia(int)
  Private mcge1Empr As Integer                   'cge1Empr(int)
  Private mcgeReEmpr As Integer                  'cgeReEmpr(int)
  Private mcgeTraEn As Integer                   'cgeTraEn(int)
  Private mcgeReInt As Integer                   'cgeReInt(int)
  Private mcgeTotAdm As Integer                  'cgeTotAdm(int)
  Private mcgeSemJu As Integer                   'cgeSemJu(int)
  Private mcgeJusca As Integer                   'cgeJusca(int)
  Private mcgeEspon As Integer                   'cgeEspon(int)
  Private mcgeApose As Integer                   'cgeApose(int)
  Private mcgeMorte As Integer                   'cgeMorte(int)
  Private mcgeTraSa As Integer                   'cgeTraSa(int)
  Private mcgeTerCo As Integer                   'cgeTerCo(int)
  Private mcgeTotDem As Integer                  'cgeTotDem(int)
  Private mcgeUDia As Integer                    'cgeUDia(int)
  Private mcgeReg50 As String                    'cgeReg50(2)
  Private mcgeTotEstab As Integer                'cgeTotEstab(int)
  Private mcgeTotTipo30 As Integer               'cgeTotTipo30(int)
  Private mcgeTotTipo40 As Integer               'cgeTotTipo40(int)
  Private mcgeReg30A As String                   'cgeReg30A(2)
  Private mcgeRacaCor As String                  'cgeRacaCor(1)
  Private mcgeDeficFisico As String              'cgeDeficFisico(5)
  Private mcgeReg40A As String                   'cgeReg40A(2)
  Private mcgePrzDet As Integer                  'cgePrzDet(int)
  Private mcgeTermPrz As Integer                 'cgeTermPrz(int)


  'PROPRIEDADES DA CLASSE--------------------------------------------------------
  'cgeCodEmpresa(20)
  Public Property CodEmpresa() As String
    Get
      CodEmpresa = mcgeCodEmpresa
    End Get
    Set(ByVal Value As String)
      ' Besides being the first key part, this is the only filter Exclui applies in mode 0.
      mcgeCodEmpresa = Value
    End Set
  End Property

  'cgeNroFilial(smallINT)
  Public Property NroFilial() As Short
    Get
      NroFilial = mcgeNroFilial
    End Get
    Set(ByVal Value As Short)
      mcgeNroFilial = Value
    End Set
  End Property

  'cgeDataCompet(8)
  Public Property DataCompet() As String
    Get
      DataCompet = mcgeDataCompet
    End Get
    Set(ByVal Value As String)
      mcgeDataCompet = Value
    End Set
  End Property

  'cgeTipoRegistro(smallINT)
  Public Property TipoRegistro() As Short
    Get
      TipoRegistro = mcgeTipoRegistro
    End Get
    Set(ByVal Value As Short)
      mcgeTipoRegistro = Value
    End Set
  End Property

  'cgeNumSeq(int)
  Public Property NumSeq() As Integer
    Get
      NumSeq = mcgeNumSeq
    End Get
    Set(ByVal Value As Integer)
      mcgeNumSeq = Value
    End Set
  End Property

  'cgeReg30(2)
  Public Property Reg30() As String
    Get
      Reg30 = mcgeReg30
    End Get
    Set(ByVal Value As String)
      mcgeReg30 = Value
    End Set
  End Property

  'cgeCodPessoa(int)
  Public Property CodPessoa() As Integer
    Get
      CodPessoa = mcgeCodPessoa
    End Get
    Set(ByVal Value As Integer)
      mcgeCodPessoa = Value
    End Set
  End Property

  'cgeNroMatrExterno(int)
  Public Property NroMatrExterno() As Integer
    Get
      NroMatrExterno = mcgeNroMatrExterno
    End Get
    Set(ByVal Value As Integer)
      mcgeNroMatrExterno = Value
    End Set
  End Property

  'cgeTipoPessoa(1)
  Public Property TipoPessoa() As String
    Get
      TipoPessoa = mcgeTipoPessoa
    End Get
    Set(ByVal Value As String)
      mcgeTipoPessoa = Value
    End Set
  End Property

  'cgePisPasep(12)
  Public Property PisPasep() As String
    Get
      PisPasep = mcgePisPasep
    End Get
    Set(ByVal Value As String)
      mcgePisPasep = Value
    End Set
  End Property

  'cgeSexo(1)
  Public Property Sexo() As String
    Get
      Sexo = mcgeSexo
    End Get
    Set(ByVal Value As String)
      mcgeSexo = Value
    End Set
  End Property

  'cgeDataNasc(int)
  Public Property DataNasc() As String
    Get
      DataNasc = mcgeDataNasc
    End Get
    Set(ByVal Value As String)
      mcgeDataNasc = Value
    End Set
  End Property

  'cgeInstrucao(2)
  Public Property Instrucao() As String
    Get
      Instrucao = mcgeInstrucao
    End Get
    Set(ByVal Value As String)
      mcgeInstrucao = Value
    End Set
  End Property

  'cgeCBO(4)
  Public Property CBO() As String
    Get
      CBO = mcgeCBO
    End Get
    Set(ByVal Value As String)
      mcgeCBO = Value
    End Set
  End Property

  'cgeRemuneracao(money)
  Public Property Remuneracao() As Double
    Get
      Remuneracao = mcgeRemuneracao
    End Get
    Set(ByVal Value As Double)
      mcgeRemuneracao = Value
    End Set
  End Property

  'cgeHorTrab(smallINT)
  Public Property HorTrab() As Short
    Get
      HorTrab = mcgeHorTrab
    End Get
    Set(ByVal Value As Short)
      mcgeHorTrab = Value
    End Set
  End Property

  'cgeDataAdm(int)
  Public Property DataAdm() As String
    Get
      DataAdm = mcgeDataAdm
    End Get
    Set(ByVal Value As String)
      mcgeDataAdm = Value
    End Set
  End Property

  'cgeTpMovto(1)
  Public Property TpMovto() As String
    Get
      TpMovto = mcgeTpMovto
    End Get
    Set(ByVal Value As String)
      mcgeTpMovto = Value
    End Set
  End Property

  'cgeDiaDemis(smallINT)
  Public Property DiaDemis() As Short
    Get
      DiaDemis = mcgeDiaDemis
    End Get
    Set(ByVal Value As Short)
      mcgeDiaDemis = Value
    End Set
  End Property

  'cgeNomeColab(40)
  Public Property NomeColab() As String
    Get
      NomeColab = mcgeNomeColab
    End Get
    Set(ByVal Value As String)
      mcgeNomeColab = Value
    End Set
  End Property

  'cgeNrCart(10)
  Public Property NrCart() As String
    Get
      NrCart = mcgeNrCart
    End Get
    Set(ByVal Value As String)
      mcgeNrCart = Value
    End Set
  End Property

  'cgeSrCart(5)
  Public Property SrCart() As String
    Get
      SrCart = mcgeSrCart
    End Get
    Set(ByVal Value As String)
      mcgeSrCart = Value
    End Set
  End Property

  'cgeUFCart(2)
  Public Property UFCart() As String
    Get
      UFCart = mcgeUFCart
    End Get
    Set(ByVal Value As String)
      mcgeUFCart = Value
    End Set
  End Property

  'cgeReg40(2)
  Public Property Reg40() As String
    Get
      Reg40 = mcgeReg40
    End Get
    Set(ByVal Value As String)
      mcgeReg40 = Value
    End Set
  End Property

  'cge1Dia(int)
  Public Property PDia() As Integer
    Get
      PDia = mcge1Dia
    End Get
    Set(ByVal Value As Integer)
      mcge1Dia = Value
    End Set
  End Property

  'cge1Empr(int)
  Public Property PEmpr() As Integer
    Get
      PEmpr = mcge1Empr
    End Get
    Set(ByVal Value As Integer)
      mcge1Empr = Value
    End Set
  End Property

  'cgeReEmpr(int)
  Public Property ReEmpr() As Integer
    Get
      ReEmpr = mcgeReEmpr
    End Get
    Set(ByVal Value As Integer)
      mcgeReEmpr = Value
    End Set
  End Property

  'cgeTraEn(int)
  Public Property TraEn() As Integer
    Get
      TraEn = mcgeTraEn
    End Get
    Set(ByVal Value As Integer)
      mcgeTraEn = Value
    End Set
  End Property

  'cgeReInt(int)
  Public Property ReInt() As Integer
    Get
      ReInt = mcgeReInt
    End Get
    Set(ByVal Value As Integer)
      mcgeReInt = Value
    End Set
  End Property

  'cgeTotAdm(int)
  Public Property TotAdm() As Integer
    Get
      TotAdm = mcgeTotAdm
    End Get
    Set(ByVal Value As Integer)
      mcgeTotAdm = Value
    End Set
  End Property

  'cgeSemJu(int)
  Public Property SemJu() As Integer
    Get
      SemJu = mcgeSemJu
    End Get
    Set(ByVal Value As Integer)
      mcgeSemJu = Value
    End Set
  End Property

  'cgeJusca(int)
  Public Property Jusca() As Integer
    Get
      Jusca = mcgeJusca
    End Get
    Set(ByVal Value As Integer)
      mcgeJusca = Value
    End Set
  End Property

  'cgeEspon(int)
  Public Property Espon() As Integer
    Get
      Espon = mcgeEspon
    End Get
    Set(ByVal Value As Integer)
      mcgeEspon = Value
    End Set
  End Property

  'cgeApose(int)
  Public Property Apose() As Integer
    Get
      Apose = mcgeApose
    End Get
    Set(ByVal Value As Integer)
      mcgeApose = Value
    End Set
  End Property

  'cgeMorte(int)
  Public Property Morte() As Integer
    Get
      Morte = mcgeMorte
    End Get
    Set(ByVal Value As Integer)
      mcgeMorte = Value
    End Set
  End Property

  'cgeTraSa(int)
  Public Property TraSa() As Integer
    Get
      TraSa = mcgeTraSa
    End Get
    Set(ByVal Value As Integer)
      mcgeTraSa = Value
    End Set
  End Property

  'cgeTerCo(int)
  Public Property TerCo() As Integer
    Get
      TerCo = mcgeTerCo
    End Get
    Set(ByVal Value As Integer)
      mcgeTerCo = Value
    End Set
  End Property

  'cgeTotDem(int)
  Public Property TotDem() As Integer
    Get
      TotDem = mcgeTotDem
    End Get
    Set(ByVal Value As Integer)
      mcgeTotDem = Value
    End Set
  End Property

  'cgeUDia(int)
  Public Property UDia() As Integer
    Get
      UDia = mcgeUDia
    End Get
    Set(ByVal Value As Integer)
      mcgeUDia = Value
    End Set
  End Property

  'cgeReg50(2)
  Public Property Reg50() As String
    Get
      Reg50 = mcgeReg50
    End Get
    Set(ByVal Value As String)
      mcgeReg50 = Value
    End Set
  End Property

  'cgeTotEstab(int)
  Public Property TotEstab() As Integer
    Get
      TotEstab = mcgeTotEstab
    End Get
    Set(ByVal Value As Integer)
      mcgeTotEstab = Value
    End Set
  End Property

  'cgeTotTipo30(int)
  Public Property TotTipo30() As Integer
    Get
      TotTipo30 = mcgeTotTipo30
    End Get
    Set(ByVal Value As Integer)
      mcgeTotTipo30 = Value
    End Set
  End Property

  'cgeTotTipo40(int)
  Public Property TotTipo40() As Integer
    Get
      TotTipo40 = mcgeTotTipo40
    End Get
    Set(ByVal Value As Integer)
      mcgeTotTipo40 = Value
    End Set
  End Property

  'cgeReg30A(2)
  Public Property Reg30A() As String
    Get
      Reg30A = mcgeReg30A
    End Get
    Set(ByVal Value As String)
      mcgeReg30A = Value
    End Set
  End Property

  'cgeRacaCor(1)
  Public Property RacaCor() As String
    Get
      RacaCor = mcgeRacaCor
    End Get
    Set(ByVal Value As String)
      mcgeRacaCor = Value
    End Set
  End Property

  'cgeDeficFisico(5)
  Public Property DeficFisico() As String
    Get
      DeficFisico = mcgeDeficFisico
    End Get
    Set(ByVal Value As String)
      mcgeDeficFisico = Value
    End Set
  End Property

  'cgeReg40A(2)
  Public Property Reg40A() As String
    Get
      Reg40A = mcgeReg40A
    End Get
    Set(ByVal Value As String)
      mcgeReg40A = Value
    End Set
  End Property

  'cgePrzDet(int)
  Public Property PrzDet() As Integer
    Get
      PrzDet = mcgePrzDet
    End Get
    Set(ByVal Value As Integer)
      mcgePrzDet = Value
    End Set
  End Property

  'cgeTermPrz(int)
  Public Property TermPrz() As Integer
    Get
      TermPrz = mcgeTermPrz
    End Get
    Set(ByVal Value As Integer)
      mcgeTermPrz = Value
    End Set
  End Property


  '------------ DEFAULTS ------------------------------
  'Cópia da variável de conexão com o banco de dados
  Public Property BD() As ADODB.Connection
    Get
      BD = mvarCn
    End Get
    Set(ByVal Value As ADODB.Connection)
      ' Only the reference is stored, so queries run on whatever open or closed state the caller's
      ' connection is in.
      mvarCn = Value
      ' Assigning a connection also switches TotalSet on, overriding an earlier TotalSet = False.
      mvarTotalSet = True
    End Set
  End Property

  ' 0-Retorno OK
  ' 1-Registro não encontrado
  ' 2-Erro Geral
  Public ReadOnly Property Retorno() As Short
    Get
      ' Reflects only the most recent method that writes it, so read it right after the call of
      ' interest; BuscaChave does not change it.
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
      ' Must be set before MontaSet, MontaSetMovim or BuscaChave, which reject the constructor's
      ' -1.
      mvarTipoBanco = Value
    End Set
  End Property

  Public WriteOnly Property OrdemSet() As Short
    Set(ByVal Value As Short)
      mvarOrdemSet = Value
    End Set
  End Property
  '------------ FIM - DEFAULTS --------------------
'--------------------------------------------------------------------------------
  Public Sub MontaSet()

    'Rotina que monta o set da classe
    '--------------------------------------------------------------------------------
    Dim sSql As String                      'String de SQl (instruções para o BD)

    'Se o Banco de Dados não foi definido, sai com erro!
    If mvarCn Is Nothing Then
      ' The precondition checks show a message box and set 2 before the error handler is armed, so
      ' they bypass the shared error routine.
      MsgBox6("oCagedEsp:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
      mvarRetorno = 2
      Exit Sub
    End If

    'Se o Tipo de Banco não foi definida, sai com erro!
    If mvarTipoBanco = -1 Then
      MsgBox6("oCagedEsp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSet")
      mvarRetorno = 2
      Exit Sub
    End If

    ' Armed only after the precondition checks, so those two exits use their own messages.
    On Error GoTo TrataErro

    'ZERA O RECORDSET
    FechaRecordset(mvarDset)
    ' The previous recordset is dropped first, so if the query then fails mvarDset stays Nothing
    ' and a following LeProximo reports 1 instead of reading old rows.
    mvarDset = Nothing

    ' Montagem da SQL
    sSql = "SELECT * FROM CAGED_ESPELHO"
    sSql = sSql & " WHERE "
    ' Text key parts have single quotes doubled before being embedded, so a company code AB'1
    ' becomes the literal 'AB''1'; numeric parts are appended as their string form.
    sSql = sSql & " cgeCodEmpresa ='" & Replace(mcgeCodEmpresa, "'", "''") & "'"
    sSql = sSql & " AND cgeNroFilial = " & mcgeNroFilial
    sSql = sSql & " AND cgeDataCompet ='" & Replace(mcgeDataCompet, "'", "''") & "'"
    sSql = sSql & " AND cgeTipoRegistro = " & mcgeTipoRegistro
    ' The five conditions together form the full key, so at most one row is expected; only the
    ' first row is copied either way.
    sSql = sSql & " AND cgeNumSeq = " & mcgeNumSeq

    ' Executa a Montagem do Set
    mvarDset = mvarCn.Execute(sSql, , 0)

    'Se o SET estiver vazio, retorna 1 e sai da rotina
    If mvarDset.EOF Then
      ' An empty result sets 1 and leaves every field holding its previous value, including the
      ' key values just used in the query.
      mvarRetorno = 1
      Exit Sub
    End If

    ' Move os valores das colunas para as variaveis da classe
    sMoveDados()

    Exit Sub

TrataErro:
      ' Reached for errors from closing the old set or running the query; sMoveDados handles its
      ' own errors and sets Retorno itself.
      Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, , "Método: MontaSet")
      mvarRetorno = 2
      Exit Sub

  End Sub

  ''' <summary>
  ''' Same flow as MontaSet, but DataCompet and NumSeq are left out of the filter, so it can match
  ''' many rows across all competence dates. The first match is loaded and LeProximo reads the rest;
  ''' no ORDER BY is sent, so rows come in whatever order the database returns them.
  ''' </summary>
  Public Sub MontaSetMovim()

    'Rotina que monta o set da classe
    '--------------------------------------------------------------------------------
    Dim sSql As String                      'String de SQl (instruções para o BD)

    'Se o Banco de Dados não foi definido, sai com erro!
    If mvarCn Is Nothing Then
      MsgBox6("oCagedEsp:Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSetMovim")
      mvarRetorno = 2
      Exit Sub
    End If

    'Se o Tipo de Banco não foi definida, sai com erro!
    If mvarTipoBanco = -1 Then
      MsgBox6("oCagedEsp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: MontaSetMovim")
      mvarRetorno = 2
      Exit Sub
    End If

    On Error GoTo TrataErro

    'ZERA O RECORDSET
    FechaRecordset(mvarDset)
    mvarDset = Nothing

    ' Montagem da SQL
    sSql = "SELECT * FROM CAGED_ESPELHO"
    sSql = sSql & " WHERE "
    sSql = sSql & " cgeCodEmpresa ='" & Replace(mcgeCodEmpresa, "'", "''") & "'"
    sSql = sSql & " AND cgeNroFilial = " & mcgeNroFilial
    ' Only these three conditions are applied, so the key values in DataCompet and NumSeq are
    ' ignored here and overwritten by the loaded row.
    sSql = sSql & " AND cgeTipoRegistro = " & mcgeTipoRegistro

    ' Executa a Montagem do Set
    mvarDset = mvarCn.Execute(sSql, , 0)

    'Se o SET estiver vazio, retorna 1 e sai da rotina
    If mvarDset.EOF Then
      mvarRetorno = 1
      Exit Sub
    End If

    ' Move os valores das colunas para as variaveis da classe
    sMoveDados()

    Exit Sub

TrataErro:
      Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, , "Método: MontaSet")
      mvarRetorno = 2
      Exit Sub

  End Sub

  ''' <summary>
  ''' Runs the same five-column key query as MontaSet in its own local recordset, so the loaded set,
  ''' the fields and Retorno are left untouched.
  ''' </summary>
  Public Function BuscaChave() As Boolean
    ' Funcao : Tenta posicionar o set na chave primaria
    ' Uso    : BuscaChave
    ' Retorno: Se sollelor, retorna TRUE, senao, FALSE.

    Dim sSql As String
    Dim rsBusca As ADODB.Recordset

    On Error GoTo TrataErro

    'Se o Tipo de Banco não foi definida, sai com erro!
    If mvarTipoBanco = -1 Then
      MsgBox6("oCagedEsp:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, "Método: BuscaChave")
      ' Exits before the query with the default False result and without changing mvarBuscaChave.
      Exit Function
    End If

    sSql = "SELECT * FROM CAGED_ESPELHO"
    sSql = sSql & " WHERE "
    sSql = sSql & " cgeCodEmpresa ='" & Replace(mcgeCodEmpresa, "'", "''") & "'"
    sSql = sSql & " AND cgeNroFilial = " & mcgeNroFilial
    sSql = sSql & " AND cgeDataCompet ='" & Replace(mcgeDataCompet, "'", "''") & "'"
    sSql = sSql & " AND cgeTipoRegistro = " & mcgeTipoRegistro
    sSql = sSql & " AND cgeNumSeq = " & mcgeNumSeq

    ' Retorna False se nao encontrar
    rsBusca = mvarCn.Execute(sSql, , 0)
    ' EOF right after Execute means no row matched the key.
    If rsBusca.EOF Then
      mvarChaveExiste = False
      BuscaChave = False
    Else
      ' Retorna True se encontrar
      mvarChaveExiste = True
      BuscaChave = True
    End If
    ' The local lookup set is closed as soon as the answer is known, since nothing else reads it.
    rsBusca.Close()
    rsBusca = Nothing

    mvarBuscaChave = True

Sai:
    Exit Function

TrataErro:
      ' A Nothing connection also ends here, because BuscaChave has no explicit connection check
      ' like the loaders.
      Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, , "Método: BuscaChave")
      mvarBuscaChave = False
      BuscaChave = False
      Resume Sai

  End Function

  ''' <summary>
  ''' Always issues an INSERT and never an UPDATE, so saving a key that already exists sends a
  ''' second INSERT for it. Any failure comes back as Retorno 2, with the SQL text passed to the
  ''' error handler.
  ''' </summary>
  Public Sub Salva()
    '--------------------------------------------------------------------------------
    ' Funcao : Salva o registro
    ' Uso    : Salva
    '          Uma vez chamado este metodo os valores do objeto sao
    '          gravados em um novo registro.
    '--------------------------------------------------------------------------------
    Dim sSql As String

    On Error GoTo TrataErro

    'Salva o Registro

    sSql = "INSERT INTO CAGED_ESPELHO("
    ' The column list and the VALUES list below are matched by position, so a new column must be
    ' added at the same place in both, and read in sMoveDados.
    sSql = sSql & "cgeCodEmpresa,"
    sSql = sSql & "cgeNroFilial,"
    sSql = sSql & "cgeDataCompet,"
    sSql = sSql & "cgeTipoRegistro,"
    sSql = sSql & "cgeNumSeq,"
    sSql = sSql & "cgeReg30,"
    sSql = sSql & "cgeCodPessoa,"
    sSql = sSql & "cgeNroMatrExterno,"
    sSql = sSql & "cgeTipoPessoa,"
    sSql = sSql & "cgePisPasep,"
    sSql = sSql & "cgeSexo,"
    sSql = sSql & "cgeDataNasc,"
    sSql = sSql & "cgeInstrucao,"
    sSql = sSql & "cgeCBO,"
    sSql = sSql & "cgeRemuneracao,"
    sSql = sSql & "cgeHorTrab,"
    sSql = sSql & "cgeDataAdm,"
    sSql = sSql & "cgeTpMovto,"
    sSql = sSql & "cgeDiaDemis,"
    sSql = sSql & "cgeNomeColab,"
    sSql = sSql & "cgeNrCart,"
    sSql = sSql & "cgeSrCart,"
    sSql = sSql & "cgeUFCart,"
    sSql = sSql & "cgeReg40,"
    sSql = sSql & "cge1Dia,"
    sSql = sSql & "cge1Empr,"
    sSql = sSql & "cgeReEmpr,"
    sSql = sSql & "cgeTraEn,"
    sSql = sSql & "cgeReInt,"
    sSql = sSql & "cgeTotAdm,"
    sSql = sSql & "cgeSemJu,"
    sSql = sSql & "cgeJusca,"
    sSql = sSql & "cgeEspon,"
    sSql = sSql & "cgeApose,"
    sSql = sSql & "cgeMorte,"
    sSql = sSql & "cgeTraSa,"
    sSql = sSql & "cgeTerCo,"
    sSql = sSql & "cgeTotDem,"
    sSql = sSql & "cgeUDia,"
    sSql = sSql & "cgeReg50,"
    sSql = sSql & "cgeTotEstab,"
    sSql = sSql & "cgeTotTipo30,"
    sSql = sSql & "cgeTotTipo40,"
    sSql = sSql & "cgeReg30A,"
    sSql = sSql & "cgeRacaCor,"
    sSql = sSql & "cgeDeficFisico,"
    sSql = sSql & "cgeReg40A,"
    sSql = sSql & "cgePrzDet,"
    sSql = sSql & "cgeTermPrz)"
    sSql = sSql & " VALUES ("
    ' Key values lead the VALUES list in the same order as the key columns above.
    sSql = sSql & "'" & Replace(mcgeCodEmpresa, "'", "''") & "',"
    sSql = sSql & mcgeNroFilial & ","
    sSql = sSql & "'" & Replace(mcgeDataCompet, "'", "''") & "',"
    sSql = sSql & mcgeTipoRegistro & ","
    sSql = sSql & mcgeNumSeq & ","
    sSql = sSql & "'" & Replace(mcgeReg30, "'", "''") & "',"
    sSql = sSql & mcgeCodPessoa & ","
    sSql = sSql & mcgeNroMatrExterno & ","
    sSql = sSql & "'" & Replace(mcgeTipoPessoa, "'", "''") & "',"
    ' PisPasep and NomeColab go through CR_fCheckTexto instead of the quote-doubling Replace used
    ' for the other text fields.
    sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mcgePisPasep) & "',"
    sSql = sSql & "'" & Replace(mcgeSexo, "'", "''") & "',"
    ' A blank birth date becomes SQL NULL; otherwise the formatter's output for the database type
    ' in TipoBanco is appended as is, with no quotes added here.
    If Trim(mcgeDataNasc) = "" Then
      sSql = sSql & "NULL,"
    Else
      sSql = sSql & CR77Lib.oLib.CR_FormatDataEdit(mcgeDataNasc, mvarTipoBanco) & ","
    End If
    ' Only the second character of Instrucao is stored when the first is "0". An empty value is
    ' written as a single space, and any other value is stored as it is. For example "05" is saved
    ' as "5", "12" as "12" and "" as " ". A value with a leading "0" is therefore read back by
    ' sMoveDados as one character, not the two it was set with.
    If Left(mcgeInstrucao, 1) <> "0" Then
      If Trim(mcgeInstrucao) = "" Then
        sSql = sSql & "' '" & ","
      Else
        sSql = sSql & "'" & Replace(mcgeInstrucao, "'", "''") & "',"
      End If
    Else
      sSql = sSql & "'" & Replace(Right(mcgeInstrucao, 1), "'", "''") & "',"
    End If
    sSql = sSql & "'" & Replace(mcgeCBO, "'", "''") & "',"
    ' Remuneracao is converted by CR_DesformatVlr and appended without quotes, as a numeric
    ' literal.
    sSql = sSql & CR77Lib.oLib.CR_DesformatVlr(mcgeRemuneracao) & ","
    sSql = sSql & mcgeHorTrab & ","
    ' Same NULL-or-formatted rule as the birth date.
    If Trim(mcgeDataAdm) = "" Then
      sSql = sSql & "NULL,"
    Else
      sSql = sSql & CR77Lib.oLib.CR_FormatDataEdit(mcgeDataAdm, mvarTipoBanco) & ","
    End If
    sSql = sSql & "'" & Replace(mcgeTpMovto, "'", "''") & "',"
    sSql = sSql & mcgeDiaDemis & ","
    sSql = sSql & "'" & CR77Lib.oLib.CR_fCheckTexto(mcgeNomeColab) & "',"
    sSql = sSql & "'" & Replace(mcgeNrCart, "'", "''") & "',"
    sSql = sSql & "'" & Replace(mcgeSrCart, "'", "''") & "',"
    sSql = sSql & "'" & Replace(mcgeUFCart, "'", "''") & "',"
    sSql = sSql & "'" & Replace(mcgeReg40, "'", "''") & "',"
    ' Integer counters are appended directly, so a field left at its default goes in as 0 rather
    ' than NULL.
    sSql = sSql & mcge1Dia & ","
    sSql = sSql & mcge1Empr & ","
    sSql = sSql & mcgeReEmpr & ","
    sSql = sSql & mcgeTraEn & ","
    sSql = sSql & mcgeReInt & ","
    sSql = sSql & mcgeTotAdm & ","
    sSql = sSql & mcgeSemJu & ","
    sSql = sSql & mcgeJusca & ","
    sSql = sSql & mcgeEspon & ","
    sSql = sSql & mcgeApose & ","
    sSql = sSql & mcgeMorte & ","
    sSql = sSql & mcgeTraSa & ","
    sSql = sSql & mcgeTerCo & ","
    sSql = sSql & mcgeTotDem & ","
    sSql = sSql & mcgeUDia & ","
    sSql = sSql & "'" & Replace(mcgeReg50, "'", "''") & "',"
    sSql = sSql & mcgeTotEstab & ","
    sSql = sSql & mcgeTotTipo30 & ","
    sSql = sSql & mcgeTotTipo40 & ","
    sSql = sSql & "'" & Replace(mcgeReg30A, "'", "''") & "',"
    sSql = sSql & "'" & Replace(mcgeRacaCor, "'", "''") & "',"
    sSql = sSql & "'" & Replace(mcgeDeficFisico, "'", "''") & "',"
    sSql = sSql & "'" & Replace(mcgeReg40A, "'", "''") & "',"
    sSql = sSql & mcgePrzDet & ","
    ' The last value closes the VALUES list; its position must stay aligned with cgeTermPrz in the
    ' column list.
    sSql = sSql & mcgeTermPrz & ")"

    ' Grava o registro com os valores do objeto
    mvarCn.Execute(sSql)
    ' Set to 0 only after Execute returns; an error jumps past it to the handler, which sets 2.
    mvarRetorno = 0

Sai:
    Exit Sub

TrataErro:
      ' The full SQL text is added to the error report, which shows the exact values that failed.
      Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, , "Método: Salva  Sql: " & sSql)
      mvarRetorno = 2
      Resume Sai

  End Sub

  ''' <summary>
  ''' Copies the current row of mvarDset into every field, replacing a NULL with an empty string in
  ''' text fields and 0 in numeric ones. It does not move the cursor, so MontaSet, MontaSetMovim or
  ''' LeProximo must position it first.
  ''' </summary>
  Private Sub sMoveDados()

    'Rotina que move os valores das colunas do SELECT para as variaveis da classe
    '--------------------------------------------------------------------------------

    On Error GoTo TrataErro

    'Não encontrou o registro com a chave informada
    If mvarDset Is Nothing Then
      ' No recordset and an exhausted one are both reported as 1, with the fields left as they
      ' were.
      mvarRetorno = 1
      Exit Sub
    End If

    'SET vazio -- Não encontrou o registro com a chave informada!
    If mvarDset.EOF Then
      mvarRetorno = 1
      Exit Sub
    End If

    'Atualiza o OBJETO-------------------------------------------------------------

    If IsNull6(mvarDset.Fields("cgeCodEmpresa").Value) Then
      mcgeCodEmpresa = ""
    Else
      mcgeCodEmpresa = mvarDset.Fields("cgeCodEmpresa").Value
    End If
    If IsNull6(mvarDset.Fields("cgeNroFilial").Value) Then
      mcgeNroFilial = 0
    Else
      mcgeNroFilial = mvarDset.Fields("cgeNroFilial").Value
    End If
    If IsNull6(mvarDset.Fields("cgeDataCompet").Value) Then
      mcgeDataCompet = ""
    Else
      mcgeDataCompet = mvarDset.Fields("cgeDataCompet").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTipoRegistro").Value) Then
      mcgeTipoRegistro = 0
    Else
      mcgeTipoRegistro = mvarDset.Fields("cgeTipoRegistro").Value
    End If
    If IsNull6(mvarDset.Fields("cgeNumSeq").Value) Then
      mcgeNumSeq = 0
    Else
      mcgeNumSeq = mvarDset.Fields("cgeNumSeq").Value
    End If
    If IsNull6(mvarDset.Fields("cgeReg30").Value) Then
      mcgeReg30 = ""
    Else
      mcgeReg30 = mvarDset.Fields("cgeReg30").Value
    End If
    If IsNull6(mvarDset.Fields("cgeCodPessoa").Value) Then
      mcgeCodPessoa = 0
    Else
      mcgeCodPessoa = mvarDset.Fields("cgeCodPessoa").Value
    End If
    If IsNull6(mvarDset.Fields("cgeNroMatrExterno").Value) Then
      mcgeNroMatrExterno = 0
    Else
      mcgeNroMatrExterno = mvarDset.Fields("cgeNroMatrExterno").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTipoPessoa").Value) Then
      mcgeTipoPessoa = ""
    Else
      mcgeTipoPessoa = mvarDset.Fields("cgeTipoPessoa").Value
    End If
    If IsNull6(mvarDset.Fields("cgePisPasep").Value) Then
      mcgePisPasep = ""
    Else
      mcgePisPasep = mvarDset.Fields("cgePisPasep").Value
    End If
    If IsNull6(mvarDset.Fields("cgeSexo").Value) Then
      mcgeSexo = ""
    Else
      mcgeSexo = mvarDset.Fields("cgeSexo").Value
    End If
    If IsNull6(mvarDset.Fields("cgeDataNasc").Value) Then
      mcgeDataNasc = ""
    Else
      ' Date columns are copied as the text the provider gives, without the CR_FormatDataEdit step
      ' Salva applies on the way in.
      mcgeDataNasc = mvarDset.Fields("cgeDataNasc").Value
    End If
    If IsNull6(mvarDset.Fields("cgeInstrucao").Value) Then
      mcgeInstrucao = ""
    Else
      mcgeInstrucao = mvarDset.Fields("cgeInstrucao").Value
    End If
    If IsNull6(mvarDset.Fields("cgeCBO").Value) Then
      mcgeCBO = ""
    Else
      mcgeCBO = mvarDset.Fields("cgeCBO").Value
    End If
    If IsNull6(mvarDset.Fields("cgeRemuneracao").Value) Then
      mcgeRemuneracao = 0
    Else
      ' The money column passes through CR_fFormataValor before landing in the Double field.
      mcgeRemuneracao = CR77Lib.oLib.CR_fFormataValor(mvarDset.Fields("cgeRemuneracao").Value)
    End If
    If IsNull6(mvarDset.Fields("cgeHorTrab").Value) Then
      mcgeHorTrab = 0
    Else
      mcgeHorTrab = mvarDset.Fields("cgeHorTrab").Value
    End If
    If IsNull6(mvarDset.Fields("cgeDataAdm").Value) Then
      mcgeDataAdm = ""
    Else
      mcgeDataAdm = mvarDset.Fields("cgeDataAdm").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTpMovto").Value) Then
      mcgeTpMovto = ""
    Else
      mcgeTpMovto = mvarDset.Fields("cgeTpMovto").Value
    End If
    If IsNull6(mvarDset.Fields("cgeDiaDemis").Value) Then
      mcgeDiaDemis = 0
    Else
      mcgeDiaDemis = mvarDset.Fields("cgeDiaDemis").Value
    End If
    If IsNull6(mvarDset.Fields("cgeNomeColab").Value) Then
      mcgeNomeColab = ""
    Else
      mcgeNomeColab = mvarDset.Fields("cgeNomeColab").Value
    End If
    If IsNull6(mvarDset.Fields("cgeNrCart").Value) Then
      mcgeNrCart = ""
    Else
      mcgeNrCart = mvarDset.Fields("cgeNrCart").Value
    End If
    If IsNull6(mvarDset.Fields("cgeSrCart").Value) Then
      mcgeSrCart = ""
    Else
      mcgeSrCart = mvarDset.Fields("cgeSrCart").Value
    End If
    If IsNull6(mvarDset.Fields("cgeUFCart").Value) Then
      mcgeUFCart = ""
    Else
      mcgeUFCart = mvarDset.Fields("cgeUFCart").Value
    End If
    If IsNull6(mvarDset.Fields("cgeReg40").Value) Then
      mcgeReg40 = ""
    Else
      mcgeReg40 = mvarDset.Fields("cgeReg40").Value
    End If
    If IsNull6(mvarDset.Fields("cge1Dia").Value) Then
      mcge1Dia = 0
    Else
      mcge1Dia = mvarDset.Fields("cge1Dia").Value
    End If
    If IsNull6(mvarDset.Fields("cge1Empr").Value) Then
      mcge1Empr = 0
    Else
      mcge1Empr = mvarDset.Fields("cge1Empr").Value
    End If
    If IsNull6(mvarDset.Fields("cgeReEmpr").Value) Then
      mcgeReEmpr = 0
    Else
      mcgeReEmpr = mvarDset.Fields("cgeReEmpr").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTraEn").Value) Then
      mcgeTraEn = 0
    Else
      mcgeTraEn = mvarDset.Fields("cgeTraEn").Value
    End If
    If IsNull6(mvarDset.Fields("cgeReInt").Value) Then
      mcgeReInt = 0
    Else
      mcgeReInt = mvarDset.Fields("cgeReInt").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTotAdm").Value) Then
      mcgeTotAdm = 0
    Else
      mcgeTotAdm = mvarDset.Fields("cgeTotAdm").Value
    End If
    If IsNull6(mvarDset.Fields("cgeSemJu").Value) Then
      mcgeSemJu = 0
    Else
      mcgeSemJu = mvarDset.Fields("cgeSemJu").Value
    End If
    If IsNull6(mvarDset.Fields("cgeJusca").Value) Then
      mcgeJusca = 0
    Else
      mcgeJusca = mvarDset.Fields("cgeJusca").Value
    End If
    If IsNull6(mvarDset.Fields("cgeEspon").Value) Then
      mcgeEspon = 0
    Else
      mcgeEspon = mvarDset.Fields("cgeEspon").Value
    End If
    If IsNull6(mvarDset.Fields("cgeApose").Value) Then
      mcgeApose = 0
    Else
      mcgeApose = mvarDset.Fields("cgeApose").Value
    End If
    If IsNull6(mvarDset.Fields("cgeMorte").Value) Then
      mcgeMorte = 0
    Else
      mcgeMorte = mvarDset.Fields("cgeMorte").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTraSa").Value) Then
      mcgeTraSa = 0
    Else
      mcgeTraSa = mvarDset.Fields("cgeTraSa").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTerCo").Value) Then
      mcgeTerCo = 0
    Else
      mcgeTerCo = mvarDset.Fields("cgeTerCo").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTotDem").Value) Then
      mcgeTotDem = 0
    Else
      mcgeTotDem = mvarDset.Fields("cgeTotDem").Value
    End If
    If IsNull6(mvarDset.Fields("cgeUDia").Value) Then
      mcgeUDia = 0
    Else
      mcgeUDia = mvarDset.Fields("cgeUDia").Value
    End If
    If IsNull6(mvarDset.Fields("cgeReg50").Value) Then
      mcgeReg50 = ""
    Else
      mcgeReg50 = mvarDset.Fields("cgeReg50").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTotEstab").Value) Then
      mcgeTotEstab = 0
    Else
      mcgeTotEstab = mvarDset.Fields("cgeTotEstab").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTotTipo30").Value) Then
      mcgeTotTipo30 = 0
    Else
      mcgeTotTipo30 = mvarDset.Fields("cgeTotTipo30").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTotTipo40").Value) Then
      mcgeTotTipo40 = 0
    Else
      mcgeTotTipo40 = mvarDset.Fields("cgeTotTipo40").Value
    End If
    If IsNull6(mvarDset.Fields("cgeReg30A").Value) Then
      mcgeReg30A = ""
    Else
      mcgeReg30A = mvarDset.Fields("cgeReg30A").Value
    End If
    If IsNull6(mvarDset.Fields("cgeRacaCor").Value) Then
      mcgeRacaCor = ""
    Else
      mcgeRacaCor = mvarDset.Fields("cgeRacaCor").Value
    End If
    If IsNull6(mvarDset.Fields("cgeDeficFisico").Value) Then
      mcgeDeficFisico = ""
    Else
      mcgeDeficFisico = mvarDset.Fields("cgeDeficFisico").Value
    End If
    If IsNull6(mvarDset.Fields("cgeReg40A").Value) Then
      mcgeReg40A = ""
    Else
      mcgeReg40A = mvarDset.Fields("cgeReg40A").Value
    End If
    If IsNull6(mvarDset.Fields("cgePrzDet").Value) Then
      mcgePrzDet = 0
    Else
      mcgePrzDet = mvarDset.Fields("cgePrzDet").Value
    End If
    If IsNull6(mvarDset.Fields("cgeTermPrz").Value) Then
      mcgeTermPrz = 0
    Else
      mcgeTermPrz = mvarDset.Fields("cgeTermPrz").Value
    End If

    ' 0 is set only after every column has been copied.
    mvarRetorno = 0

    Exit Sub

TrataErro:
      ' A missing column or a value that will not convert stops the copy midway, so fields before
      ' the failing one hold the new row while later ones keep old values, and 2 is reported.
      Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, , "Método: MoveDados")
      mvarRetorno = 2
      Exit Sub

  End Sub

  ''' <summary>
  ''' Mode 0 deletes every row whose company code matches, not only the row of the full key. Any
  ''' other mode sends the DELETE with no WHERE clause, which removes every row in CAGED_ESPELHO.
  ''' </summary>
  Public Sub Exclui(ByVal pModo As Short)
    '--------------------------------------------------------------------------------
    ' Funcao : Exclui o registro corrente
    ' Uso    : Exclui [pModo]
    ' Trigger: pModo de 0 = Exclui 1 registro
    '                   1 = Usado na integridade referencial do Source
    '--------------------------------------------------------------------------------
    Dim sSql As String

    On Error GoTo TrataErro

    'Monta a string de SQL de DELETE

    sSql = "DELETE FROM CAGED_ESPELHO"
    If pModo = 0 Then
      ' Only the company code is used; branch, competence date, record type and sequence number
      ' play no part in the delete.
      sSql = sSql & " WHERE cgeCodEmpresa ='" & Replace(mcgeCodEmpresa, "'", "''") & "'"
    End If
    ' There is no connection check, so a Nothing connection raises here and is reported as 2.
    mvarCn.Execute(sSql) 'Deleta o registro!
    mvarRetorno = 0

    Exit Sub

TrataErro:
      Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, , "Método: Exclui")
      mvarRetorno = 2
      Exit Sub

  End Sub

  ''' <summary>
  ''' Advances the recordset left by MontaSet or MontaSetMovim and loads the new row. For example,
  ''' with three matching rows MontaSetMovim loads the first, two LeProximo calls load the second
  ''' and third with Retorno 0, and a third call returns 1.
  ''' </summary>
  Public Sub LeProximo()

    ' Errors are skipped instead of handled, so a failed MoveNext does not stop the method; the
    ' EOF test and sMoveDados then decide Retorno.
    On Error Resume Next

    'Não encontrou o registro com a chave informada
    If mvarDset Is Nothing Then
      ' Without a prior load there is nothing to advance, so the fields are left as they are.
      mvarRetorno = 1
      Exit Sub
    End If

    mvarDset.MoveNext()

    'SET vazio -- Não encontrou o registro com a chave informada!
    If mvarDset.EOF Then
      ' Past the last row the fields keep the last row's values and 1 is reported, which is the
      ' stop signal for a reading loop.
      mvarRetorno = 1
      Exit Sub
    End If

    ' Move os valores das colunas para as variaveis da classe
    sMoveDados()

  End Sub

  ''' <summary>
  ''' Called at the end of New after all defaults are set; it holds no statements.
  ''' </summary>
  Private Sub Class_Initialize_VB6()

    'Inicialização das variáveis da classe

  End Sub

  Private Sub Class_Terminate_VB6()
    ' Errors are ignored so teardown cannot raise. Only the recordset is closed and released.
    On Error Resume Next

    'Ao terminar a classe, o Recordset recebe Nothing
    FechaRecordset(mvarDset)
    mvarDset = Nothing


  End Sub

  ''' <summary>
  ''' Numeric fields keep their default of 0; only the control fields and text fields are set here.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    mvarChaveExiste = False                 'Nasce com FALSE a BuscaChave
    mvarBuscaChave = False                  'Nasce com FALSE a BuscaChave 
    mvarCn = Nothing                        'Nasce sem conexão com o banco de dados
    mvarDset = Nothing                      'Idem para o recordset
    ' -1 marks the database type as unset, and the loaders and BuscaChave check for it.
    mvarTipoBanco = -1                      'Nasce sem Tipo definido
    '------------------------------- STRINGS -----------------------
    mcgeCodEmpresa = ""                   'cgeCodEmpresa(20)
    ' mcgeDataNasc is not assigned in this list, so it starts as Nothing rather than an empty
    ' string.
    mcgeDataCompet = ""                   'cgeDataCompet(8)
    mcgeReg30 = ""                        'cgeReg30(2)
    mcgeTipoPessoa = ""                   'cgeTipoPessoa(1)
    mcgePisPasep = ""                     'cgePisPasep(12)
    mcgeSexo = ""                         'cgeSexo(1)
    mcgeInstrucao = ""                    'cgeInstrucao(2)
    mcgeCBO = ""                          'cgeCBO(4)
    mcgeDataAdm = ""                      'cgeDataAdm(int)
    mcgeTpMovto = ""                      'cgeTpMovto(1)
    mcgeNomeColab = ""                    'cgeNomeColab(40)
    mcgeNrCart = ""                       'cgeNrCart(10)
    mcgeSrCart = ""                       'cgeSrCart(5)
    mcgeUFCart = ""                       'cgeUFCart(2)
    mcgeReg40 = ""                        'cgeReg40(2)
    mcgeReg50 = ""                        'cgeReg50(2)
    mcgeReg30A = ""                       'cgeReg30A(2)
    mcgeRacaCor = ""                      'cgeRacaCor(1)
    mcgeDeficFisico = ""                  'cgeDeficFisico(5)
    mcgeReg40A = ""                       'cgeReg40A(2)
    '------------------------------- FIM DAS STRINGS ---------------


    Class_Initialize_VB6()

  End Sub

  ''' <summary>
  ''' Runs the same teardown as Class_Terminate_VB6, closing only the recordset; the connection
  ''' given through BD stays open for its owner.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  ''' <summary>
  ''' The disposing flag is not consulted, so both paths run the same recordset teardown.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    Class_Terminate_VB6()
  End Sub
End Class
