''' <summary>
''' Reads and writes rows of CPA_DIA_PONTE through an ADODB connection the caller supplies, keeping
''' the rows it reads as o77DiaPonte objects in one shared collection. BDConexao and BDClasse must
''' be set first, because every method except ExisteDiaPonte and BuscaSaldoPago raises an error
''' otherwise. Each query is built as text and handed to oSQL.CR_Traduz, and only the SQL it
''' generates is run; a failed translation raises error 1019 with its message and the generated
''' text. Carrega, CarregaDatas and BuscaDiaPonte replace the collection read through DiasPonte,
''' Item and Contador, and ExisteDiaPonte does so only when a row matches, so each load discards the
''' previous result.
''' </summary>
Class o77CadDiaPonte
  Implements IDisposable

  ''' <summary>
  ''' ctObj plus the method name forms the Source of every raised error, such as
  ''' "o77CadDiaPonte:Carrega", and ctErr is passed in the HelpFile position of Err.Raise.
  ''' </summary>
  Const ctObj = "o77CadDiaPonte:"
  Const ctErr = "MITADEX"

  Dim mCnx As ADODB.Connection = Nothing
  Dim mDset As ADODB.Recordset = Nothing
  ''' <summary>
  ''' Stays Nothing until a load method runs, and Item and Contador read it directly, so one of
  ''' those loads must come first.
  ''' </summary>
  Dim mDiasPonte As Collection
  Dim mOrdemSet As Short
  ''' <summary>
  ''' -1 marks a database class that was never set and triggers error 1020; the stored value is only
  ''' checked, because date formatting uses HSIS.BDClasse instead.
  ''' </summary>
  Dim mTipoBanco As Short = -1

  Public Property BDConexao() As ADODB.Connection
    Get
      BDConexao = mCnx
    End Get
    Set(ByVal Value As ADODB.Connection)
      mCnx = New ADODB.Connection
      mCnx = Value
    End Set
  End Property

  Public WriteOnly Property BDClasse() As Short
    Set(ByVal Value As Short)
      mTipoBanco = Value
    End Set
  End Property

  Public WriteOnly Property OrdemSet() As Short
    Set(ByVal Value As Short)
      mOrdemSet = Value
    End Set
  End Property

  Public ReadOnly Property DiasPonte() As Collection
    Get
      DiasPonte = mDiasPonte
    End Get
  End Property

  ''' <summary>
  ''' A VB Collection is 1-based, so valid indexes run from 1 to Contador.
  ''' </summary>
  Default Public ReadOnly Property Item(ByVal pIndice As Short) As o77DiaPonte
    Get
      Item = mDiasPonte.Item(pIndice)
    End Get
  End Property

  Public ReadOnly Property Contador() As Short
    Get
      Contador = mDiasPonte.Count()
    End Get
  End Property

  ''' <summary>
  ''' Loads every entry for one date joined to the person's external registration, ordered by name;
  ''' the prefixed values in the text are left for CR_Traduz to process.
  ''' </summary>
  Public Sub Carrega(ByVal pData As String, _
                     ByVal pCodPessoa As Integer)

    Dim oDiaPonte As o77DiaPonte
    Dim vSQL As String = ""
    Dim oRdo As ADODB.Recordset

    ' Both checks run before the collection is replaced, so a failed precondition leaves the
    ' earlier results untouched.
    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "Carrega", , ctErr)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "Carrega", , ctErr)
    End If

    If mDiasPonte IsNot Nothing Then
      mDiasPonte = Nothing
    End If
    mDiasPonte = New Collection
    Err.Clear()

    vSQL = "SELECT * FROM CPA_DIA_PONTE, MATRICULA_EXTERNA"
    vSQL = vSQL & " WHERE DataPte = @" & pData
    vSQL = vSQL & " AND CodPessoa = mtecodpessoa"
    vSQL = vSQL & " AND mteCodEmpresa = $[" & HSIS.CodEmpresa & "]"
    ' A pCodPessoa of zero adds no person filter, so every person of HSIS.CodEmpresa with an entry
    ' on that date is loaded.
    If pCodPessoa <> 0 Then
      vSQL = vSQL & " AND CodPessoa = %" & pCodPessoa
    End If
    vSQL = vSQL & " order by mteNomeExtenso"

    With oSQL
      If .CR_Traduz(vSQL, False) Then
        oRdo = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
      End If
    End With

    Do While Not oRdo.EOF
      oDiaPonte = New o77DiaPonte
      oDiaPonte.DataPte = "" & oRdo.Fields("DataPte").Value
      ' Prefixing "0" turns a Null field into "0" and a value of 8 into "08", which both convert
      ' to a number when assigned; the "" prefix on the text fields likewise turns Null into an
      ' empty string.
      oDiaPonte.CodPessoa = 0 & oRdo.Fields("CodPessoa").Value
      oDiaPonte.Inicio = "" & oRdo.Fields("inicio").Value
      oDiaPonte.FIM = "" & oRdo.Fields("FIM").Value
      oDiaPonte.Horas = 0 & oRdo.Fields("Horas").Value
      oDiaPonte.HorasDebito = 0 & oRdo.Fields("HorasDebito").Value
      oDiaPonte.Matricula = oRdo.Fields("mteNroMatrExterno").Value
      oDiaPonte.Nome = oRdo.Fields("mteNomeExtenso").Value
      oDiaPonte.CompetInicio = oRdo.Fields("CompetInicio").Value
      oDiaPonte.IndiceInicio = oRdo.Fields("IndiceInicio").Value
      oDiaPonte.CompetFim = oRdo.Fields("CompetFim").Value
      oDiaPonte.IndiceFim = oRdo.Fields("IndiceFim").Value
      mDiasPonte.Add(oDiaPonte)
      oRdo.MoveNext()
      VBLibrary.VB6Methods.DoEvents6()
    Loop
    oRdo.Close()
    oRdo = Nothing

  End Sub

  ''' <summary>
  ''' Lists the distinct schedules (date, start, end, hours) across the company, so several people
  ''' sharing one schedule yield a single object with CodPessoa and the other fields left unset.
  ''' </summary>
  Public Sub CarregaDatas()

    Dim oDiaPonte As o77DiaPonte
    Dim vSQL As String = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "Carrega", , ctErr)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "Carrega", , ctErr)
    End If

    mDset = Nothing
    mDset = New ADODB.Recordset

    If mDiasPonte IsNot Nothing Then
      mDiasPonte = Nothing
    End If
    mDiasPonte = New Collection
    Err.Clear()

    vSQL = "SELECT Distinct DataPte, Inicio, Fim, Horas "
    vSQL = vSQL & " FROM CPA_DIA_PONTE, MATRICULA_EXTERNA"
    vSQL = vSQL & " where CodPessoa = mtecodpessoa"
    ' Unlike Carrega, the company code is quoted here directly and CR_Traduz gets True.
    vSQL = vSQL & " AND mteCodEmpresa = '" & HSIS.CodEmpresa & "'"
    vSQL = vSQL & " ORDER BY DataPte"

    With oSQL
      If .CR_Traduz(vSQL, True) Then
        mDset = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        Err.Raise(1019, ctObj & "Carrega", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
      End If
    End With

    Do While Not mDset.EOF
      oDiaPonte = New o77DiaPonte
      oDiaPonte.DataPte = "" & mDset.Fields("DataPte").Value
      oDiaPonte.inicio = "" & mDset.Fields("inicio").Value
      oDiaPonte.FIM = "" & mDset.Fields("FIM").Value
      oDiaPonte.Horas = 0 & mDset.Fields("Horas").Value
      mDiasPonte.Add(oDiaPonte)
      mDset.MoveNext()
      VBLibrary.VB6Methods.DoEvents6()
    Loop
    mDset.Close()
    mDset = Nothing

  End Sub

  ''' <summary>
  ''' Inserts one row from pObjeto, with the ten columns and values in matching order.
  ''' </summary>
  Public Sub Inclui(ByVal pObjeto As o77DiaPonte)

    Dim vSQL As String = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "Inclui", , ctErr)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "Inclui", , ctErr)
    End If

    vSQL = "INSERT INTO CPA_DIA_PONTE ("
    vSQL = vSQL & "DataPte,"
    vSQL = vSQL & "CodPessoa,"
    vSQL = vSQL & "Inicio,"
    vSQL = vSQL & "Fim,"
    vSQL = vSQL & "Horas,"
    vSQL = vSQL & "HorasDebito,"
    vSQL = vSQL & "CompetInicio,"
    vSQL = vSQL & "IndiceInicio,"
    vSQL = vSQL & "CompetFim,"
    vSQL = vSQL & "IndiceFim)"

    vSQL = vSQL & " VALUES ("

    With pObjeto
      ' A blank or space-only date is written as NULL instead of an empty date literal, while the
      ' numeric fields are always written.
      If Trim(.DataPte) = "" Then
        vSQL = vSQL & "NULL,"
      Else
        vSQL = vSQL & "@" & .DataPte & ","
      End If
      vSQL = vSQL & "%" & .CodPessoa & ","
      If Trim(.Inicio) = "" Then
        vSQL = vSQL & "NULL,"
      Else
        vSQL = vSQL & "@" & .Inicio & ","
      End If

      If Trim(.FIM) = "" Then
        vSQL = vSQL & "NULL,"
      Else
        vSQL = vSQL & "@" & .FIM & ","
      End If
      vSQL = vSQL & "%" & .Horas & ","
      vSQL = vSQL & "%" & .HorasDebito & ","
      vSQL = vSQL & "%" & .CompetInicio & ","
      vSQL = vSQL & "%" & .IndiceInicio & ","
      vSQL = vSQL & "%" & .CompetFim & ","
      vSQL = vSQL & "%" & .IndiceFim & ")"
    End With

    With oSQL
      If .CR_Traduz(vSQL, False) Then
        mCnx.Execute(.CR_SQLGerado, , -1)
      Else
        Err.Raise(1019, ctObj & "Inclui", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
      End If
    End With

  End Sub

  ''' <summary>
  ''' Updates start, end and hours of the row keyed by DataPte and CodPessoa; the key fields
  ''' themselves cannot be changed here.
  ''' </summary>
  Public Sub Edita(ByVal pObjeto As o77DiaPonte)

    Dim vSQL As String = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "Edita", , ctErr)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "Edita", , ctErr)
    End If

    BuscaChave(pObjeto.DataPte, pObjeto.CodPessoa)

    With pObjeto
      vSQL = "UPDATE CPA_DIA_PONTE SET "
      ' Text that IsDate6 rejects is stored as NULL, so a malformed start or end clears the column
      ' instead of failing.
      If Not VBLibrary.VB6Methods.IsDate6(.Inicio) Then
        vSQL = vSQL & "Inicio = NULL,"
      Else
        vSQL = vSQL & "Inicio = @" & .Inicio & ","
      End If
      If Not VBLibrary.VB6Methods.IsDate6(.FIM) Then
        vSQL = vSQL & "Fim = NULL,"
      Else
        vSQL = vSQL & "Fim = @" & .FIM & ","
      End If
      vSQL = vSQL & "Horas = %" & .Horas & ","
      vSQL = vSQL & "HorasDebito = %" & .HorasDebito
      vSQL = vSQL & " WHERE DataPte = @" & .DataPte
      vSQL = vSQL & " AND CodPessoa = %" & .CodPessoa
    End With

    With oSQL
      If .CR_Traduz(vSQL, False) Then
        mCnx.Execute(.CR_SQLGerado, , -1)
      Else
        Err.Raise(1019, ctObj & "Edita", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
      End If
    End With

  End Sub


  ''' <summary>
  ''' Returns True when a row exists for the date and person pair, judging only whether the
  ''' recordset is at EOF.
  ''' </summary>
  Private Function BuscaChave(ByVal pData As String, _
                              ByVal pCodPessoa As Integer) As Boolean

    Dim vSQL As String = ""
    Dim oRdo As ADODB.Recordset

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "BuscaChave", , ctErr)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "BuscaChave", , ctErr)
    End If

    vSQL = "SELECT * FROM CPA_DIA_PONTE"
    vSQL = vSQL & " WHERE DataPte = @" & pData
    vSQL = vSQL & " AND CodPessoa = %" & pCodPessoa

    With oSQL
      If .CR_Traduz(vSQL, False) Then
        oRdo = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        Err.Raise(1019, ctObj & "BuscaChave", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
      End If
    End With

    If oRdo.EOF Then
      BuscaChave = False
    Else
      BuscaChave = True
    End If
    oRdo.Close()
    oRdo = Nothing

  End Function

  ''' <summary>
  ''' Deletes by date, formatted for the database by CR_fFormatData.
  ''' </summary>
  Public Sub Exclui(ByVal pObjeto As o77DiaPonte)

    Dim vSQL As String = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "Exclui", , ctErr)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "Exclui", , ctErr)
    End If

    With pObjeto
      vSQL = "DELETE FROM CPA_DIA_PONTE"
      vSQL = vSQL & " WHERE DataPte = " & oLib.CR_fFormatData(.DataPte, HSIS.BDClasse)
      ' A CodPessoa of zero or less drops the person filter, so every person's entry on that date
      ' is deleted.
      If .CodPessoa > 0 Then
        vSQL = vSQL & " AND CodPessoa = " & .CodPessoa
      End If
    End With

    With oSQL
      If .CR_Traduz(vSQL, True) Then
        mCnx.Execute(.CR_SQLGerado, , -1)
      Else
        Err.Raise(1019, ctObj & "Exclui", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
      End If
    End With

  End Sub

  ''' <summary>
  ''' Returns whether the person has a matching entry; pTipo 2 matches CompetFim against pData, and
  ''' any other value matches entries whose Inicio to Fim range contains the date pData.
  ''' </summary>
  Public Function BuscaDiaPonte(ByVal pCodPessoa As Integer, _
                                ByVal pData As String, _
                                ByVal pTipo As Short) As Boolean

    Dim oDiaPonte As o77DiaPonte
    Dim oRdo As ADODB.Recordset
    Dim vSQL As String = ""

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "BuscaDiaPonte", , ctErr)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "BuscaDiaPonte", , ctErr)
    End If

    If mDiasPonte IsNot Nothing Then
      mDiasPonte = Nothing
    End If
    mDiasPonte = New Collection

    vSQL = "SELECT * FROM CPA_DIA_PONTE"
    vSQL = vSQL & " WHERE CodPessoa = " & pCodPessoa
    If Not pTipo = 2 Then
      vSQL = vSQL & " and Inicio <= " & oLib.CR_fFormatData(pData, HSIS.BDClasse)
      vSQL = vSQL & " and Fim >= " & oLib.CR_fFormatData(pData, HSIS.BDClasse)
    Else
      ' CLng means pData must be numeric text in this mode, or the conversion raises before any
      ' query runs.
      vSQL = vSQL & " and CompetFim = " & CLng(pData)
    End If

    With oSQL
      If .CR_Traduz(vSQL, True) Then
        oRdo = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        Err.Raise(1019, ctObj & "BuscaDiaPonte", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
      End If
    End With

    If oRdo.EOF Then
      BuscaDiaPonte = False
    Else
      BuscaDiaPonte = True
      ' Only pTipo 0 fills the collection; for example, pTipo 1 with a match returns True but
      ' leaves DiasPonte empty, because it was reset above.
      If pTipo = 0 Then
        Do While Not oRdo.EOF
          oDiaPonte = New o77DiaPonte
          oDiaPonte.DataPte = "" & oRdo.Fields("DataPte").Value
          oDiaPonte.CodPessoa = 0 & oRdo.Fields("CodPessoa").Value
          oDiaPonte.Inicio = "" & oRdo.Fields("inicio").Value
          oDiaPonte.FIM = "" & oRdo.Fields("FIM").Value
          oDiaPonte.Horas = 0 & oRdo.Fields("Horas").Value
          oDiaPonte.HorasDebito = 0 & oRdo.Fields("HorasDebito").Value
          oDiaPonte.CompetInicio = oRdo.Fields("CompetInicio").Value
          oDiaPonte.IndiceInicio = oRdo.Fields("IndiceInicio").Value
          oDiaPonte.CompetFim = oRdo.Fields("CompetFim").Value
          oDiaPonte.IndiceFim = oRdo.Fields("IndiceFim").Value
          ' Runs a second query on the same connection for each row while this recordset is still
          ' open.
          oDiaPonte.SaldoPago = BuscaSaldoPago(oDiaPonte)
          mDiasPonte.Add(oDiaPonte)
          oRdo.MoveNext()
        Loop
      End If
    End If
    oRdo.Close()
    oRdo = Nothing

  End Function

  ''' <summary>
  ''' Returns True when no stored period of the same person overlaps pObjeto's Inicio to FIM range.
  ''' </summary>
  Public Function ValidaPeriodo(ByVal pObjeto As o77DiaPonte) As Boolean

    Dim vSQL As String = ""
    Dim oRdo As ADODB.Recordset

    If mCnx Is Nothing Then
      Err.Raise(1002, ctObj & "ValidaPeriodo", , ctErr)
    End If

    If mTipoBanco = -1 Then
      Err.Raise(1020, ctObj & "ValidaPeriodo", , ctErr)
    End If

    With pObjeto
      vSQL = "SELECT * FROM CPA_DIA_PONTE"
      vSQL = vSQL & " WHERE CodPessoa = " & .CodPessoa
      ' Two ranges overlap when each starts no later than the other ends; for example, a stored
      ' range from day 10 to 20 against a new range from 18 to 25 gives 10 <= 25 and 20 >= 18, so
      ' the result is False.
      vSQL = vSQL & " and Inicio <= " & oLib.CR_fFormatData(.FIM, HSIS.BDClasse)
      vSQL = vSQL & " and Fim >= " & oLib.CR_fFormatData(.Inicio, HSIS.BDClasse)
    End With

    With oSQL
      If .CR_Traduz(vSQL, True) Then
        oRdo = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        Err.Raise(1019, ctObj & "ValidaPeriodo", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
      End If
    End With

    If oRdo.EOF Then
      ValidaPeriodo = True
    Else
      ValidaPeriodo = False
    End If
    oRdo.Close()
    oRdo = Nothing

  End Function

  Private Sub Class_Initialize_VB6()

  End Sub

  ''' <summary>
  ''' Only drops the references to the recordset and the connection without closing them, so the
  ''' connection stays open for whoever supplied it.
  ''' </summary>
  Private Sub Class_Terminate_VB6()
    On Error Resume Next
    mDset = Nothing
    mCnx = Nothing
  End Sub

  ''' <summary>
  ''' Sums valorocorrencia for occurrence code 25 of the person between position (CompetInicio,
  ''' IndiceInicio) and position (CompetFim, IndiceFim), comparing competencia first and indice
  ''' second.
  ''' </summary>
  Private Function BuscaSaldoPago(ByVal pObjeto As o77DiaPonte) As Short

    Dim vSQL As String = ""
    Dim oRdo As ADODB.Recordset

    With pObjeto
      vSQL = "select sum(valorocorrencia) total from cpa_ocorrencia_ponto"
      vSQL = vSQL & " Where CodPessoa = " & .CodPessoa
      vSQL = vSQL & " and codocorrencia = 25"
      ' With competencia 5, indice 2 to competencia 6, indice 1, rows in 5 need indice >= 2, any
      ' indice counts in between, and rows in 6 need indice <= 1.
      vSQL = vSQL & " and ((competencia = " & .CompetInicio & " and indice >= " & .IndiceInicio & ")"
      vSQL = vSQL & " or competencia > " & .CompetInicio & ")"
      vSQL = vSQL & " and ((competencia = " & .CompetFim & " and indice <= " & .IndiceFim & ")"
      vSQL = vSQL & " or competencia < " & .CompetFim & ")"
    End With

    With oSQL
      If .CR_Traduz(vSQL, True) Then
        oRdo = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        Err.Raise(1019, ctObj & "BuscaSaldoPago", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
      End If
    End With

    If oRdo.EOF Then
      BuscaSaldoPago = 0
    Else
      ' An aggregate without GROUP BY returns one row even when nothing matches, so the total can
      ' be Null here; the Double is then narrowed to Short, which rounds and raises an overflow
      ' above 32767.
      BuscaSaldoPago = IsDBNullToDouble(oRdo.Fields("Total").Value)
    End If
    oRdo.Close()
    oRdo = Nothing

  End Function

  ''' <summary>
  ''' Checks whether the person has any entry dated within pObjeto's Inicio to FIM range, and runs
  ''' without the connection and database-class checks used elsewhere.
  ''' </summary>
  Public Function ExisteDiaPonte(ByVal pObjeto As o77DiaPonte) As Boolean

    Dim oRdo As ADODB.Recordset
    Dim vSQL As String = ""
    Dim oDia As o77DiaPonte

    ExisteDiaPonte = False

    With pObjeto
      vSQL = "SELECT * FROM CPA_DIA_PONTE"
      vSQL = vSQL & " WHERE CodPessoa = " & .CodPessoa
      vSQL = vSQL & " and DataPte >= " & oLib.CR_fFormatData(.Inicio, HSIS.BDClasse)
      vSQL = vSQL & " and DataPte <= " & oLib.CR_fFormatData(.FIM, HSIS.BDClasse)
    End With

    With oSQL
      If .CR_Traduz(vSQL, True) Then
        oRdo = mCnx.Execute(.CR_SQLGerado, , 0)
      Else
        Err.Raise(1019, ctObj & "ExisteDiaPonte", .CR_MsgErro & vbCrLf & .CR_SQLGerado, ctErr)
      End If
    End With

    ' The collection is replaced only on a match and then holds just the first row's date; with no
    ' match, the previous contents remain.
    If Not oRdo.EOF Then
      If mDiasPonte IsNot Nothing Then
        mDiasPonte = Nothing
      End If
      mDiasPonte = New Collection
      ExisteDiaPonte = True
      oDia = New o77DiaPonte
      oDia.DataPte = "" & oRdo.Fields("DataPte").Value
      mDiasPonte.Add(oDia)
    End If
    oRdo.Close()
    oRdo = Nothing

  End Function

  Public Sub New()

    MyBase.New()
    Class_Initialize_VB6()
  End Sub

  Public Overloads Sub Dispose() Implements IDisposable.Dispose

    Dispose(True)
    GC.SuppressFinalize(Me)

  End Sub

  ''' <summary>
  ''' The disposing flag is ignored, so both Dispose paths just release the references held by this
  ''' instance.
  ''' </summary>
  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

    Call Class_Terminate_VB6()

  End Sub

End Class
