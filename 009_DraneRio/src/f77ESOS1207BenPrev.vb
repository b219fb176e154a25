' Backs a form that looks up payroll financial totals and reloads a previously generated eSocial
' S-1207 event onto the screen. Setting CR_IdEvento stores an event id, and the next Activate
' event uses it to read the event row and pre-select the matching entries in lstLista. The
' subgroup query functions sum monetary values of a person's financial records for one competence
' and one rubric group/subgroup. They also limit the records to the payroll set held in the shared
' parallel arrays vtCodFolha, vtTpFol, vtDtInicVigencia, vtDtFimVigencia and vtCaracFolha, so
' those arrays must be filled before either function is called. fBuscaRubEsp reads the reference
' value of a single rubric.
Option Strict Off
Option Explicit On

Imports ADODB
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS1207BenPrev
    Inherits VBLibrary.VB6Form
    '-----------------------------------------------------------
    Private oResumo As CRResMgr80.CRGerenciadorResumos

    '-- Parametros selecionados/formatados para passagem para os Reports
    Private FolhaAberta As Boolean

    '-- Variável de Passo da Transação
    Private X As Short
    Private iExclGeracao As Boolean

    '/// Usuário em relação as Empresas
    Private vtESTipoCategoria() As TD_ESTipoCategoria
    Private vtESTipoVinculo() As TD_ESTipoVinculo
    Private iFilialResp As Short

    Private idEvExcl As Boolean
    Private dtIniValidade As Object

    Private iTipoMatricula As Short
    Private lCompetIniVal As Integer
    '/// Armazena o id do Evento (TBC)

    Dim vtCodFolha() As String
    Dim vtCompetFolha() As Integer
    ''' <summary>
    ''' These are parallel arrays together with vtCodFolha, vtTpFol and vtCaracFolha. The subgroup
    ''' queries read them from index 1 up to the upper bound of vtCodFolha, so index 0 is never used
    ''' there.
    ''' </summary>
    Dim vtDtInicVigencia() As Object
    Dim vtDtFimVigencia() As Object
    ''' <summary>
    ''' An entry whose value here is 2 matches records by secondary payroll type and characteristic
    ''' only, ignoring the validity dates.
    ''' </summary>
    Dim vtTpFol() As Short
    Dim vtCaracFolha() As Short

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public opTpApur As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)

    '/// Método para o Estado da Validação do Tabelamento
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            ' The id is only kept here; it takes effect on the next Activate event, which consumes
            ' it.
            midEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' Clearing midEvento after loading makes the reload happen once per assignment instead of on
    ''' every reactivation of the form.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate
        '//Inseridos - Geração ESOCIAL
        If midEvento <> "" Then
            sCarregaTelaId()
            midEvento = ""
        End If
    End Sub

    ''' <summary>
    ''' Only the first returned row is used. When the id has no row, the screen is left unchanged,
    ''' though the recordset is still closed.
    ''' </summary>
    Private Sub sCarregaTelaId()
        Dim sSQL As String
        Dim rs As Recordset
        Dim i As Integer

        '///Novo código
        sSQL = ""
        sSQL = sSQL & " SELECT *"
        sSQL = sSQL & " FROM ESO_S1207_BEN_PREV"
        ' Single quotes in the id are doubled so the value stays inside the SQL string literal.
        sSQL = sSQL & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        rs = HSIS.BDConexao.Execute(sSQL)

        If Not rs.EOF Then
            With oEsoS1207BnPrv
                txeCompet.Text = rs.Fields("Competencia").Value
                For i = 0 To lstLista.ListCount - 1
                    ' Each list entry is matched by text position: characters 1 to 10 are
                    ' converted to a date and compared with DataGeracao, characters 14 to 21 are
                    ' compared as text with HoraGeracao, and characters 25 to 28 go through Val
                    ' and are compared with NroFilial. Several entries can end up selected, and
                    ' entries selected earlier are not cleared.
                    If VBLibrary.VB6Methods.CDate6(Strings.Left(lstLista.List(i), 10)) = rs.Fields("DataGeracao").Value AndAlso Mid(lstLista.List(i), 14, 8) = rs.Fields("HoraGeracao").Value AndAlso Val(Mid(lstLista.List(i), 25, 4)) = rs.Fields("NroFilial").Value Then
                        lstLista.Selected(i) = True
                    End If
                Next
            End With
        End If
        rs.Close()
        rs = Nothing

    End Sub

    ''' <summary>
    ''' Returns True when the query ran. The total goes to pVlrSG, which is 0 when no financial
    ''' record matches.
    ''' </summary>
    Private Function fBuscaVlrSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
        '---------------------------------------------
        'FUNÇÃO.....: fBuscaVlrSubGrupo
        'FINALIDADE.: Função Genérica para consulta de total de subgrupo
        'ENTRADA....: Matricula - Código da Matricula do Funcionário
        '             Compet - Competência para Pesquisa
        '             pGrupo - Código do Grupo
        '             pSubGrupo - Código do Subgrupo
        'SAIDA......: Valor apurado para o grupo/subgrupo
        'RETORNO....: Codigo de erro da inclusão (sucesso:true; falha:false)
        '----
        'ALTERAÇÕES: INICIAIS
        '---------------------------------------------
        Dim sSql As String = ""
        Dim lColuna As Short

        Dim idValSG As Double

        On Error GoTo L_fBuscaVlrSubGrupo_Erro

        ' pVlrSG is reset before any query, so a caller that ignores a False result still reads 0
        ' when the error happens before the value is assigned.
        pVlrSG = 0
        sSql = "SELECT  sum(finValorMonetario)  AS VLR"
        sSql = sSql & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        sSql = sSql & " WHERE finCodPessoa=" & pCodPessoa
        sSql = sSql & " AND finDataCompet =" & pCompet
        sSql = sSql & " AND grrCodGrupo = " & pGrupo
        ' This joins each financial record to its rubric grouping so the group and subgroup
        ' filters apply.
        sSql = sSql & " AND grrCodigoRubrica = finCodigoRubrica"
        sSql = sSql & " AND grrCodSubGrupo = " & pSubGrupo

        ' This builds one parenthesised condition per payroll entry. The first entry opens the
        ' clause with AND (( and each later entry adds OR (.
        For lColuna = 1 To VBLibrary.VB6ArrayMethods.UBound6(Me.vtCodFolha, 1)
            'Nova Ficha criada a partir do Reajuste (forçada)
            If lColuna = 1 Then
                ' Entries of type other than 2 must also match both validity dates exactly.
                If Me.vtTpFol(lColuna) <> 2 Then
                    sSql = sSql & " AND ((finTipoFolhaSecund = '" & Replace(Me.vtCodFolha(lColuna), "'", "''") & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(Me.vtDtInicVigencia(lColuna), HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(Me.vtDtFimVigencia(lColuna), HSIS.BDClasse) & " AND finCaracFolha = " & Me.vtCaracFolha(lColuna) & ")"
                Else
                    sSql = sSql & " AND ((finTipoFolhaSecund = '" & Replace(Me.vtCodFolha(lColuna), "'", "''") & "' AND finCaracFolha = " & Me.vtCaracFolha(lColuna) & ")"
                End If
            Else
                If Me.vtTpFol(lColuna) <> 2 Then
                    sSql = sSql & " OR (finTipoFolhaSecund = '" & Replace(Me.vtCodFolha(lColuna), "'", "''") & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(Me.vtDtInicVigencia(lColuna), HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(Me.vtDtFimVigencia(lColuna), HSIS.BDClasse) & " AND finCaracFolha = " & Me.vtCaracFolha(lColuna) & ")"
                Else
                    sSql = sSql & " OR (finTipoFolhaSecund = '" & Replace(Me.vtCodFolha(lColuna), "'", "''") & "' AND finCaracFolha = " & Me.vtCaracFolha(lColuna) & ")"
                End If
            End If
        Next lColuna
        ' For example, with entries 1 and 2 the clause becomes AND ((cond1) OR (cond2)), which
        ' closes the outer bracket. When the upper bound is 0, no payroll filter is added and
        ' every payroll of the competence counts.
        If VBLibrary.VB6ArrayMethods.UBound6(Me.vtCodFolha, 1) > 0 Then sSql = sSql & ") "

        Dim rs As Recordset
        rs = HSIS.BDConexao.Execute(sSql)
        If Not rs.EOF Then
            idValSG = 0
            ' SUM returns NULL when no rows match, so the value stays 0 in that case.
            If Not (VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("Vlr").Value)) Then
                idValSG = CR77Lib.oLib.CR_fFormataValor(rs.Fields("Vlr").Value)
            End If
            pVlrSG = idValSG
        End If
        fBuscaVlrSubGrupo = True

' Both success and error paths end here. The check guards the case where the error happened before
' the recordset was assigned.
L_fBuscaVlrSubGrupo_Exit:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected.
        rs = Nothing
        Exit Function

L_fBuscaVlrSubGrupo_Erro:
        ' The error is reported through the shared handler and the function returns False instead
        ' of raising.
        CR77Lib.oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "BuscaValorSubGrupo")
        fBuscaVlrSubGrupo = False
        Resume L_fBuscaVlrSubGrupo_Exit

    End Function

    ''' <summary>
    ''' This works like fBuscaVlrSubGrupo but first narrows the records to one specific payroll,
    ''' given by its type, secondary type, start date and characteristic.
    ''' </summary>
    Private Function fBuscaVlrEspSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pTipoFolha As String, ByVal pTipoFolhaSecund As String, ByVal pDtInicVig As Object, ByVal pCaracFolha As Short, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
        '---------------------------------------------
        'FUNÇÃO.....: fBuscaVlrEspSubGrupo
        'FINALIDADE.: Função Genérica para consulta de total de subgrupo
        'ENTRADA....: Matricula - Código da Matricula do Funcionário
        '             Compet - Competência para Pesquisa
        '             pGrupo - Código do Grupo
        '             pSubGrupo - Código do Subgrupo
        'SAIDA......: Valor apurado para o grupo/subgrupo
        'RETORNO....: Codigo de erro da inclusão (sucesso:true; falha:false)
        '----
        'ALTERAÇÕES: INICIAIS
        '---------------------------------------------
        Dim sSql As String = ""
        Dim lColuna As Short

        Dim idValSG As Double

        On Error GoTo L_fBuscaVlrEspSubGrupo_Erro

        pVlrSG = 0
        sSql = "SELECT  sum(finValorMonetario)  AS VLR"
        sSql = sSql & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        sSql = sSql & " WHERE finCodPessoa=" & pCodPessoa
        sSql = sSql & " AND finDataCompet =" & pCompet
        sSql = sSql & " AND finTipoFolha = '" & Replace(pTipoFolha, "'", "''") & "'"
        ' This condition is combined by AND with the shared payroll clause added below, so a
        ' record counts only if pTipoFolhaSecund also matches one of the array entries. Otherwise
        ' the total is 0.
        sSql = sSql & " AND finTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"
        sSql = sSql & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(pDtInicVig, HSIS.BDClasse)
        sSql = sSql & " AND finCaracFolha = " & pCaracFolha
        sSql = sSql & " AND grrCodGrupo = " & pGrupo
        '//SQL Validated
        sSql = sSql & " AND grrCodigoRubrica = finCodigoRubrica"
        sSql = sSql & " AND grrCodSubGrupo = " & pSubGrupo

        ' The clause built here is the same as in fBuscaVlrSubGrupo. A change to one must be
        ' repeated in the other to keep the two totals consistent.
        For lColuna = 1 To VBLibrary.VB6ArrayMethods.UBound6(Me.vtCodFolha, 1)
            'Nova Ficha criada a partir do Reajuste (forçada)
            If lColuna = 1 Then
                If Me.vtTpFol(lColuna) <> 2 Then
                    sSql = sSql & " AND ((finTipoFolhaSecund = '" & Replace(Me.vtCodFolha(lColuna), "'", "''") & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(Me.vtDtInicVigencia(lColuna), HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(Me.vtDtFimVigencia(lColuna), HSIS.BDClasse) & " AND finCaracFolha = " & Me.vtCaracFolha(lColuna) & ")"
                Else
                    sSql = sSql & " AND ((finTipoFolhaSecund = '" & Replace(Me.vtCodFolha(lColuna), "'", "''") & "' AND finCaracFolha = " & Me.vtCaracFolha(lColuna) & ")"
                End If
            Else
                If Me.vtTpFol(lColuna) <> 2 Then
                    sSql = sSql & " OR (finTipoFolhaSecund = '" & Replace(Me.vtCodFolha(lColuna), "'", "''") & "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(Me.vtDtInicVigencia(lColuna), HSIS.BDClasse) & " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(Me.vtDtFimVigencia(lColuna), HSIS.BDClasse) & " AND finCaracFolha = " & Me.vtCaracFolha(lColuna) & ")"
                Else
                    sSql = sSql & " OR (finTipoFolhaSecund = '" & Replace(Me.vtCodFolha(lColuna), "'", "''") & "' AND finCaracFolha = " & Me.vtCaracFolha(lColuna) & ")"
                End If
            End If
        Next lColuna
        If VBLibrary.VB6ArrayMethods.UBound6(Me.vtCodFolha, 1) > 0 Then sSql = sSql & ") "

        Dim rs As Recordset
        rs = HSIS.BDConexao.Execute(sSql)
        If Not rs.EOF Then
            idValSG = 0
            If Not (VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("Vlr").Value)) Then
                idValSG = CR77Lib.oLib.CR_fFormataValor(rs.Fields("Vlr").Value)
            End If
            pVlrSG = idValSG
        End If
        fBuscaVlrEspSubGrupo = True

L_fBuscaVlrEspSubGrupo_Exit:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        'UPGRADE_NOTE: Object rs may not be destroyed until it is garbage collected.
        rs = Nothing
        Exit Function

L_fBuscaVlrEspSubGrupo_Erro:
        CR77Lib.oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "BuscaValorEspSubGrupo")
        fBuscaVlrEspSubGrupo = False
        Resume L_fBuscaVlrEspSubGrupo_Exit
        Resume

    End Function

    ''' <summary>
    ''' Returns True only when the rubric exists for the person and competence, placing its
    ''' reference value in pQtdDias. Otherwise pQtdDias stays 0.
    ''' </summary>
    Public Function fBuscaRubEsp(ByVal pCodPess As Integer, ByVal pCompet As Integer, ByVal pCodRub As Short, ByVal pRefVal As Short, ByRef pQtdDias As Short) As Boolean

        On Error GoTo L_fBuscaRubEsp_Erro

        Dim rs As Recordset
        Dim sSql As String

        sSql = "SELECT finValorReferencia"
        fBuscaRubEsp = False
        pQtdDias = 0

        sSql = sSql & " FROM FICHAFINANC_DETALHE WHERE "
        sSql = sSql & " finCodPessoa=" & pCodPess
        sSql = sSql & " AND finDataCompet = " & pCompet
        sSql = sSql & " AND finCodigoRubrica = " & pCodRub
        ' Ordering by start date makes the earliest validity period's record the one read when
        ' several exist.
        sSql = sSql & " ORDER BY finDtInicVigencia ASC"

        rs = HSIS.BDConexao.Execute(sSql)

        If Not rs.EOF Then
            ' The reference value is assigned to a Short, so a fractional value is converted on
            ' assignment, and a value outside the Short range raises an error that sends the
            ' function to its handler.
            pQtdDias = rs.Fields("finValorReferencia").Value
            fBuscaRubEsp = True
        End If

L_fBuscaRubEsp_Exit:
        If Not rs Is Nothing Then
            rs.Close()
        End If
        rs = Nothing
        Exit Function

L_fBuscaRubEsp_Erro:
        ' Unlike the subgroup functions, this handler reports Err.Description, and it also returns
        ' False.
        CR77Lib.oErr.CR_TrataErros(Err().Number, Err.Description, 0, "Busca Rub. Específica")
        fBuscaRubEsp = False
        Resume L_fBuscaRubEsp_Exit

    End Function

End Class
