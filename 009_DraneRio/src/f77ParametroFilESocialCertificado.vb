' Reads a digital certificate from a path stored as a branch parameter, shows its CNPJ, name and
' expiry date, and saves them for each company and branch in ESO_CERTIFICADO_DIGITAL. Form_Load
' clears the boxes, loads any stored row for the branch taken from the first four characters of
' f77ParametroFilialESocial.cbFilial, and sets the toolbar from whether a row was found. Command1
' reads the certificate into the boxes and vSerialCert, and the SALVA button later writes those
' values. The branch used to find the certificate path comes from company parameter 1, while
' saving, loading and deleting use the cbFilial branch.
Imports VB = Microsoft.VisualBasic
Imports ADODB

Friend Class f77ParametroFilESocialCertificado

    ''' <summary>
    ''' Privilege indicator loaded in Form_Load and checked before INCLUI and EXCLUI run.
    ''' </summary>
    Dim lsUsrPrivInd As String = ""
    Dim oParFil As o77ParametroFilialEsocial = New o77ParametroFilialEsocial
    ''' <summary>
    ''' Serial read from the "NS=" part by Command1 and saved as ChaveCript by SALVA. It stays empty
    ''' unless a certificate has been read, and it is cleared when the certificate has expired or
    ''' cannot be read.
    ''' </summary>
    Dim vSerialCert As String = ""

    Private Sub Command1_Click() Handles Command1.Click


        Dim vs_RazaoCert As String = ""
        Dim vs_CnpjCert As String = ""
        Dim vs_ValidadeCert As Object = Nothing
        Dim vs_SerialCertificado As String = ""
        Dim objeto As New HAssinaXML.ClsAssinaXML

        On Error GoTo Trata_Erro

        ' Reads parameter sequence 900 for the branch set in company parameter 1. When Retorno is
        ' 0 its content is the certificate path; otherwise the path is empty.
        oParFil.BD = CR77LibLogin.HSIS.BDConexao
        oParFil.TipoBanco = CR77LibLogin.HSIS.BDClasse
        oParFil.FilCodEmpresa = CR77LibLogin.HSIS.CodEmpresa
        oParFil.FilNroFilial = CShort(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1)))
        oParFil.FilNroSequencial = 900
        oParFil.MontaSet()

        If oParFil.Retorno = 0 Then
            CR77LibWS_eSocial.vCaminhoCertificado = oParFil.FilConteudoParam
        Else
            CR77LibWS_eSocial.vCaminhoCertificado = ""
        End If

        ' Returns a tagged string with PJ=, RZ=, DV= and NS= markers. An empty result means no
        ' certificate was read.
        vs_SerialCertificado = objeto.LeCertificado(0, CR77LibWS_eSocial.vCaminhoCertificado)

        vSerialCert = ""
        If vs_SerialCertificado <> "" Then
            ' Starts after "PJ=" and takes a length that simplifies to the RZ= position minus 4.
            ' With PJ= at 1 and RZ= at 19, it takes 15 characters from position 4, ending just
            ' before RZ=.
            vs_CnpjCert = Mid(vs_SerialCertificado, InStr(vs_SerialCertificado, "PJ=") + 3, VBLibrary.VB6Methods.Len6(vs_SerialCertificado) - (VBLibrary.VB6Methods.Len6(vs_SerialCertificado) - InStr(vs_SerialCertificado, "RZ=")) - 4)
            ' The length is the DV= position minus 21, a fixed offset that does not depend on
            ' where RZ= is.
            vs_RazaoCert = Mid(vs_SerialCertificado, InStr(vs_SerialCertificado, "RZ=") + 3, InStr(vs_SerialCertificado, "DV=") - 21)
            vs_ValidadeCert = Mid(vs_SerialCertificado, (InStr(vs_SerialCertificado, "DV=")) + 3, 10)
            ' Takes 32 characters after "NS=". If the marker is absent, InStr gives 0 and the text
            ' starts at position 3.
            vSerialCert = Mid(vs_SerialCertificado, (InStr(vs_SerialCertificado, "NS=")) + 3, 32)
            ' An expired certificate clears the serial and exits before the boxes are filled, so
            ' they keep whatever they held before.
            If VBLibrary.VB6Methods.CDate6(vs_ValidadeCert) < Today Then
                vSerialCert = ""
                VBLibrary.VB6Methods.MsgBox6("Validade do Certificado Digital inválida!", MsgBoxStyle.Exclamation, Nothing)
                Exit Sub
            End If
            txtCNPJ.Text = vs_CnpjCert
            txtRazao.Text = vs_RazaoCert
            txtData.Text = CStr(vs_ValidadeCert)
        Else
            Call LimpaTela()
            VBLibrary.VB6Methods.MsgBox6("Certificado Digital inválido!", MsgBoxStyle.Exclamation, Nothing)
            Exit Sub
        End If

        Exit Sub
' Any runtime error while reading or parsing ends up here, for example a date CDate6 cannot
' convert or a negative length passed to Mid. vSerialCert keeps any value it was given before the
' error.
Trata_Erro:
        VBLibrary.VB6Methods.MsgBox6("Certificado Digital inválido!", MsgBoxStyle.Exclamation, Nothing)

    End Sub


    Private Sub CRTBAR1_Clicado(ByVal button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado

        On Error GoTo TrataErro

        Select Case button.Key

            Case "SAI"
                Me.Close()
                Exit Sub

            Case "INCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CRPRVIncluir, 0) Then
                    Exit Sub
                End If
                CRTBAR1.CR_SetBarra("2022000")

                Command1.Enabled = True
                Call LimpaTela()
                txtRazao.SetFocus()
                ' INCLUI leaves the Select and reaches Fim, which restores the default pointer.
                Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                VBLibrary.VB6Methods.DoEvents6()
                Me.Refresh()

            Case "SALVA"
                ' Val reads the leading digits of the first four characters, so "0012 - ..." gives
                ' branch 12. After saving, the shared serial is reloaded for the branch from
                ' company parameter 1.
                Call SalvaCertificado(CR77LibLogin.HSIS.CodEmpresa, CInt(Val(VB.Left(f77ParametroFilialESocial.cbFilial.Text, 4))), txtRazao.Text, txtCNPJ.Text, txtData.Text, vSerialCert)
                CR77LibWS_eSocial.vSerialCertificado = CR77LibWS_eSocial.BuscaSerialCertificado(CR77LibLogin.HSIS.CodEmpresa, CInt(Val(CR77Lib.oModObj.CR_f77GetParamEmpESocial(CR77LibLogin.HSIS.CodEmpresa, 1))))
                Me.Close()
                Exit Sub

            Case "EDITA"

            Case "EXCLUI"
                If Not CR77Lib.CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.CRPRVExcluir, 0) Then
                    Exit Sub
                End If

                ' Deletes the row, then reloads it so the boxes show the empty state before the
                ' form closes.
                Call ExcluiCertificado(CR77LibLogin.HSIS.CodEmpresa, CInt(Val(VB.Left(f77ParametroFilialESocial.cbFilial.Text, 4))))

                BuscaCertificado(CR77LibLogin.HSIS.CodEmpresa, CInt(Val(VB.Left(f77ParametroFilialESocial.cbFilial.Text, 4))))

                Call LimpaTela()
                Me.Close()
                Exit Sub

            Case "CANCELA"
                L_LIB.P_ModoOperacao = 0
                LimpaTela()
                CRTBAR1.CR_SetBarra("1222200")
                Exit Sub

        End Select

' Reached when a case leaves the Select, and by Resume after an error, so the pointer is always
' restored.
Fim:
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        ' Errors raised again by SalvaCertificado or ExcluiCertificado are shown here, and the
        ' form stays open.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)

        Resume Fim

    End Sub

    
    Private Sub Form_KeyPress(ByRef KeyAscii As Short) Handles MyBase.KeyPress

        ' Enter moves focus to the next control, as Tab does.
        If KeyAscii = 13 Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If

    End Sub


    ''' <summary>
    ''' Removes every row for the company and branch. Errors are raised again to the caller.
    ''' </summary>
    Public Sub ExcluiCertificado(ByRef pEmpresa As String, ByRef pFilial As Integer)

        Dim lsSQL As String = ""

        On Error GoTo Trata_Erro

        lsSQL = ""
        lsSQL = lsSQL & " DELETE FROM ESO_CERTIFICADO_DIGITAL "
        ' Single quotes are doubled inside the text literal. The branch is numeric and is appended
        ' as it is.
        lsSQL = lsSQL & " WHERE CodEmpresa = '" & Replace(pEmpresa, "'", "''") & "'"
        lsSQL = lsSQL & " AND NroFilial = " & pFilial

        CR77LibLogin.HSIS.BDConexao.Execute(lsSQL)

        Exit Sub

Trata_Erro:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Sub


    ''' <summary>
    ''' Matches the row by company and branch only. It updates when a row exists and inserts
    ''' otherwise. Any error is raised again to the caller.
    ''' </summary>
    Public Sub SalvaCertificado(ByRef pEmpresa As String, ByRef pFilial As Integer, ByRef pRazaoSoc As String, ByRef pCNPJ As String, ByRef pValidade As Object, ByRef pSerial As String)

        Dim lsSQL As String = ""

        On Error GoTo Trata_Erro

        lsSQL = ""
        lsSQL = lsSQL & " SELECT * FROM ESO_CERTIFICADO_DIGITAL "
        lsSQL = lsSQL & " WHERE CodEmpresa = '" & Replace(pEmpresa, "'", "''") & "'"
        lsSQL = lsSQL & " AND NroFilial = " & pFilial

        ' A forward-only read is used only to test for an existing row. EOF means none, so the row
        ' is inserted.
        If CR77LibLogin.HSIS.BDConexao.Execute(lsSQL, , 0).EOF Then
            lsSQL = ""
            lsSQL = lsSQL & " INSERT INTO ESO_CERTIFICADO_DIGITAL( "
            lsSQL = lsSQL & " CodEmpresa, "
            lsSQL = lsSQL & " NroFilial, "
            lsSQL = lsSQL & " Razao, "
            lsSQL = lsSQL & " CNPJ, "
            lsSQL = lsSQL & " ChaveCript, "
            lsSQL = lsSQL & " Validade) VALUES ("
            lsSQL = lsSQL & "'" & Replace(pEmpresa, "'", "''") & "', "
            lsSQL = lsSQL & pFilial & ", "
            lsSQL = lsSQL & "'" & Replace(pRazaoSoc, "'", "''") & "', "
            lsSQL = lsSQL & "'" & Replace(pCNPJ, "'", "''") & "', "
            lsSQL = lsSQL & "'" & Replace(pSerial, "'", "''") & "', "
            ' The date is formatted for the database class in BDClasse and appended without added
            ' quotes.
            lsSQL = lsSQL & oLib.CR_FormatDataEdit(CStr(pValidade), CR77LibLogin.HSIS.BDClasse, "") & ")"
        Else
            lsSQL = ""
            lsSQL = lsSQL & " UPDATE ESO_CERTIFICADO_DIGITAL SET "
            lsSQL = lsSQL & " Razao = '" & Replace(pRazaoSoc, "'", "''") & "', "
            lsSQL = lsSQL & " CNPJ = '" & Replace(pCNPJ, "'", "''") & "', "
            lsSQL = lsSQL & " ChaveCript = '" & Replace(pSerial, "'", "''") & "', "
            lsSQL = lsSQL & " Validade = " & oLib.CR_FormatDataEdit(CStr(pValidade), CR77LibLogin.HSIS.BDClasse, "") & " "
            lsSQL = lsSQL & " WHERE CodEmpresa = '" & Replace(pEmpresa, "'", "''") & "'"
            lsSQL = lsSQL & " AND NroFilial = " & pFilial
        End If

        CR77LibLogin.HSIS.BDConexao.Execute(lsSQL)

        Exit Sub

Trata_Erro:
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Sub

    ''' <summary>
    ''' Fills the three boxes from the company and branch row, or clears them when there is none.
    ''' </summary>
    Public Sub BuscaCertificado(ByRef pEmpresa As String, ByRef pFilial As Integer)

        Dim lsSQL As String = ""

        On Error GoTo Trata_Erro

        lsSQL = ""
        lsSQL = lsSQL & " SELECT * FROM ESO_CERTIFICADO_DIGITAL "
        lsSQL = lsSQL & " WHERE CodEmpresa = '" & Replace(pEmpresa, "'", "''") & "'"
        lsSQL = lsSQL & " AND NroFilial = " & pFilial

        Dim rsCert As Recordset = CR77LibLogin.HSIS.BDConexao.Execute(lsSQL, , 0)

        If rsCert.EOF Then
            txtRazao.Text = ""
            txtCNPJ.Text = ""
            txtData.Text = ""
        Else
            ' A Null column makes CStr raise, which jumps to Trata_Erro and ends the method
            ' quietly. Boxes not yet assigned keep their old text.
            txtRazao.Text = CStr(rsCert.Fields("razao").Value)
            txtCNPJ.Text = CStr(rsCert.Fields("cnpj").Value)
            txtData.Text = CStr(rsCert.Fields("Validade").Value)
        End If


' Reached both after success and on error. The error is dropped with no message.
Trata_Erro:


    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Me.Icon = CType(FMDI, VBLibrary.VB6Form).Icon

        Me.Left = 5000
        Me.Top = 2210

        lsUsrPrivInd = L_LIB.P_Priv.CadParamES

        CRTBAR1.CR_MostraTitulo(CR77LibLogin.HSIS.MostraTituloTBar)

        Call LimpaTela()

        Call BuscaCertificado(CR77LibLogin.HSIS.CodEmpresa, CInt(Val(VB.Left(f77ParametroFilialESocial.cbFilial.Text, 4))))

        ' A non-empty Razao after the load means a stored row exists, and that picks the toolbar
        ' state. Setting the bar here comes after any change event raised by the load.
        If Me.txtRazao.Text = "" Then
            CRTBAR1.CR_SetBarra("1022000")
        Else
            CRTBAR1.CR_SetBarra("2012000")
        End If

        ' Flag on the parent form that is true while this form is loaded and reset in Form_Unload.
        f77ParametroFilialESocial.vTelaAberta = True

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        f77ParametroFilialESocial.vTelaAberta = False

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' Errors from clearing the reference below are ignored, so the pointer is always restored.
        On Error Resume Next

        f77ParametroFilESocialSHouse = Nothing

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    Private Sub LimpaTela()

        txtCNPJ.Text = ""
        txtRazao.Text = ""
        txtData.Text = ""

    End Sub


    ''' <summary>
    ''' Returns the next detail number for the company and branch: MAX plus 1, or 1 when no rows
    ''' exist and MAX is Null. A MAX of 7 gives 8. On error it shows a message and returns 0.
    ''' </summary>
    Private Function f77BuscaSequencia(ByRef pCodEmpresa As String, ByRef pCodFilial As Integer) As Integer

        Dim lsSQL As String = ""

        On Error GoTo TrataErro

        f77BuscaSequencia = 0

        lsSQL = ""
        lsSQL = lsSQL & " SELECT MAX(parFilNroDetalhe) as MaxCod "
        lsSQL = lsSQL & " FROM PARAMETRO_ESOCIAL_FIL_SHOUSE "
        lsSQL = lsSQL & " WHERE parFilCodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        lsSQL = lsSQL & " AND parFilNroFilial = " & pCodFilial

        Dim rs As ADODB.Recordset = CR77LibLogin.HSIS.BDConexao.Execute(lsSQL, , 0)

        f77BuscaSequencia = CInt(If(Not VBLibrary.VB6VariantMethods.IsNull6(rs.Fields("MaxCod").Value), rs.Fields("MaxCod").Value + 1, 1))

        rs = Nothing

        Exit Function

' Reached only through Resume from TrataErro. It clears the recordset and returns the 0 set at the
' start.
Trata_Erro:

        rs = Nothing

        Exit Function

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas BuscaSequencia", 0)

        Resume Trata_Erro

    End Function

    Private Sub txtCNPJ_GotFocus() Handles txtCNPJ.GotFocus

        On Error GoTo TrataErro

        ' Selects all the text on focus, so typing replaces the whole value.
        Me.txtCNPJ.SelStart = 0
        Me.txtCNPJ.SelLength = VBLibrary.VB6Methods.Len6(Me.txtCNPJ.Text)

Trata_Erro:

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtCNPJ_GotFocus", 0)

        Resume Trata_Erro

    End Sub

    Private Sub txtCNPJ_KeyPress(ByRef KeyAscii As Short) Handles txtCNPJ.KeyPress

        If KeyAscii = 13 Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If

    End Sub

    Private Sub txtRazao_Change() Handles txtRazao.Change

        ' Any change to Razao switches the toolbar to the editing state.
        CRTBAR1.CR_SetBarra("2021000")

    End Sub

    Private Sub txtRazao_GotFocus() Handles txtRazao.GotFocus

        On Error GoTo TrataErro

        ' Same select-all on focus as the CNPJ box.
        Me.txtRazao.SelStart = 0
        Me.txtRazao.SelLength = VBLibrary.VB6Methods.Len6(Me.txtRazao.Text)

Trata_Erro:

        Exit Sub

TrataErro:
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Carga das Empresas txtRazao_GotFocus", 0)

        Resume Trata_Erro

    End Sub

    Private Sub txtRazao_KeyPress(ByRef KeyAscii As Short) Handles txtRazao.KeyPress

        If KeyAscii = 13 Then
            My.Computer.Keyboard.SendKeys("{tab}", True)
        End If

    End Sub

End Class
