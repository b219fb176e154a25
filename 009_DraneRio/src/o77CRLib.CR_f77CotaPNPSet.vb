' Database helpers for o77CRLib that read and write single person fields, fill list controls from
' generic queries, record which user and station use which module, and check vacancy occupancy.
' Every method builds its SQL as text and runs it on HSIS.BDConexao. Most methods report failures
' through oErr and then resume at CR_Sai, which closes any open recordset. Text values are quoted
' with single quotes doubled. Dates are formatted by oLib.CR_FormatDataEdit for mvarTipoBanco, or
' written as NULL when not valid. The user-module statements are first passed through
' oSQL.CR_Traduz.
Option Strict Off
Option Explicit On

Imports ADODB
Imports CRCadPes80
Imports CRAudit80
Imports CRSql80
Imports CRLib80
Imports VBLibrary

Imports VB = Microsoft.VisualBasic


Partial Friend Class o77CRLib


#Region "Alterações em ESocial - NR e Programa"

    ''' <summary>
    ''' Writes pCotaPNP into pfiCotaPNP for one person. It returns True once the UPDATE runs, even
    ''' if no row matches the code. On error it keeps the False set at the start.
    ''' </summary>
    Public Function CR_f77CotaPNPSet(pCodPessoa As Integer, pCotaPNP As String) As Boolean
        On Error GoTo CR_Erro

        'Variaveis
        Dim msSql As String = "UPDATE PESSOA_FISICA"
        CR_f77CotaPNPSet = False

        ' Single quotes are doubled so the text stays inside one SQL literal, for example a'b is
        ' written as 'a''b'.
        msSql &= " SET pfiCotaPNP = '" & VB.Replace(pCotaPNP, "'", "''") & "'"

        msSql &= " WHERE pfiCodPessoa = " & pCodPessoa
        HSIS.BDConexao.Execute(msSql)

        Return True

CR_Sai:
        Exit Function

        'Tratamento de Erro
CR_Erro:
        ' Shows the error to the user, then resumes at CR_Sai, so the function returns False.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualiza Cota PNP", 0)
        Resume CR_Sai

    End Function


    ''' <summary>
    ''' Reads pfiCotaPNP for one person into pCotaPNP. It returns True when the query runs, even if
    ''' the person does not exist, in which case pCotaPNP is left empty.
    ''' </summary>
    Public Function CR_f77CotaPNPBusca(CodPessoa As Integer, ByRef pCotaPNP As String) As Boolean
        'Variaveis
        On Error GoTo CR_Erro

        Dim msSql As String = "SELECT pfiCotaPNP "
        Dim mrRst As Recordset
        ' The out value is cleared first, so a missing row never leaves the caller's previous text
        ' behind.
        pCotaPNP = ""
        msSql &= "FROM PESSOA_FISICA WHERE pfiCodPessoa = " & CodPessoa

        mrRst = HSIS.BDConexao.Execute(msSql)
        If Not mrRst.EOF Then
            ' Concatenating with "" turns a database NULL into an empty string instead of raising
            ' a conversion error.
            pCotaPNP = "" & mrRst.Fields("pfiCotaPNP").Value
        End If
        CR_f77CotaPNPBusca = True
CR_Sai:
        If Not mrRst Is Nothing Then
            mrRst.Close()
        End If
        mrRst = Nothing
        Exit Function

        'Tratamento de Erro
CR_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca Cota PNP", 0)
        ' The error path returns False. Cleanup at CR_Sai still closes the recordset if it was
        ' opened.
        CR_f77CotaPNPBusca = False
        Resume CR_Sai

    End Function


    ''' <summary>
    ''' Updates the professional council data of one person in a single UPDATE. Both dates are
    ''' optional. The text fields are always overwritten, so an empty argument clears that column.
    ''' </summary>
    Public Function CR_f77OrgaoClasseSet(pCodPessoa As Integer, ByRef pSigla As String, ByRef pDataEmissao As String, ByRef pDataValidade As String, ByRef pConselho As String, ByRef pEstado As String, ByRef pRegistro As String) As Boolean
        On Error GoTo CR_Erro

        'Variaveis
        Dim msSql As String = "UPDATE PESSOA_FISICA"
        CR_f77OrgaoClasseSet = False

        msSql &= " SET pfiProfisSiglaConselho = '" & VB.Replace(pSigla, "'", "''") & "'"
        ' A value that is not a valid date, including an empty string, writes NULL and clears the
        ' stored expedition date.
        If VB6Methods.IsDate6(pDataEmissao) Then
            msSql &= ",pfiESOCDtExpedicao= " & oLib.CR_FormatDataEdit(pDataEmissao, mvarTipoBanco, "")
        Else
            msSql &= ",pfiESOCDtExpedicao = NULL"
        End If
        If VB6Methods.IsDate6(pDataValidade) Then
            msSql &= ",pfiESOCDtValidade= " & oLib.CR_FormatDataEdit(pDataValidade, mvarTipoBanco, "")
        Else
            msSql &= ",pfiESOCDtValidade = NULL"
        End If
        ' Council name, region and registration number are quoted the same way as the acronym.
        msSql &= ",pfiProfisNomeConselho = '" & VB.Replace(pConselho, "'", "''") & "'"
        msSql &= ",pfiProfisRegiaoConselho = '" & VB.Replace(pEstado, "'", "''") & "'"
        msSql &= ",pfiNroRegProfis = '" & VB.Replace(pRegistro, "'", "''") & "'"

        msSql &= " WHERE pfiCodPessoa = " & pCodPessoa
        HSIS.BDConexao.Execute(msSql)
        Return True

        'Tratamento de Erro
CR_Sai:
        Exit Function
CR_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualiza Órgão de Classe", 0)
        Resume CR_Sai

    End Function

    ''' <summary>
    ''' Returns the first Descricao value of a SELECT built from the given table, columns, filter
    ''' and order. The same value is copied into pObjeto. The table, column, filter and order texts
    ''' are inserted into the SQL as they are, so callers must pass valid SQL fragments.
    ''' </summary>
    Public Function CR_f77GetGenerica(plTabela As String,
                                      plCampoDescricao As String,
                                      plCampoCod1 As String,
                                      plCampoCod2 As String,
                                      plFiltro As Object,
                                      plDistinct As Boolean,
                                      plOrdem As String,
                                      ByRef pObjeto As String) As String

        Dim msSql As String
        Dim mrRst As Recordset
        msSql = ""
        On Error GoTo CR_Erro

        ' An empty filter becomes Null6, which makes the IsNull6 test below leave out the WHERE
        ' clause.
        If plFiltro = "" Then
            plFiltro = VB6VariantMethods.Null6
        End If

        CR_f77GetGenerica = ""
        msSql = ""
        msSql = msSql & " SELECT "
        If plDistinct Then
            msSql = msSql & " DISTINCT "
        End If

        msSql = msSql & " " & plCampoDescricao & " " &
                         "AS Descricao "
        If plCampoCod1 <> "" Then
            msSql = msSql & " ," & plCampoCod1 & " AS Cod1 "
        End If
        ' Cod2 is selected only when Cod1 is also given. Only Descricao is read back from the
        ' result.
        If plCampoCod1 <> "" And plCampoCod2 <> "" Then
            msSql = msSql & " ," & plCampoCod2 & " AS Cod2 "
        End If

        msSql = msSql & " FROM " & plTabela & " "
        If Not VB6VariantMethods.IsNull6(plFiltro) Then
            msSql = msSql & " WHERE " & plFiltro & " "
        End If

        If plOrdem <> "" Then
            msSql = msSql & " ORDER BY " & plOrdem & " "
        End If

        mrRst = HSIS.BDConexao.Execute(msSql)

        If Not mrRst.EOF Then
            ' Only the first row counts. With ORDER BY given, it is the first row in that order.
            CR_f77GetGenerica = mrRst.Fields("Descricao").Value
            pObjeto = mrRst.Fields("Descricao").Value
        Else
            CR_f77GetGenerica = ""
            pObjeto = ""
        End If
        mrRst.Close()
        mrRst = Nothing
        Exit Function


CR_Sai:
        If Not mrRst Is Nothing Then
            mrRst.Close()
        End If
        mrRst = Nothing
        Exit Function

        'Tratamento de Erro
CR_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas GetGenerica", 0)
        Resume CR_Sai

    End Function

    ''' <summary>
    ''' Fills a list control with one row per record from the same kind of generic SELECT.
    ''' Descricao, Cod1 and Cod2 are packed into fixed columns of each item. plObjeto is late bound,
    ''' so it needs Clear and AddItem methods.
    ''' </summary>
    Public Sub CR_f77pCarregaCboGenerica(plTabela As String,
                                         plCampoDescricao As String,
                                         plCampoCod1 As String,
                                         plCampoCod2 As String,
                                         ByRef plFiltro As Object,
                                         plDistinct As Boolean,
                                         plOrdem As String,
                                         ByRef plObjeto As Object,
                                         Optional ByVal plLinhaBranca As Boolean = False)

        Dim msSql As String = ""
        Dim mrRst As Recordset
        Dim msDado As String = ""

        On Error GoTo CR_Erro

        If plFiltro = "" Then
            plFiltro = VB6VariantMethods.Null6
        End If

        ' Existing items are removed before the query runs, so on error the control is left empty
        ' or partly filled.
        plObjeto.Clear()
        msSql = ""
        msSql = msSql & " SELECT "
        If plDistinct Then
            msSql = msSql & " DISTINCT "
        End If

        msSql = msSql & " " & plCampoDescricao & " " &
                         "AS Descricao "
        If plCampoCod1 <> "" Then
            msSql = msSql & " ," & plCampoCod1 & " AS Cod1 "
        End If
        ' Unlike CR_f77GetGenerica, Cod2 here does not depend on Cod1 being given.
        If plCampoCod2 <> "" Then
            msSql = msSql & " ," & plCampoCod2 & " AS Cod2 "
        End If

        msSql = msSql & " FROM " & plTabela & " "
        If Not VB6VariantMethods.IsNull6(plFiltro) Then
            msSql = msSql & " WHERE " & plFiltro & " "
        End If

        If plOrdem <> "" Then
            msSql = msSql & " ORDER BY " & plOrdem & " "
        End If

        mrRst = HSIS.BDConexao.Execute(msSql)
        If plLinhaBranca Then
            ' The optional blank first row lets the user choose no value.
            plObjeto.AddItem("")
        End If

        While Not mrRst.EOF
            msDado = ""
            msDado = msDado & mrRst.Fields("Descricao").Value
            If plCampoCod1 <> "" Then
                ' Cod1 is padded to start at position 101. For example, a 3-character description
                ' gets 97 spaces. A description longer than 100 characters gives Space a negative
                ' count and raises an error that goes to CR_Erro.
                msDado = msDado & Space(100 - VB6Methods.Len6(msDado)) & mrRst.Fields("Cod1").Value
            End If
            If plCampoCod2 <> "" Then
                ' Cod2 is padded to start at position 201. This holds only while description plus
                ' Cod1 take at most 200 characters. If Cod1 is not selected, Cod2 is still padded
                ' from the description alone.
                msDado = msDado & Space(200 - VB6Methods.Len6(msDado)) & mrRst.Fields("Cod2").Value
            End If
            plObjeto.AddItem(msDado)
            mrRst.MoveNext()

        End While
        mrRst.Close()
        mrRst = Nothing
        Exit Sub

CR_Sai:
        If Not mrRst Is Nothing Then
            mrRst.Close()
        End If
        mrRst = Nothing
        Exit Sub

        'Tratamento de Erro
CR_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas CarregaCboGenerica", 0)
        Resume CR_Sai


    End Sub

#End Region

#Region "Relatórios e Totalizadores"

    ''' <summary>
    ''' Returns the tdpTipoDepDIRF code of one dependent, found by joining DEPENDENTE to TIPO_DEPEND
    ''' on the dependent type. It returns an empty string when there is no match or when any error
    ''' occurs.
    ''' </summary>
    Public Function CR_f77RelDependDIRF(pCodPessoa As Integer, pNroDep As Short) As String
        Dim msSql As String = ""

        On Error GoTo CR_Erro
        CR_f77RelDependDIRF = ""
        msSql = "SELECT tdpTipoDepDIRF FROM DEPENDENTE, TIPO_DEPEND "
        msSql = msSql & " WHERE depCodPessoa=" & pCodPessoa
        msSql = msSql & " AND depNroDepend=" & pNroDep
        ' The join is written in the WHERE clause. Without this condition every dependent row
        ' would pair with every type row.
        msSql = msSql & " AND depTipoDepend=tdpTipoDepend"
        Dim mrRst As Recordset = HSIS.BDConexao.Execute(msSql)
        If Not mrRst.EOF Then
            CR_f77RelDependDIRF = mrRst.Fields("tdpTipoDepDIRF").Value
        End If
CR_Sai:
        If Not mrRst Is Nothing Then
            mrRst.Close()
        End If
        mrRst = Nothing
        Exit Function

CR_Erro:
        ' Errors are not shown to the user here. The function returns whatever result was set
        ' before the failure.
        Resume CR_Sai

    End Function

#End Region


#Region "Usuário x Módulo"
    '---------------------------------------------------------------------------------------
    ' Modulo    : o77CRLib
    ' Procedure : f77RemoveEntradaModulo
    ' DateTime  : 06/11/2008 15:13
    ' Purpose   : Remove entradas na tabela SIS_USUARIO_ESTACAO
    '---------------------------------------------------------------------------------------


    Public Function CR_f77RemoveEntradaModulo(pUserID As String, pNomeEstacao As String, pNroModulo As Short) As Boolean
        'Variáveis
        On Error GoTo CR_Erro
        ' Deletes the SIS_USUARIO_ESTACAO row for this user, station and module. It only does so
        ' when the module option read from oFAD gives a nonzero numeric code. Otherwise it returns
        ' False without touching the table.
        Dim msSql As String = ""
        Dim msCodModManutSis As String = ""
        Dim miCodModManutSis As Short = 0

        'Recupera o Codigo do Modulo responsável pela manut de SIS_USUARIO
        Call oFAD.CR_fGetOpcaoModulo(9, 5, msCodModManutSis)

        'Converte o valor
        If Trim(msCodModManutSis) <> "" Then
            If VB6Methods.IsNumeric6(Trim(msCodModManutSis)) Then
                ' A blank or non-numeric option leaves the code at 0. The IsNumeric6 check keeps
                ' Val from reading a partial number.
                miCodModManutSis = Val(msCodModManutSis)
            End If
        End If

        'Se não definido não deixa passar
        If miCodModManutSis = 0 Then
            ' Leaving here returns the default False.
            Exit Function
        End If

        'Monta o SQL
        msSql = "DELETE FROM SIS_USUARIO_ESTACAO "
        ' The user code is upper-cased so it matches however the caller typed it. The $[ ] and %
        ' markers are left for oSQL.CR_Traduz to turn into the final SQL.
        msSql = msSql & " WHERE Codigo=$[" & UCase(pUserID)
        msSql = msSql & "] AND Estacao=$[" & pNomeEstacao
        msSql = msSql & "] AND Modulo=%" & pNroModulo

        'Traduz o SQL
        With oSQL
            ' Only the translated text in CR_SQLGerado is executed. The raw text with markers
            ' never reaches the database.
            If .CR_Traduz(msSql, False) Then
                HSIS.BDConexao.Execute(.CR_SQLGerado)
            Else
                ' A translation failure is reported with code 1019, the translator's message and
                ' the generated text, and the function returns False.
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "RemoveEntradaModulo", 0)
                Exit Function
            End If
        End With
        'Retorna True se tudo foi executado corretamente
        Return True

CR_Sai:
        Exit Function

        'Se algum erro inesperado acontecer
CR_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "RemoveEntradaModulo", 0)
        CR_f77RemoveEntradaModulo = False
        Resume CR_Sai
    End Function

    ''' <summary>
    ''' Adds a SIS_USUARIO_ESTACAO row for this user, station and module when none exists yet. It
    ''' needs the same nonzero module option as the removal method, and also a nonzero module
    ''' number.
    ''' </summary>
    Public Function CR_f77SalvaEntradaModulo(pUserID As String, pNomeEstacao As String, pNroModulo As Short) As Boolean
        'Variáveis
        On Error GoTo CR_Erro
        Dim msSql As String = ""
        Dim oRst As Recordset
        Dim msCodModManutSis As String = ""
        Dim miCodModManutSis As Short = 0

        'Recupera o Codigo do Modulo responsável pela manut de SIS_USUARIO
        Call oFAD.CR_fGetOpcaoModulo(9, 5, msCodModManutSis)

        'Converte o valor
        If Trim(msCodModManutSis) <> "" Then
            If VB6Methods.IsNumeric6(Trim(msCodModManutSis)) Then
                miCodModManutSis = Val(msCodModManutSis)
            End If
        End If

        'Se não definido não deixa passar
        If miCodModManutSis = 0 Then
            ' Without the configured option the function returns False and nothing is read or
            ' written.
            Exit Function
        End If

        'Se módulo indefinido nada mais deve ser feito
        If pNroModulo = 0 Then
            ' Module 0 is treated as undefined, so nothing is recorded for it.
            Exit Function
        End If

        'Monta o Select
        msSql = "SELECT * FROM SIS_USUARIO_ESTACAO "
        msSql = msSql & " WHERE Codigo=$[" & UCase(pUserID)
        msSql = msSql & "] AND Estacao=$[" & pNomeEstacao
        msSql = msSql & "] AND Modulo=%" & pNroModulo

        With oSQL
            If .CR_Traduz(msSql, False) Then
                oRst = HSIS.BDConexao.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "SalvaEntradaModulo", 0)
                GoTo CR_Sai
            End If
        End With

        'Se não encontrou a relação insere a entrada
        If oRst.EOF Then
            ' The INSERT gives values in column order without naming the columns: user, station,
            ' module.
            msSql = "INSERT INTO SIS_USUARIO_ESTACAO VALUES("
            msSql = msSql & "$[" & UCase(pUserID)
            msSql = msSql & "],$[" & pNomeEstacao
            msSql = msSql & "],%" & pNroModulo & ")"
        End If

        ' This block runs whether or not a row was found, using whatever statement msSql holds at
        ' this point.
        With oSQL
            If .CR_Traduz(msSql, False) Then
                HSIS.BDConexao.Execute(.CR_SQLGerado)
            Else
                Call oErr.CR_ExibeErros(1019, .CR_MsgErro & Chr(13) & Chr(10) & .CR_SQLGerado, 16, "SalvaEntradaModulo", 0)
                GoTo CR_Sai
            End If
        End With

        ' True is set only after both statements have been translated and executed. The cleanup
        ' below then closes the SELECT recordset.
        CR_f77SalvaEntradaModulo = True

CR_Sai:
        If Not oRst Is Nothing Then
            oRst.Close()
        End If
        oRst = Nothing
        Exit Function

        'Se algum erro inesperado acontecer
CR_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "SalvaEntradaModulo", 0)
        CR_f77SalvaEntradaModulo = False
        Resume CR_Sai
    End Function

#End Region


#Region "Complemento de Atualização CAGED"
    ''' <summary>
    ''' Sets the CAGED unemployment insurance flag and registration date of one employee in
    ''' PESSOA_FIS_FUNC. It returns True once the UPDATE runs, or False on error.
    ''' </summary>
    Public Function CR_f77SetComplementoCAGED(pCodPessoa As Integer, pSegDesemprego As Short, pDtRegistro As Object) As Boolean
        On Error GoTo CR_Erro

        'Variaveis
        Dim msSql As String = "UPDATE PESSOA_FIS_FUNC"
        CR_f77SetComplementoCAGED = False

        ' The flag is a Short and is written as a bare number without quotes.
        msSql &= " SET pffCAGEDSegDesemprego = " & pSegDesemprego
        ' pDtRegistro is an Object, so a value that is not a date, such as Nothing or an empty
        ' string, clears the column to NULL.
        If VB6Methods.IsDate6(pDtRegistro) Then
            msSql &= ",pffCAGEDDtRegistro= " & oLib.CR_FormatDataEdit(pDtRegistro, mvarTipoBanco, "")
        Else
            msSql &= ",pffCAGEDDtRegistro = NULL"
        End If

        msSql &= " WHERE pffCodPessoa = " & pCodPessoa
        HSIS.BDConexao.Execute(msSql)

        Return True

CR_Sai:
        Exit Function

        'Tratamento de Erro
CR_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualiza Complemento CAGED", 0)
        Resume CR_Sai

    End Function

#End Region


#Region "Estabilidade PCD"
    ''' <summary>
    ''' Stores or clears the PCD stability date of one person. A valid date is formatted for the
    ''' current database type, and anything else writes NULL.
    ''' </summary>
    Public Function CR_f77SetEstabilidadePCD(pCodPessoa As Integer, pEstabilidadePCD As Object) As Boolean
        On Error GoTo CR_Erro

        'Variaveis
        Dim msSql As String = "UPDATE PESSOA_FISICA"
        CR_f77SetEstabilidadePCD = False

        ' This test chooses the whole SET clause, because this is the only column updated.
        If VB6Methods.IsDate6(pEstabilidadePCD) Then
            msSql &= " SET pfiEstabilidadePCD = " & oLib.CR_FormatDataEdit(pEstabilidadePCD, mvarTipoBanco, "")
        Else
            msSql &= " SET pfiEstabilidadePCD = NULL"
        End If

        msSql &= " WHERE pfiCodPessoa = " & pCodPessoa
        HSIS.BDConexao.Execute(msSql)

        Return True

CR_Sai:
        Exit Function

        'Tratamento de Erro
CR_Erro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Atualiza Estabilidade PCD", 0)
        Resume CR_Sai

    End Function

#End Region


#Region "Vagas x Ocupantes em Quadro de Vagas"
    ''' <summary>
    ''' Finds the vacancy the person occupies in the company. pNroVagaRet is 0 unless that vacancy's
    ''' most recent occupation also belongs to the same person. The result stays True unless an
    ''' error occurs.
    ''' </summary>
    Public Function CR_f77VagaQuadroVagasBuscaVagaOcupante(pCodEmpresa As String, pCodPessoa As Integer, ByRef pNroVagaRet As Integer, Optional ByRef pNroRequisicao As Integer = Nothing) As Boolean
        On Error GoTo CR_Erro

        'Variáveis
        Dim msSql As String = "SELECT VO.NroVaga FROM CES_QL_VAGA_OCUPACAO VO, CES_QL_VAGA VA"
        Dim mrRst As Recordset
        ' The function starts out successful. pNroVagaRet, not the result, tells whether a vacancy
        ' was found.
        CR_f77VagaQuadroVagasBuscaVagaOcupante = True

        msSql &= " WHERE VO.CodEmpresa='" & VB.Replace(pCodEmpresa, "'", "''") & "'"
        msSql &= " AND VO.CodPessoa=" & pCodPessoa
        msSql &= " AND VO.CodEmpresa=VA.CodEmpresa"
        msSql &= " AND VO.NroVaga=VA.NroVaga"
        msSql &= " AND VA.Ocupada=1"

        ' For this customer ID only, a nonzero requisition number narrows both queries to that
        ' requisition. The Optional default gives 0, which skips the filter.
        If HSIS.CustomID = "CST0085" Then
            If pNroRequisicao <> 0 Then
                msSql = msSql & " AND VO.NroRequisicao=" & pNroRequisicao
            End If
        End If

        msSql &= " ORDER BY VO.DataOcupacao DESC"

        mrRst = HSIS.BDConexao.Execute(msSql)
        If mrRst.EOF Then
            pNroVagaRet = 0
        Else
            ' With DataOcupacao descending, the first row is the person's latest occupied vacancy.
            pNroVagaRet = mrRst.Fields("NroVaga").Value
            '
            msSql = "SELECT CodPessoa FROM CES_QL_VAGA_OCUPACAO"
            msSql = msSql & " WHERE CodEmpresa='" & VB.Replace(pCodEmpresa, "'", "''") & "'"
            msSql = msSql & " AND NroVaga=" & pNroVagaRet

            If HSIS.CustomID = "CST0085" Then
                If pNroRequisicao <> 0 Then
                    msSql = msSql & " AND NroRequisicao=" & pNroRequisicao
                End If
            End If

            msSql = msSql & " ORDER BY DataOcupacao DESC"

            mrRst.Close()
            mrRst = Nothing
            mrRst = HSIS.BDConexao.Execute(msSql)
            If Not mrRst.EOF Then
                ' This check compares against the latest occupant of the vacancy. For example, if
                ' person 10's vacancy 5 was later taken by person 12, the first row shows 12 and
                ' the method returns 0.
                If mrRst.Fields("CodPessoa").Value <> pCodPessoa Then
                    pNroVagaRet = 0
                End If
            Else
                pNroVagaRet = 0
            End If
        End If

CR_Sai:
        If Not mrRst Is Nothing Then
            mrRst.Close()
        End If
        mrRst = Nothing
        Exit Function

        'Tratamento de Erro
CR_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "BuscaVagaOcupante")
        ' The result becomes False on error, and pNroVagaRet keeps whatever value it had at that
        ' point.
        CR_f77VagaQuadroVagasBuscaVagaOcupante = 0
        Resume CR_Sai


    End Function

    ''' <summary>
    ''' Returns True when the company has at least one vacancy tied to a requisition whose selection
    ''' process has status 0 and whose situation is 0, 1 or 2. The user's branch and lotação
    ''' restriction is applied as well.
    ''' </summary>
    Public Function CR_f77VagaQuadroVagasBuscaVagasAbertas(pCodEmpresa As String) As Boolean
        On Error GoTo CR_Erro

        'Variáveis
        Dim msSql As String
        Dim mrRst As Recordset
        Dim msRestricao As String

        'Recupera a Restrição de Segurança
        msRestricao = CR_GetSqlAplRestricao(pCodEmpresa, "CES_QL_VAGA.NroFilial", "CES_QL_VAGA.CodLotacao", oModObj.CR_TipoRestricao)
        'Inicializar a string
        msSql = "SELECT "
        ' The restriction text from CR_GetSqlAplRestricao is appended directly after the last
        ' WHERE condition. PESTIPOPESSOA in it is replaced with the vacancy's TipoPessoa column.
        CR_f77VagaQuadroVagasBuscaVagasAbertas = False
        'Substitui as Chaves pelo nome dos Campos
        msRestricao = VB.Replace(msRestricao, "PESTIPOPESSOA", "CES_QL_VAGA.TipoPessoa")
        'Monta a SQL
        msSql = msSql & "RES_PROC_SELETIVO.pslCodEmpresa, RES_PROC_SELETIVO.pslCodProcSeletivo, RES_PROC_SELETIVO.pslStatus"
        msSql = msSql & ", RES_PROC_SELETIVO.pslCodProcSeletivo, CES_QL_REQUISICAO_PESSOAL.NroRequisicao, CES_QL_VAGA.NroVaga"
        msSql = msSql & ", CES_QL_VAGA.CodEmpresa, CES_QL_VAGA.NroFilial, CES_QL_VAGA.CodLotacao, CES_QL_VAGA.TipoPessoa"
        msSql = msSql & " FROM "
        msSql = msSql & "("
        msSql = msSql & "RES_PROC_SELETIVO INNER JOIN CES_QL_REQUISICAO_PESSOAL ON RES_PROC_SELETIVO.pslCodProcSeletivo = CES_QL_REQUISICAO_PESSOAL.CodProcSeletivo"
        msSql = msSql & " AND RES_PROC_SELETIVO.pslCodEmpresa = CES_QL_REQUISICAO_PESSOAL.CodEmpresa"
        msSql = msSql & ") "
        msSql = msSql & "INNER JOIN CES_QL_VAGA ON CES_QL_REQUISICAO_PESSOAL.NroVaga = CES_QL_VAGA.NroVaga"
        msSql = msSql & " AND CES_QL_REQUISICAO_PESSOAL.CodEmpresa = CES_QL_VAGA.CodEmpresa"
        msSql = msSql & " WHERE CES_QL_VAGA.CodEmpresa = '" & VB.Replace(pCodEmpresa, "'", "''") & "'"
        msSql = msSql & " AND RES_PROC_SELETIVO.pslStatus = 0"
        msSql = msSql & " AND CES_QL_REQUISICAO_PESSOAL.Situacao IN (0,1,2)"
        msSql = msSql & msRestricao

        ' Recordset
        mrRst = HSIS.BDConexao.Execute(msSql)

        ' Only the existence of a row matters. The selected columns are not read.
        If Not mrRst.EOF Then
            CR_f77VagaQuadroVagasBuscaVagasAbertas = True
        End If
CR_Sai:
        If Not mrRst Is Nothing Then
            mrRst.Close()
        End If
        mrRst = Nothing
        Exit Function

        'Tratamento de Erro
CR_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "CR_f77VagaQuadroVagasBuscaVagasAbertas")
        CR_f77VagaQuadroVagasBuscaVagasAbertas = 0
        Resume CR_Sai


    End Function

    ''' <summary>
    ''' Sets Ocupada to 0 on one vacancy. It returns True even when no row matches, and False only
    ''' if the UPDATE raises an error.
    ''' </summary>
    Public Function CR_f77VagaQuadroVagasMarcaDesocupada(pCodEmpresa As String, pNroVaga As Integer) As Boolean
        On Error GoTo CR_Erro

        'Variáveis
        Dim msSql As String = "UPDATE CES_QL_VAGA"
        CR_f77VagaQuadroVagasMarcaDesocupada = True

        msSql &= " SET Ocupada = 0"

        msSql &= " WHERE CodEmpresa='" & VB.Replace(pCodEmpresa, "'", "''") & "'"
        msSql &= " AND NroVaga=" & pNroVaga

        HSIS.BDConexao.Execute(msSql)

CR_Sai:
        Exit Function

        'Tratamento de Erro
CR_Erro:
        Call oErr.CR_TrataErros(Err.Number, Err.Description, 0, "MarcaVagadesocupada")
        CR_f77VagaQuadroVagasMarcaDesocupada = 0
        Resume CR_Sai
    End Function

#End Region

End Class
