' Handles the form's buttons for listing and exporting records held by oESOS2260CvTrInt. The
' search button parses the selected list entry into date, time and branch, runs the query, and
' writes one tab-separated grid row per record. It also enables export only when at least one row
' was added. The exclusion button toggles the idEvExcl flag, which shows or hides the selection
' column 0 and the buttons that act on it. Export checks the user's export privilege before
' calling pGeraXML2260.
#Region "Option"

Option Strict Off
Option Explicit On

#End Region

#Region "Imports"

Imports CR77Lib.modQuery
Imports System.Windows.Forms
Imports CR77Lib.modGrid
Imports VB = Microsoft.VisualBasic
Imports CR77Lib.modValida
Imports CRSql80.modSisAppManager
Imports CR77Lib.modPictures
Imports HAssinaXML
Imports VBLibrary

#End Region

#Region "Compilador"

Partial Friend Class f77EsoS2260ConvTrabInterm
	Inherits VBLibrary.VB6Form

#Region "VARIÁVEIS"

#End Region

#Region "PROCEDIMENTOS"

#Region "Eventos do Form"

#End Region

#Region "Generico"

	Private Sub CmdBusca_Click() Handles CmdBusca.Click

        Dim liRow As Short
		Dim liTipoCateg As Short
		Dim lsCategoria As String
		Dim lsVinculo As String
		Dim lslocalTrabInt As String

        lsCategoria = ""
        lsVinculo = ""
        lslocalTrabInt = ""

		On Error GoTo Trata_Erro

		liRow = 0
		'Tab de visualização
		SSTab1.Tab = 0

		With oESOS2260CvTrInt
			' The list text is read by fixed position: characters 1–10 are the date, 14–21 the
			' time and 25–28 the branch. A non-numeric branch makes CShort fail and jumps to
			' Trata_Erro.
			.DataGeracao = VB.Left(lstLista.Text, 10)
			.HoraGeracao = Mid(lstLista.Text, 14, 8)
			.CodEmpresa = HSIS.CodEmpresa

			'....preenchimento da filial.
			.NroFilial = CShort(Mid(lstLista.Text, 25, 4))

			' An empty midEvento leaves idEvento as the object already holds it.
			If midEvento <> "" Then
				.idEvento = midEvento
			End If

			.TotalSet = True
			.MontaSet()

			' On a nonzero return, the grid is cleared and the export button is disabled.
			If .Retorno <> 0 Then
				GridHeader.Rows = 1
				cmdExportacao.Enabled = False
                GoTo Sair
            End If

			sAlinhaCamposDetalhe()
			GridHeader.Rows = 1

			' Retorno is tested as a Boolean, so the loop runs while it is zero and stops once
			' LeProximo sets it nonzero.
			Do Until .Retorno
				liRow = liRow + 1
                ' These are cleared for each record so that a code missing from the tables shows
                ' blank instead of the previous row's text.
                lsCategoria = ""
                lsVinculo = ""
                lslocalTrabInt = ""

				' Only entries 1 to 10 of the lookup table are searched, and the first matching
				' code wins.
				For liTipoCateg = 1 To 10
					If .ESTipoCategoria = vtESTipoCategoria(liTipoCateg).CodTipo Then
						lsCategoria = vtESTipoCategoria(liTipoCateg).DenTipo
						Exit For
					End If
				Next

				For liTipoCateg = 1 To 10
					If .ESTipoVinculo = vtESTipoVinculo(liTipoCateg).CodTipo Then
						lsVinculo = vtESTipoVinculo(liTipoCateg).DenTipo
						Exit For
					End If
				Next

                ' Any value other than 0, 1 or 2 leaves this column empty.
                Select Case .LocalTrabindLocal
                    Case 0
                        lslocalTrabInt = "0-Estab. informado S-2200/S-2206"
                    Case 1
                        lslocalTrabInt = "1-Um local e diferente do S-2200/S-2206"
                    Case 2
                        lslocalTrabInt = "2-Serv.nat.externa ou mais de um local"
                End Select
                ' The leading tab leaves column 0 empty for the selection picture. The four
                ' DscJornada parts are joined into a single column.
                GridHeader.AddItem(vbTab & .DataGeracao & vbTab & .HoraGeracao _
                & vbTab & .CodEmpresa & vbTab & .NroFilial _
                & vbTab & oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) _
                & vbTab & .cpfTrab _
                & vbTab & .nisTrab _
                & vbTab & .CodPessoa _
                & vbTab & .chvIdentificacao _
                & vbTab & .matricula _
                & vbTab & lsCategoria _
                & vbTab & lsVinculo _
                & vbTab & VB6Methods.Format6(.DtInicioIntervGeracao, "dd/mm/yyyy", 0, 0) _
                & vbTab & VB6Methods.Format6(.DtFinalIntervGeracao, "dd/mm/yyyy", 0, 0) _
                & vbTab & "" _
                & vbTab & .IndExportacao _
                & vbTab & .Exportado _
                & vbTab & .Evento _
                & vbTab & "" _
                & vbTab & .idEvento _
                & vbTab & .indRetificacao _
                & vbTab & .nrRecibo _
                & vbTab & .tpAmb _
                & vbTab & .procEmi _
                & vbTab & .verProc _
                & vbTab & .tpInscricao _
                & vbTab & .nrInscricao _
                & vbTab & .nomeTrab _
                & vbTab & .CodConv _
                & vbTab & VB6Methods.Format6(.DtInicio, "dd/mm/yyyy", 0, 0) _
                & vbTab & VB6Methods.Format6(.dtFim, "dd/mm/yyyy", 0, 0) _
                & vbTab & VB6Methods.Format6(.DtPrevPgto, "dd/mm/yyyy", 0, 0) _
                & vbTab & .CodHorContrat _
                & vbTab & .DscJornada1 _
                & .DscJornada2 _
                & .DscJornada3 _
                & .DscJornada4 _
                & vbTab & lslocalTrabInt _
                & vbTab & .LocalTrabtpLograd _
                & vbTab & .LocalTrabdscLograd _
                & vbTab & .LocalTrabnrLograd _
                & vbTab & .LocalTrabcomplem _
                & vbTab & .LocalTrabbairro _
                & vbTab & VB6Methods.Format6(.LocalTrabcep, "#####-###", 0, 0) _
                & vbTab & .LocalTrabcodMunic _
                & vbTab & .LocalTrabuf _
                & vbTab & .nrReciboRetorno, -1)

                .LeProximo()
			Loop

			' With fewer than 14 rows, the row count is set from the grid height so the grid fills
			' its area; for example, a height of 3450 gives 15 rows.
			If liRow < 14 Then
                GridHeader.Rows = CInt(GridHeader.Height / 230)
            End If

			' Export is enabled only when the loop added at least one record.
			If liRow > 0 Then
				cmdExportacao.Enabled = True
			Else
				cmdExportacao.Enabled = False
			End If

        End With

Sair:
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

Trata_Erro:
		' After the error is shown, Resume Sair restores the mouse pointer and leaves the handler.
		X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Busca", 0)
        Resume Sair
        Resume

    End Sub

	Private Sub cmdDesmarcaTodos_Click() Handles cmdDesmarcaTodos.Click

        Dim i As Short

		' Row 0 is the header, so the loop starts at 1. Only rows with text in column 1 are
		' touched, which skips the blank padding rows.
		For i = 1 To GridHeader.Rows - 1
			'Caixa de seleção.
			GridHeader.Row = i
			GridHeader.Col = 1
			If GridHeader.Text <> "" Then
				GridHeader.Col = 0
				' LoadPicture with no arguments yields an empty picture, which removes the
				' selection mark.
				GridHeader.CellPicture = VB6Methods.LoadPicture6(Nothing, Nothing, Nothing, Nothing, Nothing)
			End If
		Next 

	End Sub

	Private Sub cmdExcluiEvento_Click() Handles cmdExcluiEvento.Click

		' A width of 0 hides the selection column while exclusion mode is off, and the related
		' buttons are disabled with it.
		If idEvExcl Then
            GridHeader.ColWidth(0) = 0
            cmdSelecionaTodos.Enabled = False
			cmdDesmarcaTodos.Enabled = False
			cmdGeraExclEvento.Enabled = False
			idEvExcl = False
		Else
            GridHeader.ColWidth(0) = 500
            cmdSelecionaTodos.Enabled = True
			cmdDesmarcaTodos.Enabled = True
			cmdGeraExclEvento.Enabled = True
			idEvExcl = True
		End If

	End Sub

	Private Sub cmdExportacao_Click() Handles cmdExportacao.Click

		' When the privilege check fails, the handler returns without generating anything.
		If Not CR_f76ChecaUsrPriv(lsUsrPrivInd, CRSegMgr80.crEnumPrivilegios.crPrivExportacao, 0) Then
            Exit Sub
        End If

		Call pGeraXML2260()

	End Sub

#End Region

#End Region

#Region "FUNÇÕES"

#Region "Eventos do Form"

#End Region

#Region "Genericas"

#End Region

#End Region

#Region "Super - Drop-down"

#End Region

End Class

#End Region
