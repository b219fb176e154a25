' Reads the CAGED parameters for the current company and for one branch from the PARAMETRO_EMPRESA
' and PARAMETRO_FILIAL tables into form-level string fields, so that other code can use them
' later. It also fills a list box with person types, and keeps the competence fields and the
' race/colour boxes in step with their controls. Both parameter lookups return 0 on success and -1
' after showing a message. Runtime errors go to oErr.CR_TrataErros, and its return value decides
' whether to retry, to continue, or to fail.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary.VBRUN
Partial Friend Class f77Caged40
	Inherits VBLibrary.VB6Form
	
    '---------------------------------------------------------------------------------
    'SISTEMA      : ROTINAS SAIDAS (77) - Prev-Social
    'PROGRAMA    : 77caged40.frm
    'OBJETIVO    : GERAÇÃO DO ARQUIVO CAGED

    Dim sCBO As String = ""
    Dim lsDtCompet As String = ""
    Dim Sql As String = ""
    Dim vrOcorrencia As String = ""
    Dim tipo_inscr As String = ""
    Dim filial_conv As String = ""
    Dim inscr_filial_conv As String = ""
    Dim nro_conv As String = ""
    Dim emprPeqMicro As String = ""
    Dim NomeFilial As String = ""
    Dim tipoFilial As String = ""
    Dim inscr_empr As String = ""
    Dim prim_declar As String = ""
    Dim cod_ativ As String = ""
    Dim ult_declar As String = ""
    Dim alt_ender As String = ""
    Dim rua As String = ""
    Dim numero As String = ""
    Dim complem As String = ""
    Dim bairro As String = ""
    Dim cidade As String = ""
    Dim estado As String = ""
    Dim cep As String = ""
    Dim dddtelef As String = ""
    Dim nroTelef As String = ""
    Dim RegAtx As String = ""
    Dim RegBtx As String = ""
    Dim RegCTx As String = ""
    Dim sCodEmpUnif As String = ""
    ''' <summary>
    ''' Declared with upper bound 9999, so it holds 10000 entries, indexed 0 to 9999.
    ''' </summary>
    Dim tbFilProc(9999) As Short
    Dim sListaEmp As String = ""
    Dim sCodEmp As String = ""
    Dim vrTipoDefic As String = ""

#Region "Código gerado pelo Windows Form Designer "

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponents()
    End Sub
	
	'Obtem o objeto Form_InitializeControls para objeto criado em tempo de execução.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
		ObjectIsInitializing = True
		InitializeComponent()
        opTpProc = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opTpProc_000, Me.opTpProc_001})
		cmdPLst = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)(New VBLibrary.VB6CommandButton() {Me.cmdPLst_000})
		opAprRem = New VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)(New VBLibrary.VB6OptionButton() {Me.opAprRem_001, Me.opAprRem_000})
		ObjectIsInitializing = False
	End Sub
	
	''' <summary>
	''' Releases the designer components only when disposing explicitly. The base Dispose sits in
	''' Finally, so it runs even if releasing the components throws.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
#End Region 

    ''' <summary>
    ''' Fills tipo_inscr, filial_conv, nro_conv and emprPeqMicro from the company parameter rows
    ''' with sequences 15 to 18 for sCodEmp.
    ''' </summary>
    Private Function fPesqPrCagEmp() As Short

        ' This local Sql hides the form-level Sql field, so clearing it at Saida leaves the field
        ' untouched.
        Dim Sql As String

        On Error GoTo TrataErro

        Dim R As ADODB.Recordset
        ':::::::::::::::::::::::::::::::::::::::::
        ':: pesquisa parametros        --         ::
        ':::::::::::::::::::::::::::::::::::::::::

        tipo_inscr = ""
        ' The fields are reset first, so a parameter row that is missing for this company leaves
        ' its field empty rather than holding a value from an earlier call.
        filial_conv = ""
        nro_conv = ""
        emprPeqMicro = ""

        '############ Iniciando Parametro_empresa #############
        Sql = "SELECT * FROM PARAMETRO_EMPRESA WHERE parEmpCodEmpresa = '" & Replace(sCodEmp, "'", "''") & "'"
        ' The strict bounds 14 and 19 select only sequences 15, 16, 17 and 18, which are exactly
        ' the four cases handled below.
        Sql = Sql & " AND parEmpNroSequencial > 14 AND parEmpNroSequencial < 19"

        R = HSIS.BDConexao.Execute(Sql, , 0)

        While Not R.EOF
            Select Case R.Fields("parEmpNroSequencial").Value
                Case 15
                    tipo_inscr = Trim(R.Fields("parEmpConteudoParam").Value)
                Case 16
                    filial_conv = Trim(R.Fields("parEmpConteudoParam").Value)
                Case 17
                    nro_conv = Trim(R.Fields("parEmpConteudoParam").Value)
                Case 18
                    emprPeqMicro = Trim(R.Fields("parEmpConteudoParam").Value)
            End Select
            R.MoveNext()
        End While

        ' nro_conv is not checked here, so an empty agreement number still returns 0, while an
        ' empty value in any of the other three returns -1.
        If tipo_inscr = "" Or filial_conv = "" Or emprPeqMicro = "" Then
            Call oErr.CR_Msg(265, vbCritical, "CAGED")
            fPesqPrCagEmp = -1
            GoTo Saida
        Else
            fPesqPrCagEmp = 0
        End If

Saida:
        If Not R Is Nothing Then
            R.Close()
        End If
        R = Nothing
        Sql = ""
        Exit Function

TrataErro:
        Dim Retorno As Short
        Retorno = oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "CAGED")
        Select Case Retorno
            ' A return of 4 re-runs the failing statement and 5 resumes after it. Any other value
            ' falls through, returns -1 and closes the recordset at Saida.
            Case 4 : Resume
            Case 5 : Resume Next
        End Select

        fPesqPrCagEmp = -1
        Resume Saida

    End Function

    ''' <summary>
    ''' Fills prim_declar, ult_declar, alt_ender and cod_ativ from branch parameter sequences 10 to
    ''' 13 for branch pNroFilial.
    ''' </summary>
    Private Function fPesqPrCagFil(ByVal pNroFilial As Short) As Short

        Dim Sql As String

        On Error GoTo TrataErro

        Dim R As ADODB.Recordset

        prim_declar = ""
        ult_declar = ""
        alt_ender = ""
        cod_ativ = ""
        ' Working copy of the company code. It is replaced by entries of tbEmpUnif when the
        ' current code has no rows for this branch.
        Dim sCodEmpAux As String = sCodEmp
        Dim IdxE As Short = 0
PROXEMPRESA:
        Sql = "SELECT * FROM PARAMETRO_FILIAL WHERE parFilCodEmpresa = '" & Replace(sCodEmpAux, "'", "''") & "'"
        Sql = Sql & " AND parFilNroFilial = " & CStr(pNroFilial)
        Sql = Sql & " AND parFilNroSequencial > 9 AND parFilNroSequencial < 14"
        R = HSIS.BDConexao.Execute(Sql, , 0)
        ' When chkProcUnif is unchecked, an empty result is not rejected here, and the still-empty
        ' fields go on to the numeric check below.
        If R.EOF Then
            If chkProcUnif.Value = CheckBoxConstants.vbChecked Then

                ' Each GoTo leaves the loop after one pass, so re-entry starts at IdxE + 1. The
                ' lookup tries sCodEmp, then tbEmpUnif(1), then tbEmpUnif(2), and so on, and stops
                ' at the first code that has rows. Once IdxE passes the upper bound, the body is
                ' skipped and the error below is shown.
                For IdxE = IdxE + 1 To VBLibrary.VB6ArrayMethods.UBound6(tbEmpUnif, 1)
                    sCodEmpAux = tbEmpUnif(IdxE)

                    R.Close()
                    GoTo PROXEMPRESA
                Next IdxE
                VBLibrary.VB6Methods.MsgBox6("Parâmetros de Filial inexistentes! CAGED - PesquisaParFilial  " & sCodEmpAux & "-" & CStr(pNroFilial), MsgBoxStyle.Critical, "Crítica")
                fPesqPrCagFil = -1
                GoTo Saida
            End If
        End If

        While Not R.EOF
            Select Case R.Fields("ParFilNroSequencial").Value
                Case 10 : prim_declar = Trim(R.Fields("parFilConteudoParam").Value)
                Case 11 : ult_declar = Trim(R.Fields("parFilConteudoParam").Value)
                Case 12 : alt_ender = Trim(R.Fields("parFilConteudoParam").Value)
                Case 13 : cod_ativ = Trim(R.Fields("parFilConteudoParam").Value)
            End Select
            R.MoveNext()
        End While

        ' All four values must be numeric. If any one fails, message 266 is shown and the function
        ' returns -1.
        If Not VBLibrary.VB6Methods.IsNumeric6(prim_declar) Or Not VBLibrary.VB6Methods.IsNumeric6(ult_declar) Or _
            Not VBLibrary.VB6Methods.IsNumeric6(alt_ender) Or Not VBLibrary.VB6Methods.IsNumeric6(cod_ativ) Then
            Call oErr.CR_Msg(266, vbCritical, "CAGED")
            fPesqPrCagFil = -1
            GoTo Saida
        Else
            fPesqPrCagFil = 0
        End If
Saida:
        If Not R Is Nothing Then
            R.Close()
        End If
        R = Nothing
        Sql = ""
        Exit Function

TrataErro:
        Dim Retorno As Short
        Retorno = oErr.CR_TrataErros(Err().Number, ErrorToString(), 0, "CAGED")
        Select Case Retorno
            Case 4 : Resume
            Case 5 : Resume Next
        End Select

        fPesqPrCagFil = -1
        Resume Saida
    End Function
    Private Sub lstTpPes_Click() Handles lstTpPes.Click
    End Sub

    Private Sub sCarregaTpPess(ByRef pLstTpPess As VBLibrary.VB6ListBox, ByRef pModo As Short)
        'Carrega Tipo de Pessoa
        Dim Comando As String = ""
        Dim i As Short
        Dim R As ADODB.Recordset
 
        On Error GoTo TrataErro

        ' Mode 0 lists only types with tppTipoFisJur = 1, mode 2 lists every type, and mode 4 also
        ' requires tppPesFisCadastro = 1. Any other mode leaves Comando empty before it is
        ' executed.
        Select Case pModo
            Case 0
                Comando = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1"
            Case 2
                Comando = "SELECT * FROM TIPO_PESSOA"
            Case 4
                Comando = "SELECT * FROM TIPO_PESSOA WHERE tppTipoFisJur = 1 and tppPesFisCadastro = 1"
        End Select

        R = HSIS.BDConexao.Execute(Comando, , 0)

        i = 0
        ReDim vtTpPess(0)

        While Not R.EOF
            ' Each item reads "code-denomination", and index -1 appends it at the end of the list.
            pLstTpPess.AddItem(R.Fields("tppCodTipoPessoa").Value & "-" & R.Fields("tppDenominacao").Value, -1)

            i = i + 1
            ' vtTpPess grows by one for each row, so after 3 rows its upper bound is 3.
            ReDim Preserve vtTpPess(i)
            R.MoveNext()
        End While


ProcSaindo:
        If Not R Is Nothing Then
            R.Close()
        End If
        R = Nothing
        Exit Sub

TrataErro:
        ' Unlike the other handlers, the return value is ignored here, and every error leaves
        ' through ProcSaindo.
        Call oErr.CR_TrataErros(Err().Number, Err().Description, 0, "CAGED")

        Resume ProcSaindo
    End Sub

    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change

        ' When Status is False, index 0 clears the race/colour box and its label. Otherwise both
        ' receive PL1.Retorno1 and PL1.Retorno2. Both paths restore the default mouse pointer.
        If Not Status Then
            Select Case Indice
                Case 0
                    txRacaCor.Text = ""
                    lblRacaCor.Caption = ""
            End Select
            Me.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        Select Case Indice
            Case 0
                txRacaCor.Text = PL1.Retorno1 : lblRacaCor.Caption = PL1.Retorno2
        End Select

        Me.MousePointer = MousePointerConstants.vbDefault


    End Sub

    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String) Handles PL1.TrapError
        Call oErr.CR_TrataErros(CodErro, Descricao, 16, "Picklist")
        Me.MousePointer = MousePointerConstants.vbDefault
    End Sub

    Private Sub txeCompet_LostFocus() Handles txeCompet.LostFocus
        If txeCompet.ClipText <> "" Then
            ' There is no error handler here, so non-numeric clip text makes CInt raise an error
            ' to the caller. Empty text resets llCompetencia to 0 and lsDtCompet to an empty
            ' string.
            llCompetencia = CInt(txeCompet.ClipText)
            lsDtCompet = txeCompet.ClipText
        Else
            llCompetencia = 0
            lsDtCompet = ""
        End If
    End Sub

End Class
