' Builds a filter screen for a generation run: companies, branches, areas, capacity-allocation
' groups, GPS, unions, person types and termination causes are loaded into lists, and the user
' picks a competence range, dates, a process id and one row of the grCot grid. Form_Load gives
' each helper object the shared connection and database class before any query, fills the lists,
' reads two parameter values into RubFalta and RubDedFalta, and lays out grCot. Nearly every
' selection or text change sets IdInicio back to 0, so any edit resets that state. Form_Load
' raises I_ProcGeracaoAtivo and Form_Unload lowers it, so the two must stay paired.
Option Strict Off
Option Explicit On
Imports ADODB
Partial Friend Class f77HomologNet
    Inherits VBLibrary.VB6Form


    '01.260916-->Carregando o Objeto

    '02.260916-->Novo Objeto

    Private oEstCUs As New o76EstrutExtCadastro '13/03/2015
    Private oSind As New oSindicato

    ''' <summary>
    ''' Given its connection and database class in Form_Load, like the other helper objects.
    ''' </summary>
    Private oHstFA As New oHistFerAqs ' 10/02/2019 - GLPI 2688

    'Retorno da Data de Afastamento
    Private oParFer As New oParamFerias
    '---------------------------------------

    '17/03/2015 - Array de Tratamento da Estrutura Externa
    Dim EmpSel As String = "" 'Empresas Selecionadas
    '----------------------------------------

    '   Acumuladores Parciais de Verbas Rescisórias
    Dim TbHmlg(200) As TD_HomologNetEmpregado

    Dim Buffer As String = ""
    Dim Buffer1 As String = ""
    Dim Buffer2 As String = ""
    Dim Buffer3 As String = ""
    Dim sDiretorio As String = ""
    Dim HoraChave As String = ""

    'Controle de Água - 50.018
    '09/05/2017-CA-306
    Dim lsDtCompet As String = ""
    Dim CategTrab As String = ""
    Dim tipo_inscr As String = ""
    Dim dataf As String = ""
    Dim vrOcorrencia As String = ""
    ''' <summary>
    ''' These address parts are cleared and refilled by fBuscaFilial, so they always hold the branch
    ''' from the most recent successful lookup, or empty strings after a failed one.
    ''' </summary>
    Dim rua As String = ""
    Dim numero As String = ""
    Dim complem As String = ""
    Dim bairro As String = ""
    Dim cidade As String = ""
    Dim estado As String = ""
    Dim cep As String = ""
    ''' <summary>
    ''' Set to HSIS.CodEmpresa in Form_Load.
    ''' </summary>
    Dim sListaEmp As String = ""
    Dim sCodEmp As String = ""

    '14/11/2017

    'Variavel de Instancia
    Private lsDtCompetInicial As String = "" ' Formato MM/AAAA

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        ' InitializeComponents groups the two ChkHabilitado checkboxes and the cmdPLst button into
        ' control arrays after the designer controls exist.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        ChkHabilitado = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckBox)(New VBLibrary.VB6CheckBox() {ChkHabilitado_002, ChkHabilitado_000})
        cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {cmdPLst_001})
        MyBase.ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is disposed even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        'RETORNA O CONTROLE
        Me.Icon = CR77LibView.FMDI.Icon
        Me.Top = 45
        Me.Left = 45
        SSTab1.Tab = 0
        ' Counts open generation screens; Form_Unload subtracts one, so every load must be matched
        ' by an unload.
        I_ProcGeracaoAtivo = I_ProcGeracaoAtivo + 1
        Report1 = New CRRelMgr80.CRGerenciadorRelatorios
        'TRANSFERINDO AS BASES PARA AS BDs -----------


        SetaConexao(oSind.BD)
        ' Each helper object needs the connection and database class set here before its first
        ' query.
        oSind.TipoBanco = HSIS.BDClasse

        'Histórico de Férias - 10/02/2019 - GLPI 2688
        SetaConexao(oHstFA.BD)
        oHstFA.TipoBanco = HSIS.BDClasse

        'Carga Horaria
        oQH = New o76CargaHoraria

        CRTBAR1.CR_MostraTitulo(HSIS.MostraTituloTBar)
        CRTBAR1.CR_SetBarra("0")

        ' IdInicio and iSelEmpresa start at 0, and the company list is emptied before
        ' CR_sCarregaEmpresasLstBox refills it for the current user and level.
        IdInicio = 0
        iSelEmpresa = 0
        lstEmpresa.Clear()
        'Carga inicial da tela com uma sub-rotina
        CR_sCarregaEmpresasLstBox(lstEmpresa, HSIS.UsrNome, HSIS.UsrNivel, HSIS.CodEmpresa)

        sListaFilial()
        ' Runs right after the company list is filled; when P_EmpLotac is not "000" it reads the
        ' selected companies, so with none selected it shows message 816, switches to tab 2 and
        ' leaves the area list unloaded.
        sCarregaArea(lstArea) '50.004 - DT - 199

        '22/07/2011
        sListaLotacao(0)
        sListaGPS(0)
        sCarregaSind()
        '23/08/2013
        sListaTpPess()
        sCarregaCauResc(lstCauResc)
        '50.013 Registro de Okorencia
        sAlimTags()


        '11.260916-->Não comentar este objeto
        oHmlgOcor = New o77HomologOcorr()
        SetaConexao(oHmlgOcor.BD)
        oHmlgOcor.TipoBanco = HSIS.BDClasse

        '12.260916-->Não comentar este objeto
        oHmlgTrab = New o77HomologTrab()
        SetaConexao(oHmlgTrab.BD)
        oHmlgTrab.TipoBanco = HSIS.BDClasse

        '13.260916-->Não comentar este objeto
        oHmlgHea = New o77HomologHeader()
        SetaConexao(oHmlgHea.BDConexao)
        oHmlgHea.BDClasse = HSIS.BDClasse


        '14.260916-->Não comentar este objeto
        oHmlgDet = New o77HomologDetalhe()
        SetaConexao(oHmlgDet.BDConexao)
        oHmlgDet.BDClasse = HSIS.BDClasse

        '13/03/2015 - Estrutura Extendida
        SetaConexao(oEstCUs.BD)
        oEstCUs.TipoBanco = HSIS.BDClasse
        '---------------------


        sCodEmp = HSIS.CodEmpresa
        ' The same parameter object is reused for two lookups, so its number, occurrence and
        ' TotalSet are set again before each MontaSet; a True Retorno gives 0, otherwise Valor is
        ' kept.
        With oParFer
            SetaConexao(.BD)
            .NroParametro = 4
            .NroOcorPar = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno Then
                RubFalta = 0
            Else
                RubFalta = .Valor
            End If
            .NroParametro = 13
            .NroOcorPar = 1
            .TotalSet = False
            .MontaSet()
            If .Retorno Then
                RubDedFalta = 0
            Else
                RubDedFalta = .Valor
            End If
        End With
        '02/08/2018 - DT - 16.539
        grCot.Cols = 6
        ' Row count follows the grid height, e.g. a height of 4700 gives 20 rows.
        grCot.Rows = CInt(grCot.Height / 235)
        grCot.set_FixedAlignment(0, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        grCot.set_FixedAlignment(1, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        grCot.set_FixedAlignment(2, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        grCot.set_FixedAlignment(3, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        grCot.set_FixedAlignment(4, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)
        grCot.set_FixedAlignment(5, VBLibrary.MSFlexGridLib.AlignmentSettings.flexAlignLeftBottom)

        ' Column 2 is where grCot_Click puts or removes the "X" mark.
        grCot.set_ColWidth(0, 1000)
        grCot.set_ColWidth(1, 5780)
        grCot.set_ColWidth(2, 800)
        grCot.set_ColWidth(3, 1300)
        '10/03/2016 - DT - 17.623
        grCot.set_ColWidth(4, 1300)
        grCot.set_ColWidth(5, 1000)
        '09/05/2017-CA-306
        sMontaCabec()
        Call CR77LibRelats.CR_s77SetRPreviewDim(Report1, Me.Caption)

    End Sub

    ''' <summary>
    ''' Errors are ignored so the cleanup and the counter decrement always run.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        On Error Resume Next
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        ' ARRUMANDO O DIRETÓRIO 
        ChDrive(HSIS.Drive)
        ' DESTRUINDO OBJETOS 
        dsetmte = Nothing
        dsetgrl = Nothing
        dsetgro = Nothing
        Report1 = Nothing
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        I_ProcGeracaoAtivo = I_ProcGeracaoAtivo - 1
    End Sub

    ''' <summary>
    ''' Returns True and fills the address fields when the branch exists; returns False after a
    ''' "branch not found" message or an unrecovered error.
    ''' </summary>
    Private Function fBuscaFilial(ByVal pCodEmpresa As String, ByVal pNroFilial As Short) As Boolean
        Dim LstrSql As String = ""
        Dim rs As ADODB.Recordset

        '08.06.2007-->Montando TAGs de endereço
        ' Endereco        EMP01

        On Error GoTo L1
        ' Cleared first so a missing branch or a failed read never leaves the previous branch's
        ' address behind.
        rua = ""
        numero = ""
        complem = ""
        bairro = ""
        cidade = ""
        estado = ""
        cep = ""

        ' Single quotes in the company code are doubled so it stays one string literal in the SQL.
        LstrSql = "SELECT * FROM FILIAL WHERE filCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        LstrSql = LstrSql & " AND filNroFilial = " & pNroFilial

        rs = HSIS.BDConexao.Execute(LstrSql, , 0)

        If rs.EOF Then
            VBLibrary.VB6Methods.MsgBox6("Filial inexistente no Cadastro de Filiais! HomologNet - PesquisaFilial  " & pCodEmpresa & "-" & pNroFilial, MsgBoxStyle.Critical, "Crítica")
            fBuscaFilial = False
        Else
            If Not rs.EOF Then
                ' The street begins with the description looked up for the branch's street-type
                ' code; prefixing "" turns a Null code into an empty string.
                Me.rua = oModObj.CR_fGetCodPteCarac("TPLOGRAD", "" & rs.Fields("filCodTipoLogradouro").Value, 0)

                Me.rua &= " " & rs.Fields("filEndRua").Value

                Me.numero = Trim(rs.Fields("filEndNumero").Value)

                Me.complem = Trim(rs.Fields("filEndComplem").Value)

                Me.bairro = Trim(rs.Fields("filEndBairro").Value)

                Me.cidade = Trim(rs.Fields("filEndCidade").Value)

                Me.estado = Trim(rs.Fields("filEndEstado").Value)

                Me.cep = Trim(rs.Fields("filEndCEP").Value)

            End If
            fBuscaFilial = True
        End If
L0:
        ' Also reached from the error path, where rs may never have been assigned.
        If Not (rs Is Nothing) Then rs.Close()
        rs = Nothing

        LstrSql = ""
        Exit Function
L1:
        ' A result of 4 retries the failing statement and 5 continues after it; anything else
        ' returns False and goes through the cleanup at L0.
        Select Case oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "HomologNet - PesquisaFilial " & pCodEmpresa & "-" & pNroFilial)
            Case 4 : Resume
            Case 5 : Resume Next
        End Select
        fBuscaFilial = False
        Resume L0
    End Function


    ''' <summary>
    ''' Acts only when column 0 of the clicked row has text, toggling the "X" in column 2 and then
    ''' counting marks across all rows; the count loop moves grCot.Row, so afterwards the current
    ''' row is the last one.
    ''' </summary>
    Private Sub grCot_Click() Handles grCot.Click
        Dim II As Short
        Dim cont As Short

        grCot.Col = 0
        'Trim é utilizado para retirar do grid os espaços em branco
        If Trim(grCot.Text) <> "" Then

            '===> Totaliza Cotistas Marcados
            grCot.Col = 2
            If Trim(grCot.Text) <> "" Then
                grCot.Text = ""
            Else
                grCot.CellFontBold = True
                grCot.CellForeColor = VBLibrary.VB6Support.FromOleColor6(QBColor(12))
                grCot.Text = "X"
            End If

            For II = 1 To grCot.Rows - 1
                grCot.Row = II
                grCot.Col = 2
                If grCot.Text = "X" Then
                    cont = cont + 1
                End If
            Next
            ' With a second row marked, cont is 2 and message 272 is shown, but both marks stay;
            ' with one or none, IdInicio is reset and lstColab is emptied.
            If cont > 1 Then
                Call oErr.CR_Msg(272, 16, "Crítica")
            Else
                IdInicio = 0
                lstColab.Clear()
            End If
        End If

    End Sub

    Private Sub lstArea_Click() Handles lstArea.Click

        IdInicio = 0

    End Sub


    Private Sub lstCauResc_Click() Handles lstCauResc.Click

        IdInicio = 0

    End Sub

    ''' <summary>
    ''' Besides resetting IdInicio, records that the user has touched the company list.
    ''' </summary>
    Private Sub lstEmpresa_Click() Handles lstEmpresa.Click
        iSelEmpresa = 1
        IdInicio = 0

    End Sub

    Private Sub lstFilial_Click() Handles lstFilial.Click
        IdInicio = 0


    End Sub

    Private Sub lstGPS_Click() Handles lstGPS.Click
        IdInicio = 0

    End Sub

    Private Sub lstLotac_Click() Handles lstLotac.Click
        IdInicio = 0

    End Sub

    Private Sub lstSind_Click() Handles lstSind.Click
        IdInicio = 0

    End Sub

    Private Sub lstTpPess_Click() Handles lstTpPess.Click
        IdInicio = 0

    End Sub

    ''' <summary>
    ''' Status False means nothing was picked, so only the pointer is restored; index 1 copies the
    ''' pick into txIdProc, whose Change handler then resets IdInicio, and index 0 does nothing.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        If Status = False Then
            Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        Select Case Indice
            Case 0
            Case 1
                txIdProc.Text = PL1.Retorno1
        End Select


        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
        ' Picklist errors go to the shared handler with style 16 under the "Picklist" caption.
        oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub txeCompet_GotFocus() Handles txeCompet.GotFocus

        ' The mask is applied on focus; ClipText drops the slash, so "2017/05" yields "201705" and
        ' llCompetencia 201705.
        txeCompet.Mask = "####\/##"
    End Sub
    '----- 16.540

    Private Sub txeCompet_KeyPress(ByRef KeyAscii As Short) Handles txeCompet.KeyPress

        ' KeyAscii 13 is Enter: both competence fields are updated, then the sheet search runs
        ' with them.
        If KeyAscii = 13 Then
            If txeCompet.ClipText <> "" Then
                llCompetencia = CInt(txeCompet.ClipText)
                lsDtCompet = txeCompet.ClipText
            Else
                llCompetencia = 0
                lsDtCompet = ""
            End If
            Call cmdBuscaFolhas_Click()
        End If

    End Sub

    ''' <summary>
    ''' Keeps both fields in step when the user leaves the box without pressing Enter; an empty box
    ''' sets them to 0 and "".
    ''' </summary>
    Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
        If txeCompet.ClipText <> "" Then
            llCompetencia = CInt(txeCompet.ClipText)
            lsDtCompet = txeCompet.ClipText
        Else
            llCompetencia = 0
            lsDtCompet = ""
        End If

    End Sub


    ''' <summary>
    ''' Builds EmpSel as a quoted, comma-separated company list, e.g. selected "001 - A" and "002 -
    ''' B" give '001','002', and loads the areas of those companies into pLstArea.
    ''' </summary>
    Private Sub sCarregaArea(ByRef pLstArea As VBLibrary.VB6CheckedListBox)
        On Error GoTo L1
        Dim LstrSql As String = ""
        Dim rs As Recordset
        Dim indice, i, inii As Short

        If P_EmpLotac <> "000" Then

            EmpSel = ""

            'Monta a lista de empresas selecionadas
            For inii = 0 To (lstEmpresa.ListCount - 1)
                If lstEmpresa.get_Selected(inii) Then
                    ' The code is the trimmed text before the first "-", with quotes doubled for
                    ' the SQL.
                    EmpSel &= "'" & Replace(Trim(Strings.Left(lstEmpresa.get_List(inii), InStr(1, lstEmpresa.get_List(inii), "-", CompareMethod.Binary) - 1)), "'", "''") & "',"
                End If
            Next inii

            'Valida a estrutura vazia
            If EmpSel = "" Then
                indice = oErr.CR_Msg(816, 16, "Crítica")
                SSTab1.Tab = 2
                Exit Sub
            Else
                ' Drops the trailing comma left by the loop.
                EmpSel = Strings.Left(EmpSel, VBLibrary.VB6Methods.Len6(EmpSel) - 1)
            End If
        Else
            ' With P_EmpLotac "000", only that single code is used and the area items omit the
            ' company prefix.
            EmpSel = "'" & Replace(P_EmpLotac, "'", "''") & "'"
        End If

        pLstArea.Clear()
        LstrSql = "SELECT * from CAD_AREA "
        LstrSql = LstrSql & " WHERE CodEmpresa  in (" & EmpSel & ") "
        LstrSql = LstrSql & " ORDER BY CodEmpresa, CodArea ASC"
        rs = HSIS.BDConexao.Execute(LstrSql, , 0)


        '--->Loop do Recordset
        With rs
            Do While Not .EOF
                If P_EmpLotac <> "000" Then
                    pLstArea.AddItem(.Fields("CodEmpresa").Value & " - " & Trim(.Fields("CodArea").Value) & " - " & .Fields("Denominacao").Value)

                Else
                    pLstArea.AddItem(Trim(.Fields("CodArea").Value) & " - " & .Fields("Denominacao").Value)
                End If
                rs.MoveNext()
            Loop
        End With

        'Verifica se o recordset está aberto
L0:
        If Not (rs Is Nothing) Then rs.Close()
        rs = Nothing
        Exit Sub
L1:
        ' Code 5 resumes at the next statement; any other result closes the recordset and leaves.
        i = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Carrega Áreas")
        Select Case i
            Case 5 : Resume Next
        End Select
        Resume L0

    End Sub

    ''' <summary>
    ''' Collects the codes of the selected person types into vTpPess from index 1 up, leaving index
    ''' 0 unused, e.g. two selections give vTpPess(1), vTpPess(2) and UBound 2; with none selected
    ''' UBound is 0.
    ''' </summary>
    Private Function fSelTpPess() As Object
        Dim iConta, ix As Short

        iConta = 0
        ReDim Preserve vTpPess(iConta)

        If lstTpPess.SelCount > 0 Then
            For ix = 0 To lstTpPess.ListCount - 1
                If lstTpPess.get_Selected(ix) = True Then
                    iConta = iConta + 1
                    ReDim Preserve vTpPess(iConta)
                    ' The code is the trimmed text before the first "-" of the list item.
                    vTpPess(iConta) = Trim(Mid(lstTpPess.get_List(ix), 1, InStr(lstTpPess.get_List(ix), "-", CompareMethod.Binary) - 1))
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Same scheme as fSelTpPess for termination causes, filling vCauResc from index 1 up.
    ''' </summary>
    Private Function fSelCauResc() As Object
        Dim iConta, ix As Short

        iConta = 0
        ReDim Preserve vCauResc(iConta)

        If lstCauResc.SelCount > 0 Then
            For ix = 0 To lstCauResc.ListCount - 1
                If lstCauResc.get_Selected(ix) = True Then
                    iConta = iConta + 1
                    ReDim Preserve vCauResc(iConta)
                    vCauResc(iConta) = Trim(Mid(lstCauResc.get_List(ix), 1, InStr(lstCauResc.get_List(ix), "-", CompareMethod.Binary) - 1))
                End If
            Next
        End If
    End Function

    Private Sub txeCompetInicial_GotFocus() Handles txeCompetInicial.GotFocus

        txeCompetInicial.Mask = "####\/##"
    End Sub

    Private Sub txeCompetInicial_KeyPress(ByRef KeyAscii As Short) Handles txeCompetInicial.KeyPress

        ' Unlike txeCompet, Enter here only stores the initial competence and does not start a
        ' search.
        If KeyAscii = 13 Then
            If txeCompetInicial.ClipText <> "" Then
                llCompetenciaInicial = CInt(txeCompetInicial.ClipText)
                lsDtCompetInicial = txeCompetInicial.ClipText
            Else
                llCompetenciaInicial = 0
                lsDtCompetInicial = ""
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same update as on Enter, so the initial competence is current even when focus just moves on.
    ''' </summary>
    Private Sub txeCompetInicial_LostFocus() Handles txeCompetInicial.LostFocus

        If txeCompetInicial.ClipText <> "" Then
            llCompetenciaInicial = CInt(txeCompetInicial.ClipText)
            lsDtCompetInicial = txeCompetInicial.ClipText
        Else
            llCompetenciaInicial = 0
            lsDtCompetInicial = ""
        End If

    End Sub

    Private Sub txeDataFinal_Change() Handles txeDataFinal.Change

        IdInicio = 0

    End Sub

    Private Sub txeDataInicio_Change() Handles txeDataInicio.Change

        IdInicio = 0

    End Sub


    ''' <summary>
    ''' Also fires when PL1_Change writes the picked id, so a picklist choice resets IdInicio too.
    ''' </summary>
    Private Sub txIdProc_Change() Handles txIdProc.Change

        IdInicio = 0

    End Sub

End Class
