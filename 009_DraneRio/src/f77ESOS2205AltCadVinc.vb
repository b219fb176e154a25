' Lets the user browse eSocial worker-registration change generations stored in
' ESO_CAD_TRABALHADOR, either for one event identifier or for every generation in a chosen
' competence month. When CR_IdEvento has been set, each activation of the form loads that single
' event, selects the opAlter option that matches its event code and lists its generation.
' Otherwise the two list loaders turn the yyyymm competence typed in txeCompet into a
' first-day/last-day date range. They rebuild the grid and fill lstLista with the distinct
' generation date, time and branch rows for S-2205 or S-2206 in the current eSocial environment.
' Both loaders disable cmdExportacao and clear iExclGeracao before they do anything else.
Imports ADODB
Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class f77ESOS2205AltCadVinc
	Inherits VBLibrary.VB6Form

	Dim oResumo As CRResMgr80.CRGerenciadorResumos

	''' <summary>
	''' Reset to False at the start of each competence reload, even when the competence is then
	''' rejected.
	''' </summary>
	Dim iExclGeracao As Boolean
	Dim bHistAnterior As Boolean

	''' <summary>
	''' Receives the return values of the oErr message and error dialogs.
	''' </summary>
	Dim X As Short

	Dim vtESTipoCategoria() As TD_ESTipoCategoria
	Dim vtESTipoVinculo() As TD_ESTipoVinculo
	Dim mTipoAlteracao As Short
	Dim iFilialResp As Short

    Dim DataChave As Date

    Dim iAnoFimValidade As Short
    Dim iMesFimValidade As Short

    Dim idEvExcl As Boolean

#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer
    Public opAlter As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodDes As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public opRet As VBLibrary.VB6ControlArray(Of VBLibrary.VB6OptionButton)
    Public cmdTodSel As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CommandButton)
    Public lstDados As VBLibrary.VB6ControlArray(Of VBLibrary.VB6CheckedListBox)
    Public txCampo As VBLibrary.VB6ControlArray(Of VBLibrary.VB6TextBox)
#End Region
    ''' <summary>
    ''' Only stores the identifier. Form_Activate reads it on every activation, so setting it before
    ''' the form is shown makes the form open on that one event.
    ''' </summary>
    Public WriteOnly Property CR_IdEvento() As String
        Set(ByVal Value As String)
            midEvento = Value
        End Set
    End Property

    ''' <summary>
    ''' Runs on each activation, so while an identifier is set, lstLista is rebuilt every time the
    ''' form regains focus.
    ''' </summary>
    Private Sub Form_Activate() Handles Me.Activate

        If midEvento <> "" Then
            sCarregaTelaId()
        End If

    End Sub

    ''' <summary>
    ''' Looks up the event row or rows by IdEvento and reflects only the first row in the option
    ''' buttons and the single list entry.
    ''' </summary>
    Private Sub sCarregaTelaId()
        Dim oRs As ADODB.Recordset
        Dim sSql As String = ""

        sSql = sSql & " SELECT *"
        sSql = sSql & " FROM ESO_CAD_TRABALHADOR"
        ' Doubling apostrophes keeps an identifier that contains a quote inside the SQL string
        ' literal.
        sSql = sSql & " WHERE IdEvento = '" & Replace(midEvento, "'", "''") & "'"

        oRs = HSIS.BDConexao.Execute(sSql)

        ' When no row matches, the option buttons and lstLista are left exactly as they were.
        If Not oRs.EOF Then

            ' Event code maps to an option index: S-2205 gives 0, S-2206 gives 1 and S-2306 gives
            ' 2. Any other code leaves all three untouched.
            If oRs.Fields("Evento").Value = "S-2205" Then
                opAlter(0).Value = True
            End If

            If oRs.Fields("Evento").Value = "S-2206" Then
                opAlter(1).Value = True
            End If

            If oRs.Fields("Evento").Value = "S-2306" Then
                opAlter(2).Value = True
            End If


            lstLista.Clear()

            With oEsoS2100

                ' The entry uses the same "date - time - branch" layout as the competence loaders,
                ' so both paths produce interchangeable list items; a branch number of 7 prints as
                ' 0007.
                lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#"))

                lstLista.Selected(0) = True

            End With

        End If

        oRs.Close()

    End Sub

    ''' <summary>
    ''' Lists the S-2205 generations whose DataGeracao falls inside the competence month typed in
    ''' txeCompet.
    ''' </summary>
    Private Sub sCarregaListaAltCad()

		On Error GoTo ERRO_LOCAL

		Dim sSql As String = ""
		Dim oRs As ADODB.Recordset
		Dim nLinha As Short = 0
		Dim sCompetenc As String = ""
		Dim iDia, iMes, iAno As Short
        Dim oDtInicio As Object = Nothing
        Dim oDtFinal As Object = Nothing

		cmdExportacao.Enabled = False
		iExclGeracao = False

        ' ClipText holds only the typed characters, so anything other than six of them silently
        ' skips the search.
        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then

            ' Rebuilds the competence as year followed by month, for example "202403" from a fully
            ' typed field.
            sCompetenc = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)

            ' A True result is treated as a rejection: message 535 is shown and focus goes back to
            ' the field.
            If oLib.CR_fValidaCompetencia(sCompetenc) Then

                X = oErr.CR_Msg(535, vbCritical, "Crítica") : txeCompet.SetFocus()

            Else

                iAno = CShort(Strings.Left(txeCompet.ClipText, 4))
                iMes = CShort(Strings.Right(txeCompet.ClipText, 2))

                ' For ClipText "202403" this gives "01/03/2024". The end date below uses whatever
                ' day CR_fUltimoDiaMes returns for March 2024.
                oDtInicio = VB6Methods.Format6("01" & "/" & VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")

                iDia = oLib.CR_fUltimoDiaMes(iMes, iAno)

                oDtFinal = VB6Methods.Format6(iDia & "/" & VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")


                sMontaGrid()

                lstLista.Clear()

                'Apresenta a Data/Hora da Ultima geração...
                sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                sSql = sSql & " FROM ESO_CAD_TRABALHADOR"
                sSql = sSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                sSql = sSql & " AND Evento = 'S-2205'"
                ' Both bounds are inclusive, and CR_FormatData renders each date in the syntax
                ' expected by HSIS.BDClasse.
                sSql = sSql & " AND DataGeracao  <= " & oLib.CR_FormatData(oDtFinal, HSIS.BDClasse)
                sSql = sSql & " AND DataGeracao  >= " & oLib.CR_FormatData(oDtInicio, HSIS.BDClasse)
                ' Restricts the list to generations made for the currently selected eSocial
                ' environment.
                sSql = sSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                oRs = HSIS.BDConexao.Execute(sSql)

                If Not oRs.EOF Then

                    'Popula o ListView com as data da última geração
                    nLinha = 0

                    Do While Not oRs.EOF

                        lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#"))

                        '20/01/2024 - SE A DATA SELECIONADA NÃO FOI GERADA... RESUME MÊS ATUAL
                        If VB6VariantMethods.DateDiff6("d", oRs.Fields("DataGeracao").Value, oDtInicio) > 0 Then Exit Do

                        oRs.MoveNext()
                        nLinha += 1

                    Loop

                End If

            End If

        End If

' Reached on both the normal path and the error path, so the recordset is always handed to
' FechaRecordset and the mouse pointer is reset.
FIM_LOCAL:

        FechaRecordset(oRs)

        MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

ERRO_LOCAL:

        ' The procedure name passed here identifies which loader failed. Resume then jumps to the
        ' cleanup label.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CarregaListaAlteraçõesCadastrais", 0)

        Resume FIM_LOCAL

    End Sub

    ''' <summary>
    ''' Same flow as sCarregaListaAltCad, but it lists S-2206 generations and reports errors under
    ''' its own procedure name.
    ''' </summary>
    Private Sub sCarregaListaAltContrComVinc()

        On Error GoTo ERRO_LOCAL

        Dim sSql As String = ""
        Dim oRs As ADODB.Recordset
        Dim nLinha As Short = 0
        Dim sCompetenc As String = ""
        Dim iDia, iMes, iAno As Short
        Dim oDtInicio As Object = Nothing
        Dim oDtFinal As Object = Nothing

        cmdExportacao.Enabled = False
        iExclGeracao = False

        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then

            sCompetenc = Strings.Left(txeCompet.ClipText, 4) & Strings.Right(txeCompet.ClipText, 2)

            If oLib.CR_fValidaCompetencia(sCompetenc) Then

                X = oErr.CR_Msg(535, vbCritical, "Crítica") : txeCompet.SetFocus()

            Else

                iAno = CShort(Strings.Left(txeCompet.ClipText, 4))
                iMes = CShort(Strings.Right(txeCompet.ClipText, 2))

                oDtInicio = VB6Methods.Format6("01" & "/" & VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")

                iDia = oLib.CR_fUltimoDiaMes(iMes, iAno)

                oDtFinal = VB6Methods.Format6(iDia & "/" & VB6Methods.Format6(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")


                sMontaGrid()

                lstLista.Clear()

                'Apresenta a Data/Hora da Ultima geração...
                sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                sSql = sSql & " FROM ESO_CAD_TRABALHADOR"
                sSql = sSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ' The event code is the only difference from the S-2205 query.
                sSql = sSql & " AND Evento = 'S-2206'"
                sSql = sSql & " AND DataGeracao  <= " & oLib.CR_FormatData(oDtFinal, HSIS.BDClasse)
                sSql = sSql & " AND DataGeracao  >= " & oLib.CR_FormatData(oDtInicio, HSIS.BDClasse)
                sSql = sSql & " AND tpAmb = " & CR77LibWS_eSocial.gTipoAmbAtualeSocial
                sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                oRs = HSIS.BDConexao.Execute(sSql)

                If Not oRs.EOF Then

                    'Popula o ListView com as data da última geração
                    nLinha = 0

                    Do While Not oRs.EOF

                        lstLista.AddItem(oRs.Fields("DataGeracao").Value & " - " & oRs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(oRs.Fields("NroFilial").Value, "000#"))

                        '20/01/2024 - SE A DATA SELECIONADA NÃO FOI GERADA... RESUME MÊS ATUAL
                        If VB6VariantMethods.DateDiff6("d", oRs.Fields("DataGeracao").Value, oDtInicio) > 0 Then Exit Do

                        oRs.MoveNext()
                        nLinha += 1

                    Loop

                End If

            End If

        End If

FIM_LOCAL:

        FechaRecordset(oRs)

        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

ERRO_LOCAL:

        X = oErr.CR_ExibeErros(Err.Number, Err.Description, vbCritical, "CarregaListaAlteraçõesContrComVinc", 0)

        Resume FIM_LOCAL

    End Sub

End Class
