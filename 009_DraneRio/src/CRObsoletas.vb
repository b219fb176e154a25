' Shared helpers and module-wide globals for company, branch and person-type pickers, report
' settings and external registration records. The loaders build SQL from user and company values,
' run it on the shared connection CR77LibLogin.HSIS.BDConexao, and fill list or combo boxes with
' text such as "code - name". The CR_sSet... routines then find an entry by parsing that text
' back. Failures go through CR77Lib.oErr or a message box. Registry helpers read and write values
' under the current user's key for the running HSIS.VERSAO.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VisualBasic6_Support

Module CRObsoletas
    
    Public Const CT_NORMAL As Short = 0
    Public Const CT_INCLUSAO As Short = 1
    Public Const CT_TAB_VAZIA As Short = 2
    Public Const CT_SALVA As Short = 3
    Public Const CT_CANCELA As Short = 4

    Public Const BT_OK As Short = 0
    Public Const BT_INCLUI As Short = 1
    Public Const BT_EXCLUI As Short = 2
    Public Const BT_CANCELA As Short = 3
    Public Const BT_SALVA As Short = 4
    Public Const BT_IMPRIME As Short = 5

    Public RL_iNroLinPag As Short
    Public RL_iNroColunas As Short
    Public RL_iLinAtual As Short

    Public QL As TD_QdroLotacao
    Public CPes As TD_CadPesStatus

    Public I_iErroRT As Short
    Public I_MaqRTErro As Short
    Public I_fCampoSalario As Boolean
    Public I_fExecMonitor As Boolean
    Public P_tbsParGbl4 As Short
    Public I_fTpDlg As Short
    Public I_iRITipo As Short

    Public I_HS As TD_RegHistSal
    Public I_sTpBanco As String = "" 'Tipo do banco: SQL Server, Oracle, Access
    Public I_sDbNmAux As String = ""
    Public I_sUsrSenha As String = ""
    Public I_sEsquema As String = ""
    Public I_sOperExec As String = ""
    Public I_sArqImpSufix As String = ""
    Public I_sErrFile As String = ""
    Public I_sOpenPath As String = ""
    Public I_sOpenNome As String = ""
    Public I_sPtrDlg As String = ""
    Public P_sParEmp500 As String = ""

    ''' <summary>
    ''' Saves one external registration record through oMatrExterna, including the last situation
    ''' taken from MT. Returns 0 when Salva reports Retorno 0, and 1 when Retorno is nonzero or any
    ''' runtime error occurs. The error handler reports the error before returning. The object's
    ''' connection and bank type are set before any field, so Salva runs against the logged-in
    ''' database.
    ''' </summary>
    Public Function CR_fIncluiMatricExt_UltSit(ByRef MT As TD_MatrExterna) As Short
        On Error GoTo CR_fIncluiMatricExt_UltSit_Err

        Dim oMatrExt As New oMatrExterna
        With oMatrExt
            CR77LibLogin.SetaConexao(.BD)
            .TipoBanco = CR77LibLogin.HSIS.BDClasse

            .CodEmpresa = MT.CodEmp
            .NroFilialChave = MT.FilChave
            .NroFilial = MT.Filial
            .CodAgrupMatr = MT.Agrup
            .Candidato = MT.Cand
            .NroMatrExterno = MT.NroMatr
            .CodPessoa = MT.CodPessoa
            .NomeExtenso = Trim(MT.Nome)
            .UltSituacao = MT.UltSituacao

            .Salva()

            If .Retorno <> 0 Then
                CR_fIncluiMatricExt_UltSit = 1
            Else
                CR_fIncluiMatricExt_UltSit = 0
            End If
        End With

CR_fIncluiMatricExt_UltSit_Sai:
        Exit Function

CR_fIncluiMatricExt_UltSit_Err:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Matrícula")
        CR_fIncluiMatricExt_UltSit = 1
        Resume CR_fIncluiMatricExt_UltSit_Sai

    End Function


    ''' <summary>
    ''' The user ID is upper-cased and its quotes are doubled before it is embedded. Companies whose
    ''' empReserva is '1' are always left out.
    ''' </summary>
    Public Sub CR_sCarregaEmpresasLstBox(ByRef pLstEmp As VB6CheckedListBox, ByVal pUsrID As String, ByVal pUsrNivel As Short, ByVal pCdEmp As String)
        ' --------------------------------------------------------
        '   Carrega o listbox com as empresa(s) se for
        ' superusuário coloca todas senão só do perfil
        ' ----------------------------------------------------------------------
        On Error GoTo CR_sCarregaEmpresasLstBox_Err

        Dim sSql As String
        Dim rRs As ADODB.Recordset
        Dim iLinha As Short

        pLstEmp.Clear()

        ' Stays 0 when pCdEmp matches no row, so the first company ends up selected. For example,
        ' with rows 01, 02, 03 and pCdEmp "02", iLinha becomes 1.
        iLinha = 0

        sSql = "SELECT DISTINCT E.empCodEmpresa,E.empRazaoSocial "
        ' A level above 0 limits the list to companies reachable through the user's profiles. The
        ' branch ends with " AND " and the else branch ends with "WHERE", so the shared empReserva
        ' filter appended next completes either form.
        If pUsrNivel > 0 Then
            sSql = sSql + " FROM EMPRESA E,SIS_PERFIL_EMPRESA PE"
            sSql = sSql + " WHERE E.empCodEmpresa = PE.CodEmpresa "
            sSql = sSql + " AND PE.CodPerfil IN "
            sSql = sSql + " (SELECT UP.CodPerfil FROM SIS_USUARIO_PERFIL UP"
            sSql = sSql + " WHERE UP.CodUsuario='" + Replace(UCase(pUsrID), "'", "''") + "') AND "
        Else
            sSql = sSql + " FROM EMPRESA E WHERE"
        End If
        sSql = sSql + " (E.empReserva Is Null Or E.empReserva <> '1')"
        sSql = sSql + " ORDER BY E.empCodEmpresa ASC"

        rRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        ' An empty result shows message 519 and leaves the list cleared with nothing selected.
        If rRs.EOF Then
            Call CR77Lib.oErr.CR_Msg(519, vbCritical, "Empresas")
        Else
            Do While rRs.EOF = False
                Call pLstEmp.AddItem(rRs.Fields("EmpCodEmpresa").Value & " - " & rRs.Fields("empRazaoSocial").Value)
                If rRs.Fields("EmpCodEmpresa").Value = pCdEmp Then
                    iLinha = pLstEmp.NewIndex
                End If
                rRs.MoveNext()
            Loop

            pLstEmp.set_Selected(iLinha, True)
        End If

CR_sCarregaEmpresasLstBox_Sai:
        ' The cleanup label is reached on both the normal and the error path, so the recordset is
        ' closed either way. The Nothing check covers the case where Execute failed before rRs was
        ' set.
        If Not rRs Is Nothing Then
            rRs.Close()
        End If
        rRs = Nothing

        Exit Sub

CR_sCarregaEmpresasLstBox_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Carga das Empresas", 0)
        Resume CR_sCarregaEmpresasLstBox_Sai

    End Sub


    ''' <summary>
    ''' Profile filtering applies only when both the user level is above 0 and CR_TipoRestricao is
    ''' above 1. Otherwise every enabled branch of the given companies is listed. Only branches
    ''' whose filHabilitado is 0 or null are included.
    ''' </summary>
    Public Sub CR_sCarregaFiliaisLstBox(ByRef pLstFil As VB6CheckedListBox, ByVal pUsrID As String, ByVal pUsrNivel As Short, ByVal pCdEmp As String)
        ' --------------------------------------------------------
        '   Carrega o listbox com as filiais se for
        ' superusuário coloca todas senão só do perfil
        ' ----------------------------------------------------------------------
        On Error GoTo CR_sCarregaFiliaisLstBox_Err

        Dim sSql As String
        Dim rRs As ADODB.Recordset

        pLstFil.Clear()

        sSql = "SELECT DISTINCT F.filCodEmpresa,F.filNroFilial,F.filNomeFilial, F.filEndCidade, F.filEndEstado "

        If pUsrNivel > 0 And CR77Lib.oModObj.CR_TipoRestricao > 1 Then
            sSql = sSql + " FROM FILIAL F,SIS_PERFIL_FILIAL PF"
            sSql = sSql + " WHERE F.filCodEmpresa = PF.CodEmpresa"
            sSql = sSql + " AND F.filNroFilial = PF.NroFilial"
            ' A comma in pCdEmp means a list of companies, which is normalised into an IN list.
            ' For example, "01, '02'" becomes "'01','02'".
            If InStr(pCdEmp, ",") > 0 Then
                sSql = sSql + " AND F.filCodEmpresa IN (" & CR_fListaCodigos(pCdEmp) & ")"
            Else
                sSql = sSql + " AND F.filCodEmpresa = '" & Replace(pCdEmp, "'", "''") & "'"
            End If
            sSql = sSql + " AND (F.filHabilitado = 0 OR F.filHabilitado Is Null) "
            sSql = sSql + " AND PF.CodPerfil IN "
            sSql = sSql + " (SELECT UP.CodPerfil FROM SIS_USUARIO_PERFIL UP"
            sSql = sSql + " WHERE UP.CodUsuario='" + Replace(UCase(pUsrID), "'", "''") + "')"
        Else
            sSql = sSql + " FROM FILIAL F"
            If InStr(pCdEmp, ",") > 0 Then
                sSql = sSql + " WHERE F.filCodEmpresa IN (" & CR_fListaCodigos(pCdEmp) & ")"
            Else
                sSql = sSql + " WHERE F.filCodEmpresa = '" & Replace(pCdEmp, "'", "''") & "'"
            End If
            sSql = sSql + " AND (F.filHabilitado = 0 OR F.filHabilitado Is Null) "
        End If
        sSql = sSql + " ORDER BY F.filCodEmpresa, F.filNroFilial ASC"

        rRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        ' Message 149 is shown on an empty result, but execution continues; the loop below simply
        ' adds nothing.
        If rRs.EOF Then
            Call CR77Lib.oErr.CR_Msg(149, vbCritical, "Empresas")
        End If

        Do While rRs.EOF = False
            ' The branch number is zero-padded to four digits, so 7 becomes "0007". Each entry
            ' reads "company - branch - name - city - state".
            Call pLstFil.AddItem(rRs.Fields("FilCodEmpresa").Value & " - " & Right("0000" & rRs.Fields("FilNroFilial").Value, 4) & " - " & rRs.Fields("filNomeFilial").Value & " - " & rRs.Fields("filEndCidade").Value & " - " & rRs.Fields("filEndEstado").Value)
            rRs.MoveNext()
        Loop

CR_sCarregaFiliaisLstBox_Sai:
        If Not rRs Is Nothing Then
            rRs.Close()
        End If
        rRs = Nothing

        Exit Sub

CR_sCarregaFiliaisLstBox_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Carga das Filiais", 0)
        Resume CR_sCarregaFiliaisLstBox_Sai

    End Sub

    ''' <summary>
    ''' Turns a comma-separated code list into quoted SQL literals. Each item is trimmed and one
    ''' pair of enclosing single quotes is removed. Remaining quotes are doubled before the item is
    ''' re-wrapped. An empty item such as the middle one in "a,,b" becomes ''.
    ''' </summary>
    Private Function CR_fListaCodigos(ByVal pLista As String) As String
        Dim sItens() As String = Split(pLista, ",")
        Dim sItem As String
        Dim sRet As String = ""

        For Each sItem In sItens
            sItem = Trim(sItem)
            If Len(sItem) >= 2 And Left(sItem, 1) = "'" And Right(sItem, 1) = "'" Then
                sItem = Mid(sItem, 2, Len(sItem) - 2)
            End If
            If sRet <> "" Then sRet = sRet & ","
            sRet = sRet & "'" & Replace(sItem, "'", "''") & "'"
        Next

        Return sRet
    End Function


    ''' <summary>
    ''' Selects the combo entry whose first three characters, trimmed, equal pCodEmp. For example,
    ''' "01 - Name" matches "01". A blank code shows message 504. With no match, or an empty combo,
    ''' the selection is left unchanged; errors are ignored.
    ''' </summary>
    Public Sub CR_sSetCbEmpresa(ByVal pCodEmp As String, ByRef pCbEmp As VB6ComboBox)
        On Error Resume Next

        Dim iIdx, iErro As Short
        Dim iLnCounts As Short

        If pCbEmp.ListCount = 0 Then
            Exit Sub
        End If

        If Trim(pCodEmp) = "" Then
            iErro = CR77Lib.oErr.CR_Msg(504, vbCritical, "Assinala Empresa")
        Else
            iLnCounts = pCbEmp.ListCount - 1

            For iIdx = 0 To iLnCounts
                If Trim(Left(pCbEmp.List(iIdx), 3)) = pCodEmp Then
                    pCbEmp.ListIndex = iIdx
                    Exit For
                End If
            Next
        End If

        Exit Sub

    End Sub


    ''' <summary>
    ''' Returns the index of the first entry whose text before the first "-" equals pTpPess. For
    ''' example, "F-Física" matches "F". The scan stops at the first entry without a dash. It
    ''' returns 0 when nothing matches, which cannot be told apart from a match at index 0.
    ''' </summary>
    Public Function CR_fSetTipoPess(ByRef pTpPess As String, ByRef pCtr As VB6ComboBox) As Short
        Dim iIdx, i As Short
        Dim iLnCounts As Short

        CR_fSetTipoPess = 0

        iLnCounts = pCtr.ListCount - 1
        For iIdx = 0 To iLnCounts
            i = InStr(pCtr.List(iIdx), "-")

            If i = 0 Then Exit For

            If Left(pCtr.List(iIdx), i - 1) = pTpPess Then
                CR_fSetTipoPess = iIdx
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Compares the first two characters exactly, without trimming. A one-character code therefore
    ''' matches only if the entry starts with that character followed by the matching second
    ''' character. An empty code shows message 135, and a missing match keeps the current selection.
    ''' </summary>
    Public Sub CR_sSetCbTpPessoa(ByVal pTpPess As String, ByRef pCbTpPess As VB6ComboBox)
        On Error Resume Next

        Dim iIdx, iErro As Short
        Dim iLnCounts As Short

        If pCbTpPess.ListCount = 0 Then Exit Sub

        If pTpPess = "" Then
            iErro = CR77Lib.oErr.CR_Msg(135, vbCritical, "Assinala Tipo Pessoa")
        Else
            iLnCounts = pCbTpPess.ListCount - 1

            For iIdx = 0 To iLnCounts
                If Left(pCbTpPess.List(iIdx), 2) = pTpPess Then
                    pCbTpPess.ListIndex = iIdx
                    Exit For
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Branch numbers outside 1 to 9999 show message 134. Val reads the leading number of each
    ''' entry, so "0007 - Centro" matches 7.
    ''' </summary>
    Public Sub CR_sSetCbFilial(ByVal PNroFilial As Short, ByRef pCbFilial As VB6ComboBox)
        On Error Resume Next

        Dim iIdx, iErro As Short
        Dim iLnCounts As Short

        If pCbFilial.ListCount = 0 Then Exit Sub

        If PNroFilial < 1 Or PNroFilial > 9999 Then
            iErro = CR77Lib.oErr.CR_Msg(134, vbCritical, "Assinala Filial")
        Else
            iLnCounts = pCbFilial.ListCount - 1
            For iIdx = 0 To iLnCounts
                If Val(pCbFilial.List(iIdx)) = PNroFilial Then
                    pCbFilial.ListIndex = iIdx
                    Exit For
                End If
            Next
        End If


    End Sub

    ''' <summary>
    ''' Draws a one-pixel frame around the control on the form. The top and left edges are grey and
    ''' the bottom and right edges are white, which gives a sunken look. Despite their names,
    ''' iBottomX holds the right edge and iRightX the bottom edge. For example, Top 120, Left 240,
    ''' Width 1000, Height 300 at 15 twips per pixel give a top of 105, a left of 225, a right of
    ''' 1240 and a bottom of 420. Coordinates above 32767 twips overflow Short and raise an error to
    ''' the caller.
    ''' </summary>
    Public Sub CR_sOutline(ByRef pCtrl As Object, ByRef pForm As VB6Form)

        Dim iColor1 As Integer
        Dim iColor2 As Integer

        Dim iTopX As Short
        Dim iBottomX As Short
        Dim iLeftX As Short
        Dim iRightX As Short

        iTopX = CShort(pCtrl.Top - Screen6.TwipsPerPixelY)
        iLeftX = CShort(pCtrl.Left - Screen6.TwipsPerPixelX)
        iBottomX = CShort(pCtrl.Left + pCtrl.Width)
        iRightX = CShort(pCtrl.Top + pCtrl.Height)

        iColor1 = RGB(128, 128, 128)
        iColor2 = RGB(255, 255, 255)

        Call pForm.Line(VBRUN.GraphicsOptions.None, iLeftX, iTopX, iBottomX, iTopX, iColor1)
        Call pForm.Line(VBRUN.GraphicsOptions.None, iLeftX, iTopX, iLeftX, iRightX, iColor1)
        Call pForm.Line(VBRUN.GraphicsOptions.None, iLeftX, iRightX, iBottomX, iRightX, iColor2)
        Call pForm.Line(VBRUN.GraphicsOptions.None, iBottomX, iTopX, iBottomX, iRightX, iColor2)

    End Sub

    ''' <summary>
    ''' Reads the company's parameter rows and keeps only the content of sequence 1 in pSalDia,
    ''' which is reset to 0 first. If several rows have sequence 1, the last one wins. Under Resume
    ''' Next, a non-numeric value or a failed query leaves pSalDia at 0.
    ''' </summary>
    Public Sub CR_sCarregaParEmp(ByVal pEmp As String, ByRef pSalDia As Short)
        ' ------------------------------------------------------------------
        '   Carrega + usada dos Par da Empresa
        ' ------------------------------------------------------------------
        Dim sSql As String
        Dim rRs As ADODB.Recordset

        On Error Resume Next

        pSalDia = 0

        sSql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa='" + Replace(pEmp, "'", "''") + "'"

        rRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        ' The Nothing check keeps the loop from running when Execute failed and rRs was never
        ' assigned.
        While Not rRs Is Nothing AndAlso rRs.EOF = False
            Select Case rRs.Fields("parEmpNroSequencial").Value
                Case 1
                    pSalDia = CShort(Trim(rRs.Fields("parEmpConteudoParam").Value))
            End Select
            rRs.MoveNext()
        End While


        If Not rRs Is Nothing Then
            rRs.Close()
        End If
        rRs = Nothing

    End Sub

    ''' <summary>
    ''' Fills a combo with "code-name" entries that have no spaces around the dash, and selects the
    ''' first entry when any exist. A level above 0 restricts the list through the direct
    ''' user-company link in SIS_USUARIO_EMPRESA, not through profiles. Errors appear in a message
    ''' box that shows the error number.
    ''' </summary>
    Public Sub CR_sBuscaEmpresas(ByVal pUsrCod As String, ByVal pUsrNivel As Short, ByRef pCmb As VB6ComboBox)

        Dim sSql As String
        Dim rRs As ADODB.Recordset

        On Error GoTo CR_sBuscaEmpresas_Err

        pCmb.Clear()

        If pUsrNivel > 0 Then
            sSql = "SELECT EMPRESA.empCodEmpresa, EMPRESA.empRazaoSocial "
            sSql = sSql + " FROM EMPRESA, SIS_USUARIO_EMPRESA "
            sSql = sSql + " WHERE empCodEmpresa = vinCodEmpresa "
            sSql = sSql + " AND vinUsrCodigo = '" + Replace(UCase(pUsrCod), "'", "''") + "' AND "
        Else
            sSql = "SELECT empCodEmpresa,empRazaoSocial "
            ' The table is aliased as EMPRESA so that the EMPRESA-qualified filter and ORDER BY
            ' below work in both branches.
            sSql = sSql + " FROM EMPRESA EMPRESA WHERE "
        End If
        sSql = sSql + " (EMPRESA.empReserva Is Null Or EMPRESA.empReserva <> '1') "
        sSql = sSql + " ORDER BY EMPRESA.empCodEmpresa ASC"

        rRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
        While rRs.EOF = False
            pCmb.AddItem(rRs.Fields("EmpCodEmpresa").Value & "-" & rRs.Fields("empRazaoSocial").Value)
            rRs.MoveNext()
        End While

        If pCmb.ListCount > 0 Then
            pCmb.ListIndex = 0
        End If

CR_sBuscaEmpresas_Sai:
        If Not rRs Is Nothing Then
            rRs.Close()
        End If
        rRs = Nothing

        Exit Sub

CR_sBuscaEmpresas_Err:
        VB6Methods.MsgBox6("(" & CStr(Err.Number) & ")-" & ErrorToString(), MsgBoxStyle.Critical, "Busca Empresas")
        Resume CR_sBuscaEmpresas_Sai

    End Sub

    ''' <summary>
    ''' Returns the description of the concept with code pAprov, or "" when no row matches or an
    ''' error occurs. The category filter is added only when pCat is not reported missing, and it is
    ''' converted with CShort.
    ''' </summary>
    Public Function CR_TRN_fGetConceito(ByVal pAprov As String, Optional ByVal pCat As Object = Nothing) As String
        Dim sSql As String
        Dim rRs As ADODB.Recordset

        On Error GoTo CR_TRN_fGetConceito_Err

        sSql = "SELECT * FROM TRN_CONCEITO"
        sSql = sSql & " WHERE conCodConceito='" & Replace(pAprov, "'", "''") & "'"
        If Not VB6VariantMethods.IsMissing6(pCat) Then
            sSql = sSql & " AND conCategoria=" & CShort(pCat)
        End If

        rRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)
        If rRs.EOF Then
            CR_TRN_fGetConceito = ""
        Else
            ' Prefixing "" turns a null column into an empty string instead of failing the
            ' assignment.
            CR_TRN_fGetConceito = "" & rRs.Fields("conDenominacao").Value
        End If

CR_TRN_fGetConceito_Sai:
        If Not rRs Is Nothing Then
            rRs.Close()
        End If
        rRs = Nothing
        Exit Function

CR_TRN_fGetConceito_Err:
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Conceitos")
        CR_TRN_fGetConceito = ""
        Resume CR_TRN_fGetConceito_Sai

    End Function

    ''' <summary>
    ''' For pParam 1 only, sets the Oracle session date format to day-month-year on the given
    ''' connection. This affects how the session reads and writes date text afterwards. Any other
    ''' value does nothing. A failure is reported but not raised.
    ''' </summary>
    Public Sub CR_sOracleSetDataPre(ByRef Cnx As ADODB.Connection, ByVal pParam As Short)
        Dim sSql As String = ""

        If pParam = 1 Then
            On Error GoTo CR_sOracleSetDataPre_Err

            sSql = "ALTER SESSION SET NLS_DATE_FORMAT='DD-MM-YYYY'"
            Cnx.Execute(sSql)
            Exit Sub

CR_sOracleSetDataPre_Err:
            CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Função: Oracle Set DateFormat(PRE)")
        End If

    End Sub

    ' Obsoletas
    Public Sub CR_sCarregaEmpresas(ByRef pCbEmp As VB6ComboBox, ByVal pUsrID As String, ByVal pUsrNivel As Short, ByVal pCdEmp As String)

        On Error GoTo CR_sCarregaEmpresas_Err

        Dim sSql As String
        Dim rRs As ADODB.Recordset
        Dim iIdx As Short

        iIdx = 0

        sSql = "SELECT DISTINCT E.empCodEmpresa,E.empRazaoSocial "
        If pUsrNivel > 0 Then
            sSql = sSql + " FROM EMPRESA E,SIS_PERFIL_EMPRESA PE"
            sSql = sSql + " WHERE E.empCodEmpresa = PE.CodEmpresa"
            sSql = sSql + " AND PE.CodPerfil IN "
            sSql = sSql + " (SELECT UP.CodPerfil FROM SIS_USUARIO_PERFIL UP"
            sSql = sSql + " WHERE UP.CodUsuario='" + Replace(UCase(pUsrID), "'", "''") + "') AND "
        Else
            sSql = sSql + " FROM EMPRESA E WHERE "
        End If
        sSql = sSql + " (E.empReserva Is Null Or E.empReserva <> '1')"
        sSql = sSql + " ORDER BY E.empCodEmpresa ASC"

        rRs = CR77LibLogin.HSIS.BDConexao.Execute(sSql)

        If rRs.EOF Then
            Call CR77Lib.oErr.CR_Msg(519, vbCritical, "Empresas")
        Else
            pCbEmp.Items.Clear()
            Do While rRs.EOF = False
                pCbEmp.AddItem(rRs.Fields("EmpCodEmpresa").Value & " - " & rRs.Fields("empRazaoSocial").Value)
                If rRs.Fields("EmpCodEmpresa").Value = pCdEmp Then
                    iIdx = pCbEmp.NewIndex
                End If
                rRs.MoveNext()
            Loop

            pCbEmp.ListIndex = iIdx
        End If

CR_sCarregaEmpresas_Sai:
        If Not rRs Is Nothing Then
            rRs.Close()
        End If
        rRs = Nothing

        Exit Sub

CR_sCarregaEmpresas_Err:
        Call CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "Carga das Empresas CR_sCarregaEmpresas", 0)
        Resume CR_sCarregaEmpresas_Sai

    End Sub

    ''' <summary>
    ''' With pOper 0, reads the stored mode for pModulo and returns it as a Short. Any other pOper
    ''' stores pModo and returns vbTrue, which is -1. Under Resume Next, a missing key or a
    ''' non-numeric value leaves the result at 0.
    ''' </summary>
    Public Function CR_f76SetModoImpressao(ByVal pModulo As String, ByVal pModo As Short, ByVal pOper As Short) As Short
        Dim oRegistro As Microsoft.Win32.RegistryKey
        Dim sTmp As String

        On Error Resume Next

        sTmp = VB6Methods.String6(5, " ")

        oRegistro = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\\Mitadex\\" & CR77LibLogin.HSIS.VERSAO & "\\ModoImpressao", True)
        If Not IsNothing(oRegistro) Then
            If pOper = 0 Then
                sTmp = oRegistro.GetValue(pModulo)
                CR_f76SetModoImpressao = CShort(sTmp)
            Else
                oRegistro.SetValue(pModulo, CStr(pModo))
                CR_f76SetModoImpressao = vbTrue
            End If
            oRegistro.Close()
        End If


    End Function


    ''' <summary>
    ''' Saves an external registration with UltSituacao fixed to two spaces and returns 0 on
    ''' success, or 1 on a nonzero Retorno or an error. Unlike the _UltSit variant, it does not set
    ''' the object's connection or bank type before saving.
    ''' </summary>
    Public Function CR_fIncluiMatricExt(ByRef MT As TD_MatrExterna) As Short
        On Error GoTo CR_fIncluiMatricExt_Err

        Dim oMatrExt As New oMatrExterna
        With oMatrExt
            .CodEmpresa = MT.CodEmp
            .NroFilialChave = MT.FilChave
            .NroFilial = MT.Filial
            .CodAgrupMatr = MT.Agrup
            .Candidato = MT.Cand
            .NroMatrExterno = MT.NroMatr
            .CodPessoa = MT.CodPessoa
            .NomeExtenso = Trim(MT.Nome)
            .UltSituacao = "  "

            .Salva()

            If .Retorno <> 0 Then
                CR_fIncluiMatricExt = 1
            Else
                CR_fIncluiMatricExt = 0
            End If
        End With

CR_fIncluiMatricExt_Sai:
        Exit Function

CR_fIncluiMatricExt_Err:
        CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Matrícula")
        CR_fIncluiMatricExt = 1
        Resume CR_fIncluiMatricExt_Sai

    End Function

    ''' <summary>
    ''' Shrinking to one row discards every row after the first. Growing back to Height / 230 then
    ''' refills the visible area with empty rows; for example, a height of 2300 gives 10 rows.
    ''' Errors are ignored.
    ''' </summary>
    Public Sub CR_sLimpaGrid(ByRef pGrid As VB6MSFlexGrid)

        On Error Resume Next

        With pGrid
            .Rows = 1
            .Rows = CInt(.Height / 230)
        End With

        Exit Sub

    End Sub

    ''' <summary>
    ''' Loads the report preview position and size into the CR77Lib globals. An absent or blank
    ''' value falls back to a default: 70 for the top, 10 for the left, and 650 for both width and
    ''' height. If the key does not exist, the globals keep their current values. A non-numeric
    ''' value is skipped under Resume Next, so that global is left unchanged.
    ''' </summary>
    Public Sub CR_sGetRPreviewDim()

        Dim sTmp As String = ""
        Dim oRegistro As Microsoft.Win32.RegistryKey

        On Error Resume Next
        ' Inclusão de variaveis do Registry - Report Preview

        oRegistro = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\\Mitadex\\" & CR77LibLogin.HSIS.VERSAO & "\\ReportPreview", True)
        If Not IsNothing(oRegistro) Then

            sTmp = oRegistro.GetValue("Topo")
            If Trim(sTmp) = "" Then
                CR77Lib.RP_iTop = 70
            Else
                CR77Lib.RP_iTop = CShort(sTmp)
            End If

            sTmp = oRegistro.GetValue("LadoEsq")
            If Trim(sTmp) = "" Then
                CR77Lib.RP_iLeft = 10
            Else
                CR77Lib.RP_iLeft = CShort(sTmp)
            End If

            sTmp = oRegistro.GetValue("Largura")
            If Trim(sTmp) = "" Then
                CR77Lib.RP_iWidth = 650
            Else
                CR77Lib.RP_iWidth = CShort(sTmp)
            End If

            sTmp = oRegistro.GetValue("Altura")
            If Trim(sTmp) = "" Then
                CR77Lib.RP_iHeight = 650
            Else
                CR77Lib.RP_iHeight = CShort(sTmp)
            End If
            oRegistro.Close()
        End If


    End Sub

End Module
