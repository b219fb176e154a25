' Builds and fills the header grid of this form, and handles picklist and text-change events.
' sMontaGrid clears GridHeader and sizes its rows from the control's height. It sets 45 columns
' with fixed widths, centers every column and writes the titles into row 0. A picklist selection
' with index 0 copies the returned code into txCodHorContrat and appends it to lstDados(4) unless
' it is already listed. Any change to txeCompet calls sCarregaLista.
#Region "Option Explicit"
Option Explicit On
Option Strict Off
#End Region

Imports VBLibrary
Imports CRPLst80

Partial Friend Class f77EsoS2260ConvTrabInterm
    Inherits VBLibrary.VB6Form

#Region "Declarações de objetos."

#End Region

    ''' <summary>
    ''' With On Error Resume Next, any failing assignment below is skipped and the remaining steps
    ''' still run, so a partly built header gives no error.
    ''' </summary>
    Public Sub sMontaGrid()
        Dim intCont As Short

        On Error Resume Next

        GridHeader.Clear()

        ' The row count follows the control's height at 230 units per row, converted implicitly
        ' under Option Strict Off. For example, a height of 4600 gives 20 rows.
        GridHeader.Rows = CType(GridHeader, VB6Control).Height / 230

        GridHeader.Cols = 45
        ' A width of 0 hides a column without removing it. Columns 0, 15 and 19 stay addressable
        ' but are invisible, so the "Sel." title in column 0 is never seen.
        GridHeader.ColWidth(0) = 0
        GridHeader.ColWidth(1) = 1000
        GridHeader.ColWidth(2) = 1000
        GridHeader.ColWidth(3) = 1000
        GridHeader.ColWidth(4) = 1000
        GridHeader.ColWidth(5) = 2500
        GridHeader.ColWidth(6) = 1300
        GridHeader.ColWidth(7) = 1300
        GridHeader.ColWidth(8) = 1300
        GridHeader.ColWidth(9) = 1800
        GridHeader.ColWidth(10) = 1500
        GridHeader.ColWidth(11) = 2500
        GridHeader.ColWidth(12) = 2500
        GridHeader.ColWidth(13) = 1800
        GridHeader.ColWidth(14) = 1800
        GridHeader.ColWidth(15) = 0
        GridHeader.ColWidth(16) = 1300
        GridHeader.ColWidth(17) = 1300
        GridHeader.ColWidth(18) = 1000
        GridHeader.ColWidth(19) = 0
        GridHeader.ColWidth(20) = 3500
        GridHeader.ColWidth(21) = 1500
        GridHeader.ColWidth(22) = 4000
        GridHeader.ColWidth(23) = 1400
        GridHeader.ColWidth(24) = 1400
        GridHeader.ColWidth(25) = 1600
        GridHeader.ColWidth(26) = 1300
        GridHeader.ColWidth(27) = 1700
        GridHeader.ColWidth(28) = 3000
        GridHeader.ColWidth(29) = 2000
        GridHeader.ColWidth(30) = 1200
        GridHeader.ColWidth(31) = 1200
        GridHeader.ColWidth(32) = 1200
        GridHeader.ColWidth(33) = 2000
        GridHeader.ColWidth(34) = 6000
        GridHeader.ColWidth(35) = 3500
        GridHeader.ColWidth(36) = 800
        GridHeader.ColWidth(37) = 4000
        GridHeader.ColWidth(38) = 1000
        GridHeader.ColWidth(39) = 1500
        GridHeader.ColWidth(40) = 2000
        GridHeader.ColWidth(41) = 1000
        GridHeader.ColWidth(42) = 1200
        GridHeader.ColWidth(43) = 800
        GridHeader.ColWidth(44) = 4000

        ' The loop runs 0 to 44 to match the 45 columns set above. If columns are added or
        ' removed, both numbers must change together.
        For intCont = 0 To 44
            GridHeader.FixedAlignment(intCont) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        Next
        ' Each cell is written by pointing Row and Col at it and then setting Text. Everything
        ' below writes into row 0, the title row.
        GridHeader.Row = 0
        GridHeader.Col = 0 : GridHeader.Text = "Sel."
        GridHeader.Col = 1 : GridHeader.Text = "Data"
        GridHeader.Col = 2 : GridHeader.Text = "Hora"
        GridHeader.Col = 3 : GridHeader.Text = "Cód.Emp."
        GridHeader.Col = 4 : GridHeader.Text = "Nro.Filial"
        GridHeader.Col = 5 : GridHeader.Text = "Nome Filial"
        GridHeader.Col = 6 : GridHeader.Text = "CPF"
        GridHeader.Col = 7 : GridHeader.Text = "NIS"
        GridHeader.Col = 8 : GridHeader.Text = "Matr.Mitadex"
        GridHeader.Col = 9 : GridHeader.Text = "Identificação Pessoa"
        GridHeader.Col = 10 : GridHeader.Text = "Matr.eSocial"
        GridHeader.Col = 11 : GridHeader.Text = "Tipo Categoria"
        GridHeader.Col = 12 : GridHeader.Text = "Tipo Vínculo"
        GridHeader.Col = 13 : GridHeader.Text = "Início Intervalo Geração"
        GridHeader.Col = 14 : GridHeader.Text = "Final Intervalo Geração"
        GridHeader.Col = 15 : GridHeader.Text = ""
        GridHeader.Col = 16 : GridHeader.Text = "Selecionado"
        GridHeader.Col = 17 : GridHeader.Text = "Exportado"
        GridHeader.Col = 18 : GridHeader.Text = "Evento"
        GridHeader.Col = 19 : GridHeader.Text = ""
        GridHeader.Col = 20 : GridHeader.Text = "Id.Evento"
        GridHeader.Col = 21 : GridHeader.Text = "Retificação"
        GridHeader.Col = 22 : GridHeader.Text = "Nro. Recibo"
        GridHeader.Col = 23 : GridHeader.Text = "Id.Ambiente"
        GridHeader.Col = 24 : GridHeader.Text = "Proc.Emissão"
        GridHeader.Col = 25 : GridHeader.Text = "Versão Proc.Emissão"
        GridHeader.Col = 26 : GridHeader.Text = "Tp.Inscr."
        GridHeader.Col = 27 : GridHeader.Text = "Nr.Inscrição"
        GridHeader.Col = 28 : GridHeader.Text = "Nome Trabalhador"
        GridHeader.Col = 29 : GridHeader.Text = "Cód. Convocação"
        GridHeader.Col = 30 : GridHeader.Text = "Dt.Início"
        GridHeader.Col = 31 : GridHeader.Text = "Dt.Fim"
        GridHeader.Col = 32 : GridHeader.Text = "Dt.Prev.Pgto"
        GridHeader.Col = 33 : GridHeader.Text = "Cód. Jornada"
        GridHeader.Col = 34 : GridHeader.Text = "Descrição Jornada"
        GridHeader.Col = 35 : GridHeader.Text = "Ind. Local Prest. Trab. Intermitente"
        GridHeader.Col = 36 : GridHeader.Text = "Tp.Lograd."
        GridHeader.Col = 37 : GridHeader.Text = "Descrição Logradouro"
        GridHeader.Col = 38 : GridHeader.Text = "Nr.Lograd."
        GridHeader.Col = 39 : GridHeader.Text = "Complemento"
        GridHeader.Col = 40 : GridHeader.Text = "Bairro"
        GridHeader.Col = 41 : GridHeader.Text = "CEP"
        GridHeader.Col = 42 : GridHeader.Text = "Cod.Município"
        GridHeader.Col = 43 : GridHeader.Text = "Estado"
        GridHeader.Col = 44 : GridHeader.Text = "Nro. Recibo"

    End Sub

#Region "Picklist"
    ''' <summary>
    ''' A Status of False means the picklist returned nothing: the pointer is reset and the handler
    ''' exits. Any Indice other than 0 also only resets the pointer.
    ''' </summary>
    Private Sub PL1_Change(ByVal Indice As Short, ByVal Status As Boolean) Handles PL1.Change
        Dim iCont As Short

        If Status = False Then
            Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Select Case Indice
            Case 0
                '' Codigo (Carga Horária Contratual) -- Seleção Múlitipla
                txCodHorContrat.Text = PL1.Retorno1

                ' Linear duplicate check. If lstDados(4) holds "A" and "B" and the returned value
                ' is "B", the loop jumps to ProximoCod and nothing is appended.
                For iCont = 0 To lstDados(4).ListCount - 1
                    If PL1.Retorno1 = lstDados(4).List(iCont) Then
                        GoTo ProximoCod
                    End If
                Next
                ' Reached only when no existing entry equals PL1.Retorno1, so each code appears at
                ' most once in lstDados(4).
                lstDados(4).AddItem(PL1.Retorno1, -1)

        End Select
' Both the duplicate case and the normal path end here, so the mouse pointer is always restored to
' default.
ProximoCod:
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
    ''' <summary>
    ''' Passes the picklist's error type, code and description to CR_ExibeErros, with 16 and
    ''' "Picklist" as the remaining arguments.
    ''' </summary>
    Private Sub PL1_TrapError(ByVal Tipo As Short, ByVal CodErro As Integer, ByVal Descricao As String, ByVal OndeOcorreu As String)
        Dim iResult As Short
        ' Rotina de tratamento de erro
        iResult = CR77Lib.oErr.CR_ExibeErros(CodErro, Descricao, 16, "Picklist", Tipo)
    End Sub

#End Region

    ''' <summary>
    ''' sCarregaLista runs on every change to txeCompet, including each keystroke, not only when
    ''' editing is finished.
    ''' </summary>
    Private Sub txeCompet_Change() Handles txeCompet.Change
        sCarregaLista()
    End Sub
End Class
