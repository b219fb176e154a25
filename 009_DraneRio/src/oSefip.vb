' Keeps one row of the SEFIP table in properties and moves it between those properties and the
' database through an ADODB connection that the caller supplies. The caller sets BD and TipoBanco
' and, for a per-company read, CodEmpresa, then calls MontaSet. MontaSet opens an ordered
' recordset and loads its first row; each later call to LeProximo loads the next row. Salva
' inserts the current property values as a row, Exclui deletes rows, and CalcNroRegs counts them.
' After each call, Retorno holds the outcome: 0 for success, 1 for no row and 2 for an error.
Imports ADODB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports CR77Lib.oErr
Imports CR77Lib.oLib
Imports VB = Microsoft.VisualBasic

Friend Class oSefip
  Implements IDisposable

  ''' <summary>
  ''' Connection supplied through BD. It is used by every query, but only MontaSet checks that it
  ''' has been set.
  ''' </summary>
  Private mvarCn As Connection = Nothing
  ''' <summary>
  ''' Open result of MontaSet. LeProximo walks it and sMoveDados copies its current row into the
  ''' fields below.
  ''' </summary>
  Private mvarDset As Recordset = Nothing
  ''' <summary>
  ''' Outcome of the last operation: 0 for success, 1 when no row is available, 2 after an error.
  ''' </summary>
  Private mvarRetorno As Short
  Private mvarTotalSet As Boolean
  Private mvarOrdemSet As Short
  ''' <summary>
  ''' The value -1 means "not yet given". MontaSet refuses to run until TipoBanco replaces it.
  ''' </summary>
  Private mvarTipoBanco As Short = -1

  ''' <summary>
  ''' Each field mirrors the SEFIP column that has the same name after the sfp prefix. A NULL column
  ''' is loaded as an empty string or as zero.
  ''' </summary>
  Private msfpCodEmpresa As String = ""
  Private msfpTpEmp As Short
  Private msfpInscr As String = ""
  Private msfpTpTom As Short
  Private msfpInscrTom As String = ""
  Private msfpAgrupReg As Short
  Private msfpPisPasep As String = ""
  Private msfpAdmissao As String = ""
  Private msfpTpReg As String = ""
  Private msfpNrReg As String = ""
  Private msfpParte1 As String = ""
  Private msfpParte2 As String = ""
  Private msfpCategTrab As String = ""

  Public Property CodEmpresa() As String
    Get
      CodEmpresa = msfpCodEmpresa
    End Get
    Set(ByVal Value As String)
      msfpCodEmpresa = Value
    End Set
  End Property
  Public Property TpEmp() As Short
    Get
      TpEmp = msfpTpEmp
    End Get
    Set(ByVal Value As Short)
      msfpTpEmp = Value
    End Set
  End Property
  Public Property Inscr() As String
    Get
      Inscr = msfpInscr
    End Get
    Set(ByVal Value As String)
      msfpInscr = Value
    End Set
  End Property
  Public Property TpTom() As Short
    Get
      TpTom = msfpTpTom
    End Get
    Set(ByVal Value As Short)
      msfpTpTom = Value
    End Set
  End Property
  Public Property InscrTom() As String
    Get
      InscrTom = msfpInscrTom
    End Get
    Set(ByVal Value As String)
      msfpInscrTom = Value
    End Set
  End Property
  Public Property AgrupReg() As Short
    Get
      AgrupReg = msfpAgrupReg
    End Get
    Set(ByVal Value As Short)
      msfpAgrupReg = Value
    End Set
  End Property
  Public Property PisPasep() As String
    Get
      PisPasep = msfpPisPasep
    End Get
    Set(ByVal Value As String)
      msfpPisPasep = Value
    End Set
  End Property
  Public Property Admissao() As String
    Get
      Admissao = msfpAdmissao
    End Get
    Set(ByVal Value As String)
      msfpAdmissao = Value
    End Set
  End Property
  Public Property TpReg() As String
    Get
      TpReg = msfpTpReg
    End Get
    Set(ByVal Value As String)
      msfpTpReg = Value
    End Set
  End Property
  Public Property NrReg() As String
    Get
      NrReg = msfpNrReg
    End Get
    Set(ByVal Value As String)
      msfpNrReg = Value
    End Set
  End Property
  Public Property Parte1() As String
    Get
      Parte1 = msfpParte1
    End Get
    Set(ByVal Value As String)
      msfpParte1 = Value
    End Set
  End Property
  Public Property Parte2() As String
    Get
      Parte2 = msfpParte2
    End Get
    Set(ByVal Value As String)
      msfpParte2 = Value
    End Set
  End Property
  Public Property CategTrab() As String
    Get
      CategTrab = msfpCategTrab
    End Get
    Set(ByVal Value As String)
      msfpCategTrab = Value
    End Set
  End Property

  ''' <summary>
  ''' Assigning a connection here also marks the set as total.
  ''' </summary>
  Public Property BD() As Connection
    Get
      BD = mvarCn
    End Get
    Set(ByVal vNewValue As Connection)
      mvarCn = vNewValue
      mvarTotalSet = True
    End Set
  End Property
  Public ReadOnly Property Retorno() As Short
    Get
      Retorno = mvarRetorno
    End Get
  End Property
  Public WriteOnly Property TotalSet() As Boolean
    Set(ByVal vNewValue As Boolean)
      mvarTotalSet = vNewValue
    End Set
  End Property
  Public WriteOnly Property TipoBanco() As Short
    Set(ByVal vNewValue As Short)
      mvarTipoBanco = vNewValue
    End Set
  End Property
  Public WriteOnly Property OrdemSet() As Short
    Set(ByVal vNewValue As Short)
      mvarOrdemSet = vNewValue
    End Set
  End Property

  ''' <summary>
  ''' Builds and runs the SELECT, then loads the first row into the properties. With pModo 0 only
  ''' rows of CodEmpresa are read; any other value reads the whole table.
  ''' </summary>
  Public Sub MontaSet(ByVal pModo As Short)
    '------------------------------------------------------------------------------------
    'Monta o SET de acordo com os valores das Propriedades
    '------------------------------------------------------------------------------------
    On Error GoTo TrataErro

    Dim sSql As String = ""

    ' Both preconditions return 2 before any query runs, so the previous recordset stays
    ' untouched.
    If mvarCn Is Nothing Then
      MsgBox6("oSefip:Banco de Dados não informado!", MsgBoxStyle.Critical, _
              "Método: MontaSet")
      mvarRetorno = 2
      Exit Sub
    ElseIf mvarTipoBanco = -1 Then
      MsgBox6("oSefip:Tipo do Banco de Dados não informado!", MsgBoxStyle.Critical, _
              "Método: MontaSet")
      mvarRetorno = 2
      Exit Sub
    End If

    ' The previous recordset is handed to FechaRecordset before a new query replaces it, so a
    ' second MontaSet starts from a fresh cursor.
    FechaRecordset(mvarDset)
    mvarDset = Nothing
    mvarDset = New Recordset

    sSql = "SELECT * " & _
           "FROM SEFIP"
    If pModo = 0 Then                                                       '<=pModo=1 ==Traz todos os registros
      sSql = sSql & " WHERE sfpCodEmpresa ='" & fSqlTexto(msfpCodEmpresa) & "'"
    End If
    ' This ordering fixes the sequence in which LeProximo visits the rows: employer first, then
    ' tomador, grouping, worker, category and register.
    sSql = sSql & " ORDER BY sfpTpEmp, sfpInscr, sfpTpTom, sfpInscrTom,"
    sSql = sSql & " sfpAgrupReg, sfpPisPasep, sfpAdmissao, sfpCategTrab, sfpTpReg, sfpNrReg  ASC"

    mvarDset = mvarCn.Execute(sSql, , 0)
    ' On an empty result the properties keep their old values and only Retorno changes, to 1.
    ' Otherwise sMoveDados sets Retorno to 0.
    If mvarDset.EOF Then
      mvarRetorno = 1
    Else
      Call sMoveDados()
    End If

    Exit Sub

TrataErro:
    CR_TrataErros(Err.Number, Err.Description, 0, "Método: MontaSet")
    mvarRetorno = 2

  End Sub
  ''' <summary>
  ''' Appends the property values as a new SEFIP row. It always inserts and never updates. Retorno
  ''' is 0 on success, and also when a matching type 13 or 14 row already exists.
  ''' </summary>
  Public Sub Salva()
    '------------------------------------------------------------------------------------
    'Salva as propriedades no Banco de Dados
    '------------------------------------------------------------------------------------
    On Error GoTo TrataErro

    Dim sSql As String = ""


    ' Only register types 13 and 14 are looked up first. For example, saving the same type 13
    ' record twice leaves a single row, while any other type would be inserted twice.
    If msfpTpReg = 13 Or msfpTpReg = 14 Then
      sSql = "SELECT * FROM SEFIP"
      sSql = sSql & " WHERE sfpCodEmpresa ='" & fSqlTexto(msfpCodEmpresa) & "'"
      sSql = sSql & " AND   sfpTpEmp = " & msfpTpEmp
      sSql = sSql & " AND   sfpInscr = '" & fSqlTexto(msfpInscr) & "'"
      sSql = sSql & " AND   sfpTpTom = " & msfpTpTom
      sSql = sSql & " AND   sfpInscrTom = '" & fSqlTexto(msfpInscrTom) & "'"
      sSql = sSql & " AND   sfpPisPasep = '" & fSqlTexto(msfpPisPasep) & "'"
      sSql = sSql & " AND   sfpAdmissao = '" & fSqlTexto(msfpAdmissao) & "'"
      sSql = sSql & " AND   sfpCategTrab = '" & fSqlTexto(msfpCategTrab) & "'"
      sSql = sSql & " AND   sfpTpReg = '" & fSqlTexto(msfpTpReg) & "'"
      sSql = sSql & " AND   sfpNrReg = '" & fSqlTexto(msfpNrReg) & "'"

      ' The match covers every key column except sfpAgrupReg, sfpParte1 and sfpParte2. Differences
      ' in those three alone still count as a duplicate.
      If Not mvarCn.Execute(sSql, , 0).EOF Then
        mvarRetorno = 0
        Exit Sub
      End If
    End If

    ' The column list and the VALUES list must stay in the same order. Numeric fields are written
    ' without quotes.
    sSql = "INSERT INTO SEFIP("

    sSql = sSql & "sfpCodEmpresa,"
    sSql = sSql & "sfpTpEmp,"
    sSql = sSql & "sfpInscr,"
    sSql = sSql & "sfpTpTom,"
    sSql = sSql & "sfpInscrTom,"
    sSql = sSql & "sfpAgrupReg,"
    sSql = sSql & "sfpPisPasep,"
    sSql = sSql & "sfpAdmissao,"
    sSql = sSql & "sfpTpReg,"
    sSql = sSql & "sfpNrReg,"
    sSql = sSql & "sfpParte1,"
    sSql = sSql & "sfpParte2,"
    sSql = sSql & "sfpCategTrab)"
    sSql = sSql & " VALUES ("
    sSql = sSql & "'" & fSqlTexto(msfpCodEmpresa) & "',"
    sSql = sSql & msfpTpEmp & ","
    sSql = sSql & "'" & CR_fCheckTexto(msfpInscr) & "',"
    sSql = sSql & msfpTpTom & ","
    sSql = sSql & "'" & CR_fCheckTexto(msfpInscrTom) & "',"
    sSql = sSql & msfpAgrupReg & ","
    sSql = sSql & "'" & CR_fCheckTexto(msfpPisPasep) & "',"
    sSql = sSql & "'" & fSqlTexto(msfpAdmissao) & "',"
    sSql = sSql & "'" & fSqlTexto(msfpTpReg) & "',"
    sSql = sSql & "'" & fSqlTexto(msfpNrReg) & "',"
    sSql = sSql & "'" & CR_fCheckTexto(msfpParte1) & "',"
    sSql = sSql & "'" & CR_fCheckTexto(msfpParte2) & "',"
    sSql = sSql & "'" & fSqlTexto(msfpCategTrab) & "')"

    ' Any failure here jumps to TrataErro, which sets Retorno to 2 and leaves through Sair.
    mvarCn.Execute(sSql)

    mvarRetorno = 0
Sair:
    Exit Sub

TrataErro:
    CR_TrataErros(Err.Number, Err.Description, 0, "Método: Salva")
    mvarRetorno = 2
    Resume Sair

  End Sub

  ''' <summary>
  ''' Counts SEFIP rows, using the same pModo filter as MontaSet. It does not touch Retorno.
  ''' </summary>
  Public Function CalcNroRegs(ByVal pModo As Short) As Integer
    On Error GoTo TrataErro
    'Retorna o Numero total de registros da query.
    Dim sSql As String

    sSql = "SELECT COUNT(*) AS C FROM SEFIP"
    If pModo = 0 Then
      sSql = sSql & " WHERE sfpCodEmpresa = '" & fSqlTexto(msfpCodEmpresa) & "'"
    End If

    Dim rsConta As ADODB.Recordset = mvarCn.Execute(sSql, , 0)
    ' The single row of the COUNT query holds the total in column C.
    CalcNroRegs = rsConta.Fields("c").Value
    rsConta.Close()

Sair:
    Exit Function

TrataErro:
    CR_TrataErros(Err.Number, Err.Description, 0, "Método: CalcNroRegs")
    ' An error also yields 0, so a zero result does not by itself show that the table is empty.
    CalcNroRegs = 0
    Resume Sair

  End Function
  ''' <summary>
  ''' Copies the recordset's current row into the backing fields, turning NULL into an empty string
  ''' or zero. Retorno is set to 1 when there is no current row.
  ''' </summary>
  Private Sub sMoveDados()
    '------------------------------------------------------------------------------------
    'Move os dados do Dset para as propriedades
    '------------------------------------------------------------------------------------

    On Error GoTo TrataErro

    If mvarDset Is Nothing Then
      mvarRetorno = 1
      Exit Sub
    ElseIf mvarDset.EOF Then
      mvarRetorno = 1
      Exit Sub
    End If

    ' If a later column fails to read, the fields already assigned keep the new row's values,
    ' while the rest keep the previous row's values.
    If IsNull6(mvarDset.Fields("sfpCodEmpresa").Value) Then
      msfpCodEmpresa = ""
    Else
      msfpCodEmpresa = mvarDset.Fields("sfpCodEmpresa").Value
    End If
    If IsNull6(mvarDset.Fields("sfpTpEmp").Value) Then
      msfpTpEmp = 0
    Else
      ' The column value is narrowed to Short here. A value outside that range raises an error,
      ' and Retorno becomes 2.
      msfpTpEmp = mvarDset.Fields("sfpTpEmp").Value
    End If
    If IsNull6(mvarDset.Fields("sfpInscr").Value) Then
      msfpInscr = ""
    Else
      msfpInscr = mvarDset.Fields("sfpInscr").Value
    End If
    If IsNull6(mvarDset.Fields("sfpTpTom").Value) Then
      msfpTpTom = 0
    Else
      msfpTpTom = mvarDset.Fields("sfpTpTom").Value
    End If
    If IsNull6(mvarDset.Fields("sfpInscrTom").Value) Then
      msfpInscrTom = ""
    Else
      msfpInscrTom = mvarDset.Fields("sfpInscrTom").Value
    End If
    If IsNull6(mvarDset.Fields("sfpAgrupReg").Value) Then
      msfpAgrupReg = 0
    Else
      msfpAgrupReg = mvarDset.Fields("sfpAgrupReg").Value
    End If
    If IsNull6(mvarDset.Fields("sfpPisPasep").Value) Then
      msfpPisPasep = ""
    Else
      msfpPisPasep = mvarDset.Fields("sfpPisPasep").Value
    End If
    If IsNull6(mvarDset.Fields("sfpAdmissao").Value) Then
      msfpAdmissao = ""
    Else
      msfpAdmissao = mvarDset.Fields("sfpAdmissao").Value
    End If
    If IsNull6(mvarDset.Fields("sfpTpReg").Value) Then
      msfpTpReg = ""
    Else
      msfpTpReg = mvarDset.Fields("sfpTpReg").Value
    End If
    If IsNull6(mvarDset.Fields("sfpNrReg").Value) Then
      msfpNrReg = ""
    Else
      msfpNrReg = mvarDset.Fields("sfpNrReg").Value
    End If
    If IsNull6(mvarDset.Fields("sfpParte1").Value) Then
      msfpParte1 = ""
    Else
      msfpParte1 = mvarDset.Fields("sfpParte1").Value
    End If
    If IsNull6(mvarDset.Fields("sfpParte2").Value) Then
      msfpParte2 = ""
    Else
      msfpParte2 = mvarDset.Fields("sfpParte2").Value
    End If
    If IsNull6(mvarDset.Fields("sfpCategTrab").Value) Then
      msfpCategTrab = ""
    Else
      msfpCategTrab = mvarDset.Fields("sfpCategTrab").Value
    End If

    mvarRetorno = 0

    Exit Sub

TrataErro:
    CR_TrataErros(Err.Number, Err.Description, 0, "Método: MoveDados")
    mvarRetorno = 2

  End Sub

  ''' <summary>
  ''' Deletes the rows of CodEmpresa when pModo is 0. Any other pModo deletes every row in SEFIP.
  ''' </summary>
  Public Sub Exclui(ByVal pModo As Short)
    '------------------------------------------------------------------------------------
    'Exclui o registro no Banco
    '------------------------------------------------------------------------------------
    Dim sSql As String = ""

    On Error GoTo TrataErro

    sSql = "DELETE FROM SEFIP"
    If pModo = 0 Then
      sSql = sSql & " WHERE sfpCodEmpresa ='" & fSqlTexto(msfpCodEmpresa) & "'"
    End If

    mvarCn.Execute(sSql)

    mvarRetorno = 0

    Exit Sub

TrataErro:
    CR_TrataErros(Err.Number, Err.Description, 0, "Método: Exclui")
    mvarRetorno = 2

  End Sub

  ''' <summary>
  ''' Advances to the next row of the set opened by MontaSet and loads it. Errors raised by MoveNext
  ''' itself are ignored because of Resume Next.
  ''' </summary>
  Public Sub LeProximo()
    '---------------------------------------------------------------------------------------
    'LOOPa uma DSET com a propriedade estabelecida
    '---------------------------------------------------------------------------------------
    On Error Resume Next

    If mvarDset Is Nothing Then
      mvarRetorno = 1
    Else
      mvarDset.MoveNext()
      ' Past the last row, Retorno becomes 1 and the properties still hold the last row read. For
      ' example, with three rows the third LeProximo call returns 1.
      If mvarDset.EOF Then
        mvarRetorno = 1
      Else
        Call sMoveDados()
      End If
    End If

  End Sub

  ''' <summary>
  ''' Doubles each apostrophe so the text stays inside a quoted SQL literal. For example, O'Neil
  ''' becomes O''Neil.
  ''' </summary>
  Private Function fSqlTexto(ByVal pTexto As String) As String
    '------------------------------------------------------------------------------------
    'Duplica os apóstrofos para uso do texto dentro de um literal SQL
    '------------------------------------------------------------------------------------
    fSqlTexto = Replace(pTexto, "'", "''")
  End Function

  Private Sub Class_Initialize_VB6()
  End Sub

  ''' <summary>
  ''' Releases only the recordset. The connection given through BD is not closed here.
  ''' </summary>
  Private Sub Class_Terminate_VB6()
    '------------------------------------------------------------------------------------
    'Finaliza os objetos usados
    '------------------------------------------------------------------------------------
    On Error Resume Next
    FechaRecordset(mvarDset)
    mvarDset = Nothing
  End Sub

  Public Sub New()
    MyBase.New()
    Class_Initialize_VB6()
  End Sub

  ''' <summary>
  ''' Runs the cleanup once and tells the garbage collector that no finalizer is needed.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

  ''' <summary>
  ''' The same cleanup runs whatever the value of disposing is.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    Call Class_Terminate_VB6()
  End Sub
End Class
