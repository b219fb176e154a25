' Shows an already generated remuneration event on the screen and totals financial-record amounts
' for a person by rubric group and subgroup. Setting CR_IdEvento stores the event id. Each
' activation of the form then reads that event's row from ESO_S1200_REMUN into the competence box
' and the list, and disables four buttons. The two lookup functions build SQL that sums
' finValorMonetario from FICHAFINANC_DETALHE joined to GRUPAMENTO_RUBRICA. The sum is limited to
' the payrolls held in the parallel payroll arrays from index 1 upward, and is returned through a
' ByRef argument, with True on success.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class f77ESOS1200RemunRGPS
    Inherits VBLibrary.VB6Form

    'Objeto para gerenciar os Resumos de processamento
    Dim oResumo As CRResMgr80.CRGerenciadorResumos
    'Objeto com os parâmetros do Cálculo
    ''' <summary>
    ''' vtCodFolha, vtCompetFolha, vtDtInicVigencia, vtDtFimVigencia, vtTpFol and vtCaracFolha are
    ''' parallel. The same index describes one selected payroll.
    ''' </summary>
    Dim vtCodFolha() As String
    Dim vtCompetFolha() As Integer
    Dim vtDtInicVigencia() As Object
    Dim vtDtFimVigencia() As Object
    Dim vtTpFol() As Short
    Dim vtCaracFolha() As Short
    Dim iGrpRubMVinc As Short
    Dim iCmpUsrMVinc As Short
    Dim iMetodoRateio As Short
    Dim FolhaAberta As Boolean
    Dim idUtlFichaRateio As Short
    Dim X As Short
    Dim iExclGeracao As Boolean
    Dim vtESTipoCategoria() As TD_ESTipoCategoria
    Dim vtESTipoVinculo() As TD_ESTipoVinculo
    Dim iFilialResp As Short
    Dim idEvExcl As Boolean
    Dim dtIniValidade As Object
    Dim iTipoMatricula As Short
    Dim idRubDiasTrabCI As Short
    Dim idRubDiasTrabAv As Short
    Dim lCompetIniVal As Integer
    Dim iOrigLotacTrib As Short

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public opTpApur As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)

    'Declarar uma Propriedade para o elemento da Tela Id do Evento 
    WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            ' Only stores the id; the load happens in Form_Activate, so the id must be set before
            ' the form is activated.
            midEvento = Value
        End Set
    End Property

    'Carregar a tabela de identificação automaticamente toda vez que inicia a tela
    Private Sub Form_Activate() Handles Me.Activate
        ' Runs on every activation, so the screen is refilled from the database each time the form
        ' is activated while an id is set; an empty id leaves the controls untouched.
        If midEvento <> "" Then
            sCarregaTelaId()
        End If
    End Sub

    'Carregar a tabela de identificação automaticamente toda vez que inicia a tela
    Private Sub sCarregaTelaId()
        Dim sSql As String

        sSql = ""
        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_S1200_REMUN"
        ' Single quotes in the id are doubled so the value stays inside the SQL string literal.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        Dim rsRecordSet As ADODB.Recordset
        rsRecordSet = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        ' When no row matches, nothing on the screen changes; only the first row returned is used.
        If Not rsRecordSet.EOF Then
            txeCompet.Text = rsRecordSet.Fields("Competencia").Value
            lstLista.Clear()
            ' The list is reduced to one entry made of generation date, generation time and branch
            ' number, e.g. branch 12 shows as 0012 under the 000# mask.
            lstLista.AddItem(rsRecordSet.Fields("DataGeracao").Value & " - " & rsRecordSet.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(rsRecordSet.Fields("NroFilial").Value, "000#", 0, 0), True)
            lstLista.Selected(0) = True
            ' Nothing shown here enables these buttons again for this form instance.
            cmdOutrosVinc.Enabled = False
            cmdProcJud.Enabled = False
            cmdRemPerApur.Enabled = False
            cmdRemPerAnt.Enabled = False

        End If
        ' The recordset is closed whether or not a row was found.
        rsRecordSet.Close()
        rsRecordSet = Nothing

    End Sub

    ''' <summary>
    ''' Sums finValorMonetario for one person, competence, group and subgroup across the selected
    ''' payrolls and hands the sum back in pVlrSG; returns True on success and False after an error,
    ''' which CR_TrataErros reports.
    ''' </summary>
    Private Function fBuscaVlrSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean
        Dim sSQLII As String
        Dim vlOrigem As Double
        Dim rsTmp As ADODB.Recordset
        Dim i As Short

        On Error GoTo L_Erro

        ' Zeroed first so callers get 0 when no value is found or an error occurs before the sum
        ' is read.
        pVlrSG = 0

        sSQLII = "SELECT  sum(finValorMonetario)  AS VLR"
        sSQLII = sSQLII & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        sSQLII = sSQLII & " WHERE finCodPessoa=" & pCodPessoa
        sSQLII = sSQLII & " AND finDataCompet =" & pCompet
        sSQLII = sSQLII & " AND grrCodGrupo = " & pGrupo
        sSQLII = sSQLII & " AND grrCodigoRubrica = finCodigoRubrica"
        sSQLII = sSQLII & " AND grrCodSubGrupo = " & pSubGrupo

        ' Index 0 of the payroll arrays is never read; when the upper bound is 0 the loop does not
        ' run and no payroll filter is added, so every payroll of that competence counts.
        For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If i = 1 Then
                ' Type 2 payrolls match by code and characteristic only, others also by exact
                ' start and end validity dates; for type 1 code A then type 2 code B the filter
                ' becomes AND ((finTipoFolhaSecund = 'A' AND finDtInicVigencia = ... AND
                ' finDtFimVigencia = ... AND finCaracFolha = c1) OR (finTipoFolhaSecund = 'B' AND
                ' finCaracFolha = c2)).
                If vtTpFol(i) <> 2 Then
                    sSQLII = sSQLII & " AND (" &
                        "(finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") &
                        "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) &
                        " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) &
                        " AND finCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    sSQLII = sSQLII & " AND (" &
                        "(finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") &
                                "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            Else
                If vtTpFol(i) <> 2 Then
                    sSQLII = sSQLII & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") &
                        "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) &
                        " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) &
                        " AND finCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    sSQLII = sSQLII & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") &
                        "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            End If
        Next
        ' The first clause opens two parentheses and closes one, so this closes the outer OR
        ' group; the condition matches exactly the cases where the loop ran.
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSQLII = sSQLII & ") "
        End If

        'Abre o recordset
        rsTmp = CR77LibLogin.HSIS.BDConexao.Execute(sSQLII)
        'Verifica se achou registro
        If rsTmp.EOF = False Then
            'Se achou passa o valor pra variável
            vlOrigem = 0
            ' SUM over no matching rows yields one row holding NULL, which leaves the total at 0.
            If Not VBLibrary.VB6VariantMethods.IsNull6(rsTmp.Fields("Vlr").Value) Then
                vlOrigem = CR77Lib.oLib.CR_fFormataValor(CStr(rsTmp.Fields("Vlr").Value))
            End If
            pVlrSG = vlOrigem
        End If

        fBuscaVlrSubGrupo = True
' Both the normal path and the error path reach this cleanup; rsTmp is Nothing if the error
' happened before Execute returned.
L_FimBusca:
        'Vai liberar o Recordset
        If rsTmp IsNot Nothing Then
            rsTmp.Close()
        End If
        rsTmp = Nothing

        Exit Function

L_Erro:
        ' Resume then clears the error and continues at cleanup, so the recordset is released and
        ' the function returns False.
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorSubGrupo")
        fBuscaVlrSubGrupo = False

        Resume L_FimBusca

    End Function

    ''' <summary>
    ''' Same total as fBuscaVlrSubGrupo, but first narrowed to the payroll type, secondary type,
    ''' start validity date and characteristic given as parameters; the selected-payroll group is
    ''' then added with AND, so a row must satisfy both.
    ''' </summary>
    Private Function fBuscaVlrEspSubGrupo(ByVal pCodPessoa As Integer, ByVal pCompet As Integer, ByVal pTipoFolha As String, ByVal pTipoFolhaSecund As String, ByVal pDtInicVig As Object, ByVal pCaracFolha As Short, ByVal pGrupo As Integer, ByVal pSubGrupo As Integer, ByRef pVlrSG As Object) As Boolean

        Dim sSQLII As String
        Dim vlOrigem As Double
        Dim rsTmp As ADODB.Recordset
        Dim i As Short


        On Error GoTo L_Erro

        pVlrSG = 0

        sSQLII = "SELECT  sum(finValorMonetario)  AS VLR"
        sSQLII = sSQLII & " FROM FICHAFINANC_DETALHE,GRUPAMENTO_RUBRICA"
        sSQLII = sSQLII & " WHERE finCodPessoa=" & pCodPessoa
        sSQLII = sSQLII & " AND finDataCompet =" & pCompet
        sSQLII = sSQLII & " AND finTipoFolha = '" & Replace(pTipoFolha, "'", "''") & "'"
        sSQLII = sSQLII & " AND finTipoFolhaSecund = '" & Replace(pTipoFolhaSecund, "'", "''") & "'"
        ' The date literal's format is chosen by CR_FormatData from the database class in
        ' HSIS.BDClasse.
        sSQLII = sSQLII & " AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(pDtInicVig, CR77LibLogin.HSIS.BDClasse)
        sSQLII = sSQLII & " AND finCaracFolha = " & pCaracFolha
        sSQLII = sSQLII & " AND grrCodGrupo = " & pGrupo
        sSQLII = sSQLII & " AND grrCodigoRubrica = finCodigoRubrica"
        sSQLII = sSQLII & " AND grrCodSubGrupo = " & pSubGrupo

        ' Builds the same filter as fBuscaVlrSubGrupo; when the loop runs and pTipoFolhaSecund is
        ' not among the selected codes, no row can match and the total stays 0.
        For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1)
            If i = 1 Then
                If vtTpFol(i) <> 2 Then
                    sSQLII = sSQLII & " AND (" &
                        "(finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") &
                        "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) &
                        " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) &
                        " AND finCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    sSQLII = sSQLII & " AND (" &
                        "(finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") &
                                "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            Else
                If vtTpFol(i) <> 2 Then
                    sSQLII = sSQLII & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") &
                        "' AND finDtInicVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtInicVigencia(i), CR77LibLogin.HSIS.BDClasse) &
                        " AND finDtFimVigencia = " & CR77Lib.oLib.CR_FormatData(vtDtFimVigencia(i), CR77LibLogin.HSIS.BDClasse) &
                        " AND finCaracFolha = " & vtCaracFolha(i) & ")"
                Else
                    sSQLII = sSQLII & " OR (finTipoFolhaSecund = '" & Replace(vtCodFolha(i), "'", "''") &
                        "' AND finCaracFolha = " & vtCaracFolha(i) & ")"
                End If
            End If
        Next
        If VBLibrary.VB6ArrayMethods.UBound6(vtCodFolha, 1) > 0 Then
            sSQLII = sSQLII & ") "
        End If

        'Abre o recordset
        rsTmp = CR77LibLogin.HSIS.BDConexao.Execute(sSQLII)
        'Verifica se achou registro
        If rsTmp.EOF = False Then
            'Se achou passa o valor pra variável
            vlOrigem = 0
            If Not VBLibrary.VB6VariantMethods.IsNull6(rsTmp.Fields("Vlr").Value) Then
                vlOrigem = CR77Lib.oLib.CR_fFormataValor(CStr(rsTmp.Fields("Vlr").Value))
            End If
            pVlrSG = vlOrigem
        End If

        fBuscaVlrEspSubGrupo = True
L_FimBusca:

        'Vai liberar o Recordset
        If rsTmp IsNot Nothing Then
            rsTmp.Close()
        End If
        rsTmp = Nothing

        Exit Function

L_Erro:
        ' The reported routine name lets the error message identify this lookup; the function then
        ' returns False with pVlrSG still 0 unless the sum was already read.
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaValorEspSubGrupo")
        fBuscaVlrEspSubGrupo = False
        Resume L_FimBusca
        Resume

    End Function

End Class
