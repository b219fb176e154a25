' Database helpers for the import. They look up and create external registrations in
' MATRICULA_EXTERNA, map person types to registration groupings through TIPO_PESSOA, hand out
' global person codes from CONTROLE_GLOBAL, load start-up parameters into IMP_vParInst, fill
' branch and person-type combo boxes, read primary-key column names from DCN_CAMPO, and turn the
' module-level Reg array into an UPDATE statement. Queries run on the shared connection HDIC.Cnx
' and read module settings such as IMP_sCodEmp, IMP_iInsMatr and IMP_iNroFilial. Most string
' values in the concatenated SQL pass through Replace, which doubles single quotes. On error, most
' recordset functions report the problem and resume at a label that closes the recordset.
Imports CRLibCnx
Imports CRLibDicion
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Module IMPORTACAO
'.............................................................................................
  Public Function IMP_fGetProxMatricula() As Integer
    '--------------------------------------------------------------------------------------
    '.Descrição: Busca a proxima matricula a ser utilizada/usada.
    '
    '.Parametros de Entrada: Nenhum.
    '.    Parametros de Saida: Nenhum.
    '.             Retorno: Numero (Integer) Próxima Matricula.
    '
    '--------------------------------------------------------------------------------------
    Dim rs As ADODB.Recordset
    Dim sSql As String

    sSql = ""
    On Error GoTo Trata_Erro

    ' The maximum is taken over one company and one grouping. When IMP_iInsMatr is 1 the branch
    ' filter is forced to 0, which matches the key that IMP_fCriaMatrExterna writes under the same
    ' setting, so all branches of the company share one sequence.
    sSql = "SELECT Max(mteNroMatrExterno) as M FROM MATRICULA_EXTERNA"
    sSql = sSql & " WHERE mteCodEmpresa='" & Replace(IMP_sCodEmp, "'", "''") & "'"
    If IMP_iInsMatr = 1 Then
      sSql = sSql & " AND mteNroFilialChave=0"
    Else
      sSql = sSql & " AND mteNroFilialChave=" & IMP_iNroFilial
    End If
    sSql = sSql & " AND mteCodAgrupMatr='" & Replace(IMP_sCodAgrupMatr, "'", "''") & "'"
    rs = HDIC.Cnx.Execute(sSql, , 0)
    ' No row, or a NULL maximum (nothing registered yet for this key), starts the sequence at
    ' IMP_lMatrInicial. Otherwise the next number is the maximum plus one; for example, a stored
    ' maximum of 41 returns 42.
    If rs.EOF OrElse IsDBNull(rs.Fields("M").Value) Then
      IMP_fGetProxMatricula = IMP_lMatrInicial
    Else
      IMP_fGetProxMatricula = CInt(rs.Fields("M").Value + 1)
    End If

Trata_Saida:
    '------------------------------------------
    If rs Is Nothing = False Then
      rs.Close()
    End If
    rs = Nothing
    '------------------------------------------
    Exit Function
Trata_Erro:
    Call MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Obtém Próxima Matrícula")
    ' -1 tells the caller that no number could be obtained; the message has already been shown.
    IMP_fGetProxMatricula = -1
    Resume Trata_Saida

  End Function
'.............................................................................................
  Public Function IMP_fCriaMatrExterna(pCdPess As Integer, pEmp As String,
                                       pFil As Short, pTpPess As String, pMatr As Integer, pNome As String) As Boolean
    '--------------------------------------------------------------------------------------
    '.Descrição: Cria a Matricula / Matricula Externa
    '
    '.Parametros de Entrada:
    '       pCodEmp    (pEmp )   : Codigo da Empresa
    '       pNroFil    (pFil )   : Numero da Filial
    '       pTpPess    (pTpPess ): Tipo de pessoa
    '.    Parametros de Saida: Nenhum.
    '.             Retorno: Boolean.
    '      True = Ok.
    '      False= Erro.
    '--------------------------------------------------------------------------------------
    Dim rs As ADODB.Recordset
    Dim sSql As String
    Dim sAgrupMatr As String

    sSql = ""
    sAgrupMatr = ""
    On Error GoTo Trata_Erro

    ' An empty grouping code skips the insert and the function returns False, its default. This
    ' happens for an unknown person type, which IMP_fGetAgrupMatr has already reported, and for a
    ' lookup error.
    sAgrupMatr = IMP_fGetAgrupMatr(pTpPess)
    If sAgrupMatr <> "" Then
      sSql = "INSERT INTO MATRICULA_EXTERNA ("
      sSql = sSql & "mteCodEmpresa,mteNroFilialChave,mteCodAgrupMatr,"
      sSql = sSql & "mteCandidato,mteNroMatrExterno,mteCodPessoa,"
      sSql = sSql & "mteNomeExtenso,mteNroFilial,mteUltSituacao)"
      sSql = sSql & " VALUES ("
      sSql = sSql & "'" & Replace(pEmp, "'", "''") & "',"
      ' With IMP_iInsMatr = 1 the key branch is written as 0, while mteNroFilial at the end of the
      ' list still stores pFil.
      If IMP_iInsMatr = 1 Then
        sSql = sSql & "0,"
      Else
        sSql = sSql & pFil & ","
      End If
      ' mteCandidato is always written as 0 and mteUltSituacao as an empty string; pMatr is used
      ' as given and is not checked against IMP_fGetProxMatricula.
      sSql = sSql & "'" & Replace(sAgrupMatr, "'", "''") & "',0,"
      sSql = sSql & pMatr & ","
      sSql = sSql & pCdPess & ","
      sSql = sSql & "'" & Replace(pNome, "'", "''") & "',"
      sSql = sSql & pFil & ",'')"
      'GRAVA
      HDIC.Cnx.Execute(sSql, , -1)
      IMP_fCriaMatrExterna = True
    End If

Trata_Saida:
    '------------------------------------------
    If rs Is Nothing = False Then
      rs.Close()
    End If
    rs = Nothing
    '------------------------------------------
    Exit Function
Trata_Erro:
    ' After the message the function returns False, because the result was never set to True.
    Call MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Inclusão de Matrícula")
    Resume Trata_Saida

  End Function
'.............................................................................................
  Public Function IMP_fGetAgrupMatr(pTpPessoa As String) As String
    '--------------------------------------------------------------------------------------
    '.Descrição: Determina o Codigo de Agrupamento da Matricula, a partir de um Tipo de Pessoa
    '
    '.Parametros de Entrada:
    '       pTpPessoa: Tipo de pessoa
    '.    Parametros de Saida: Nenhum.
    '.             Retorno: String. Codigo de agrupamento da Matricula.
    '--------------------------------------------------------------------------------------
    Dim rs As ADODB.Recordset
    Dim sSql As String

    sSql = ""
    On Error GoTo Trata_Erro

    sSql = "SELECT tppCodAgrupMatr FROM TIPO_PESSOA"
    sSql = sSql & " WHERE tppCodTipoPessoa='" & Replace(pTpPessoa, "'", "''") & "'"
    rs = HDIC.Cnx.Execute(sSql, , 0)

    ' Only the first matching row is read. With no match the empty result also tells
    ' IMP_fCriaMatrExterna to skip its insert.
    If Not rs.EOF Then
      IMP_fGetAgrupMatr = rs.Fields("tppCodAgrupMatr").Value
    Else
      IMP_fGetAgrupMatr = ""
      Call MsgBox6("Tipo de Pessoa não cadastrado!", MsgBoxStyle.Critical, "Busca Agrup. de Matrícula")
    End If

Trata_Saida:
    '------------------------------------------
    If rs Is Nothing = False Then
      rs.Close()
    End If
    rs = Nothing
    '------------------------------------------
    Exit Function
Trata_Erro:
    Call MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Busca Agrup. de Matrícula")
    IMP_fGetAgrupMatr = ""
    Resume Trata_Saida

  End Function
'.............................................................................................
  Public Function IMP_FGetCodPessoa(pCodEmpresa As String, pCodFilial As Short,
                                    pMatricula As Short, pTipoPessoa As Long,
                                    pCandidato As Long, Optional pNome As String = "") As Integer

    Dim sSql As String
    Dim rs As ADODB.Recordset
    Dim vNome As Object

    ' The optional name passes through an Object variable and FixOptionalParameter6 before use.
    ' The IsMissing6 test further down decides whether a new person may be generated.
    vNome = pNome
    FixOptionalParameter6(vNome)
    pNome = CStr(vNome)
    sSql = ""
    ' -1 is the not-found and failure value that callers test for. It remains the result when no
    ' registration exists and the name counts as missing.
    IMP_FGetCodPessoa = -1
    On Error GoTo Trata_Erro

    'Primeiro busca o codigo da pessoa na matricula
    sSql = "SELECT mteCodPESSOA FROM MATRICULA_EXTERNA WHERE "
    sSql = sSql & " mteCodEmpresa='" & Replace(pCodEmpresa, "'", "''") & "'"
    sSql = sSql & " and mteNroFilialChave=" & pCodFilial
    sSql = sSql & " and mteNroMatrExterno=" & pMatricula
    ' The grouping comes from fGetAgrupMatr, which returns an empty string for an unknown type, so
    ' such a type is searched with an empty grouping code.
    sSql = sSql & " and mteCodAgrupMatr='" & Replace(fGetAgrupMatr(CStr(pTipoPessoa)), "'", "''") & "'"
    sSql = sSql & " and mteCandidato=" & pCandidato

    rs = HDIC.Cnx.Execute(sSql, , 0)

    ' No registration exists for this key. If a name is given, a new global person code is taken
    ' from CONTROLE_GLOBAL and a registration row is written for it.
    If rs.EOF Then
      'Matricula não encontrada, gera uma
      If Not IsMissing6(pNome) Then
        sSql = "SELECT ctlUltColab FROM CONTROLE_GLOBAL"
        rs.Close()
        rs = Nothing
        rs = HDIC.Cnx.Execute(sSql, , 0)
        ' An empty control table is seeded with 1, which becomes the first person code. Otherwise
        ' the stored counter is incremented and written back; for example, ctlUltColab 250 returns
        ' 251 and stores 251.
        If rs.EOF Then
          sSql = "INSERT INTO CONTROLE_GLOBAL (ctlUltColab) VALUES (1)"
          HDIC.Cnx.Execute(sSql, , -1)
          IMP_FGetCodPessoa = 1
        Else
          'Atualiza ultima pessoa global na tabela de controle
          sSql = "UPDATE CONTROLE_GLOBAL SET ctlUltColab=" & rs.Fields("ctlULTCOLaB").Value + 1
          IMP_FGetCodPessoa = CInt(rs.Fields("ctlULTCOLaB").Value + 1)
          HDIC.Cnx.Execute(sSql, , -1)
        End If

        'grava a matricula externa
        sSql = "INSERT INTO MATRICULA_EXTERNA "
        sSql = sSql & "(mteCodEmpresa,mteNroFilialChave,mteCodAgrupMatr,"
        sSql = sSql & "mteCandidato,mteNroMatrExterno,mteCodPessoa,"
        sSql = sSql & "mteNomeExtenso,mteNroFilial,mteUltSituacao,"
        sSql = sSql & "mteReserva) VALUES ("
        sSql = sSql & "'" & Replace(pCodEmpresa, "'", "''") & "',"
        ' Here the key branch depends on P_InsNumMatr. mteNroFilial still receives pCodFilial, the
        ' new row gets mteUltSituacao '1' and mteReserva NULL, and the name is passed through
        ' CR_fCheckTexto.
        sSql = sSql & If(P_InsNumMatr = 1, 0, pCodFilial) & ","
        sSql = sSql & "'" & Replace(fGetAgrupMatr(CStr(pTipoPessoa)), "'", "''") & "',"
        sSql = sSql & pCandidato & ","
        sSql = sSql & pMatricula & ","
        sSql = sSql & IMP_FGetCodPessoa & ","
        sSql = sSql & "'" & CR_fCheckTexto(pNome) & "',"
        sSql = sSql & pCodFilial & ","
        sSql = sSql & "'1', NULL)"
        'Grava matricula
        HDIC.Cnx.Execute(sSql, , -1)
      End If
    Else
      ' An existing registration returns its stored person code and leaves CONTROLE_GLOBAL
      ' unchanged.
      IMP_FGetCodPessoa = CInt(rs.Fields("MteCodPessoa").Value)
    End If

Trata_Saida:
    '------------------------------------------
    If rs Is Nothing = False Then
      rs.Close()
    End If
    rs = Nothing

    '------------------------------------------
    Exit Function
Trata_Erro:
    Call MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Geração do Ident. Global")
    IMP_FGetCodPessoa = -1
    Resume Trata_Saida

  End Function
  '.............................................................................................
  Public Function fGetAgrupMatr(pCodTpPes As String) As String
    'Determina o Codigo de Agrupamento da Matricula, a partir de um Tipo de Pessoa
    'Parametros:
    '        pCodTpPes: Tipo de pessoa

    Dim rs As ADODB.Recordset
    Dim sSql As String

    sSql = ""
    On Error GoTo Trata_Erro
    ' The empty preset is the result for an unknown type and for an error.
    fGetAgrupMatr = ""

    sSql = "SELECT * FROM TIPO_PESSOA WHERE tppCodTipoPessoa = '" & Replace(pCodTpPes, "'", "''") & "'"
    rs = HDIC.Cnx.Execute(sSql, , 0)
    ' This is the same lookup as IMP_fGetAgrupMatr but silent: an unknown type shows no message,
    ' and errors go to oErr.CR_TrataErros rather than to a message box.
    If Not rs.EOF Then
      fGetAgrupMatr = rs.Fields("tppCodAgrupMatr").Value
    End If
    'Fecha o "RecordSet"
Trata_Saida:
    If Not rs Is Nothing Then
      rs.Close()
    End If
    rs = Nothing

    Exit Function
Trata_Erro:
    oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Verifica Matrícula (Agrup)")
    Resume Trata_Saida
    'Fim
  End Function
  '.............................................................................................
  Public Function IMP_fGetParamInic() As Boolean
    '--------------------------------------------------------------------------------------
    '.Descrição: Carrega em array os parametros de inicializacao do sistema.
    '.           Devido ao Layout do APS P77 (sa3) exigir a Cod Empresa como 3 partes
    '.           Conc.(1:4)+Filial(5:7) do Cod da Empresa, esta funcao pode ajustar este
    '.           parametro, quando recebe uma carga de dados externa.
    '.
    '.Parametros de Entrada/Saida: Nenhum.
    '.             Retorno: Boolean, True  = Ok.
    '                               False = Erro.
    '--------------------------------------------------------------------------------------
    Dim Parinic As New oParInic
    On Error GoTo Trata_Erro

    Parinic.Conexao = HDIC.Cnx
    ' The result starts as success; only the uninitialised-database case and the error handler
    ' turn it to False.
    IMP_fGetParamInic = True 'Ok
    Call Parinic.Abre()
    If Parinic.Retorno <> 0 Then
      Call MsgBox6("Banco ainda não foi inicializado!", MsgBoxStyle.Critical, "Busca Parâmetros")
      IMP_fGetParamInic = False
      Exit Function
    End If
    ' The array is indexed directly by NroParam, so it is sized to NroRegistros + 1, and parameter
    ' numbers up to that bound fit.
    ReDim IMP_vParInst(Parinic.NroRegistros + 1)
    '
    While Parinic.Retorno = 0
      ' Parameters 11 and 14 keep their stored content. Every other parameter becomes a company
      ' code: "000" when its content is "1", otherwise the selected company IMP_sCodEmp.
      Select Case Parinic.NroParam
        Case 11, 14 'Normais
          IMP_vParInst(Parinic.NroParam) = Parinic.Conteudo
        Case Else 'Passa Empresa.
          If Parinic.Conteudo = "1" Then
            IMP_vParInst(Parinic.NroParam) = "000"
          Else
            IMP_vParInst(Parinic.NroParam) = IMP_sCodEmp
          End If
      End Select
      Call Parinic.LeProximo()
    End While
    Parinic = Nothing
Trata_Saida:
    Exit Function
Trata_Erro:
    Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Parâmetros de Inicialização")
    IMP_fGetParamInic = False
    Resume Trata_Saida
    'Fim
  End Function
'.............................................................................................
  Public Function IMP_fFilialJaImportada(pEmp As String) As Boolean
    Dim sSql As String
    Dim Rec As ADODB.Recordset

    sSql = ""
    'Filial não tem codigo de Filial assim a primeira qualquer basta
    On Error GoTo Trata_Erro
    ' Any single branch row for the company is enough to answer True. A query error also answers
    ' False, without a message.
    sSql = "SELECT filNroFilial FROM FILIAL"
    sSql = sSql & " WHERE filCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
    Rec = HDIC.Cnx.Execute(sSql, , 0)

    If Rec.EOF Then
      IMP_fFilialJaImportada = False
    Else
      IMP_fFilialJaImportada = True
    End If

Trata_Saida:
    'Fecha o "RecordSet"
    If Rec Is Nothing = False Then
      Rec.Close()
    End If
    Rec = Nothing
    Exit Function
Trata_Erro:
    IMP_fFilialJaImportada = False
    Resume Trata_Saida

  End Function
  '-------------------------------------------------------------------------
  Public Function IMP_fExisteChave(pTabela As String, pChave As String) As Boolean
    Dim sSql As String
    Dim rs As ADODB.Recordset

    sSql = ""
    'Verifica se chave existe
    On Error GoTo Trata_Erro
    ' pTabela and pChave are inserted verbatim, so the caller must pass a table name and a
    ' complete WHERE condition with its own quoting, for example "tppCodTipoPessoa='01'".
    sSql = "Select count(*) as Qtd from " & pTabela
    sSql = sSql & " WHERE " & pChave
    rs = HDIC.Cnx.Execute(sSql, , 0)
    ' A missing row or a count of 0 both mean absent; the error path also returns False after its
    ' message.
    If rs.EOF Then
      IMP_fExisteChave = False
    ElseIf rs.Fields("qtd").Value = 0 Then
      IMP_fExisteChave = False
    Else
      IMP_fExisteChave = True
    End If

Trata_Saida:
    'Fecha o "RecordSet"
    If rs Is Nothing = False Then
      rs.Close()
    End If
    rs = Nothing
    Exit Function
Trata_Erro:
    Call MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "IMP_fExisteChave")
    IMP_fExisteChave = False
    Resume Trata_Saida

  End Function
'.............................................................................................
  Public Sub IMP_sCarregaFiliais(pEmp As String, ByRef pCbFilial As VBLibrary.VB6ComboBox)
    Dim sSql As String
    Dim Rec As ADODB.Recordset

    sSql = ""
    On Error GoTo Trata_Erro
    ' The combo is emptied first, so a reload never keeps entries from a previous company.
    pCbFilial.Clear() : sSql = "SELECT filNroFilial FROM FILIAL"
    sSql = sSql & " WHERE filCodEmpresa='" & Replace(pEmp, "'", "''") & "'"
    Rec = HDIC.Cnx.Execute(sSql, , 0)
    While Not Rec.EOF
      ' Branch numbers are shown through the "000#" format, so 7 appears as "0007".
      pCbFilial.AddItem(Format6(Rec.Fields("filNroFilial").Value, "000#"))
      Rec.MoveNext()
    End While
    ' The first entry is selected when there is one; an empty list leaves the combo with nothing
    ' selected.
    If pCbFilial.ListCount > 0 Then pCbFilial.ListIndex = 0

Trata_Saida:
    'Fecha o "RecordSet"
    If Rec Is Nothing = False Then
      Rec.Close()
    End If
    Rec = Nothing
    Exit Sub
Trata_Erro:
    Call MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Carrega Filiais")
    Resume Trata_Saida

  End Sub
'.............................................................................................
  Public Sub IMP_sCarregaTpPessoa(ByRef pCbPessoa As VBLibrary.VB6ComboBox)
    Dim sSql As String
    Dim Rec As ADODB.Recordset

    sSql = ""
    On Error GoTo Trata_Erro
    pCbPessoa.Clear() : sSql = "SELECT tppCodTipoPessoa, tppDenominacao FROM TIPO_PESSOA"
    Rec = HDIC.Cnx.Execute(sSql, , 0)
    While Not Rec.EOF
      ' Entries read "code-description", so the type code is the text before the first dash.
      pCbPessoa.AddItem(Rec.Fields("tppCodTipoPessoa").Value & "-" & Rec.Fields("tppDenominacao").Value)
      Rec.MoveNext()
    End While
    If pCbPessoa.ListCount > 0 Then pCbPessoa.ListIndex = 0

Trata_Saida:
    'Fecha o "RecordSet"
    If Rec Is Nothing = False Then
      Rec.Close()
    End If
    Rec = Nothing
    Exit Sub
Trata_Erro:
    Call MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Carrega Filiais")
    Resume Trata_Saida

  End Sub
'.............................................................................................
'.............................................................................................
  Public Function fInsertToUpdate() As String
    Dim sSql As String
    Dim PkPresente As Short
    Dim I As Short

    ' The statement is built from the module-level Reg array filled by the import: non-key fields
    ' (Pk False) go into SET and key fields into WHERE. Reg(1).Tabela names the table, so Reg must
    ' hold at least one entry.
    sSql = "UPDATE " & Reg(1).Tabela & " SET "
    PkPresente = 0
    For I = 1 To UBound6(Reg, 1)
      If Reg(I).Pk = False Then
        ' This marks that at least one non-key column exists. With none, the empty result tells
        ' IMP_fGravaRegistro that there is nothing to update.
        PkPresente = -1
        If IsDBNull(Reg(I).Valor) Then
          sSql = sSql & Reg(I).Nome & "=Null, "
        Else
          ' Valor already holds SQL text (quoted text, formatted number or date), so it is
          ' appended unchanged.
          sSql = sSql & Reg(I).Nome & "=" & Reg(I).Valor & ", "
        End If
      End If
    Next I
    If PkPresente = 0 Then
      fInsertToUpdate = ""
    Else
      ' Removes the trailing ", " after the last assignment; for example, "SET a=1, b='x', "
      ' becomes "SET a=1, b='x'".
      sSql = Left(sSql, Len6(sSql) - 2)
      sSql = sSql & " WHERE "
      For I = 1 To UBound6(Reg, 1)
        If Reg(I).Pk = True Then
          ' Date keys (Tipo 8) are reformatted for the database type from characters 2 to 11 of
          ' Valor, the ten characters after its opening quote.
          If Reg(I).Tipo = 8 Then
            sSql = sSql & Reg(I).Nome & "=" & CR_FormatData(Mid(Reg(I).Valor, 2, 10), HDIC.BDTipo) & " AND "
          Else
            sSql = sSql & Reg(I).Nome & "=" & Reg(I).Valor & " AND "
          End If
        End If
      Next I
      'Retira o ultimo " AND "
      sSql = Left(sSql, Len6(sSql) - 5)
      fInsertToUpdate = sSql
    End If
  End Function
'.............................................................................................
'.............................................................................................
'.............................................................................................

'................................................................................................
'.............................................................................................
'.............................................................................................

'................................................................................................

  Public Function fBuscaCampos(ByRef pTabEst As String) As Boolean
    Dim sSql As String
    Dim rs As ADODB.Recordset
    Dim Aux As Short

    sSql = ""
    On Error GoTo Trata_Erro
    ' CmpEst is rebuilt from index 0 and grows by one per primary-key column, so the names occupy
    ' 1 to the count and index 0 stays unused.
    ReDim CmpEst(0)
    sSql = "SELECT cmpNome FROM DCN_CAMPO"
    sSql = sSql & " WHERE cmpTabNome='" & Replace(pTabEst, "'", "''") & "'"
    sSql = sSql & "   AND cmpChavePrimaria=1"
    ' Only columns flagged cmpChavePrimaria=1 for the given table are read; a table with no such
    ' columns leaves CmpEst holding only index 0.
    rs = HDIC.Cnx.Execute(sSql, , 0)
    Aux = 0
    While Not rs.EOF
      Aux = Aux + 1
      ReDim Preserve CmpEst(Aux)
      CmpEst(Aux) = rs.Fields("cmpNome").Value
      rs.MoveNext()
    End While

Trata_Saida:
    'Fecha o "RecordSet"
    If Not rs Is Nothing Then
      rs.Close()
    End If
    rs = Nothing

    fBuscaCampos = True
    Exit Function

Trata_Erro:
    Call MsgBox6("(" & Err.Number & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Carrega Filiais")
    Resume Trata_Saida

  End Function
End Module
