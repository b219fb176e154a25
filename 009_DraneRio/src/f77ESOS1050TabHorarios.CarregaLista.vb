' Fills the form's generations list for the competence typed in txeCompet and sets the alignment
' of every column of GridHeader. sCarregaLista takes the six characters of txeCompet as year
' (first four) and month (last two), checks them with oLib, and builds the month's first and last
' days as dd/mm/yyyy strings. It then lists the company's earlier ESO_S1050_TAB_HORARIO
' generations for the current environment type, newest first. Errors go to oErr and then to the
' shared cleanup at Sair.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Friend Class f77ESOS1050TabHorarios
	Inherits VBLibrary.VB6Form
	
    '-> Váriaveis privadas

    Public Sub sAlinhaCamposDetalhe()
		' Columns 0 to 67 get value 5, except columns 4, 6, 22, 26, 27, 45, 49 and 50, which get
		' value 2; adding a grid column needs a matching line here.
		With GridHeader
			.set_ColAlignment(0, 5)
			.set_ColAlignment(1, 5)
			.set_ColAlignment(2, 5)
			.set_ColAlignment(3, 5)
			.set_ColAlignment(4, 2)
			.set_ColAlignment(5, 5)
			.set_ColAlignment(6, 2)
			.set_ColAlignment(7, 5)
			.set_ColAlignment(8, 5)
			.set_ColAlignment(9, 5)
			.set_ColAlignment(10, 5)
			.set_ColAlignment(11, 5)
			.set_ColAlignment(12, 5)
			.set_ColAlignment(13, 5)
			.set_ColAlignment(14, 5)
			.set_ColAlignment(15, 5)
			.set_ColAlignment(16, 5)
			.set_ColAlignment(17, 5)
			.set_ColAlignment(18, 5)
			.set_ColAlignment(19, 5)
			.set_ColAlignment(20, 5)
			.set_ColAlignment(21, 5)
			.set_ColAlignment(22, 2)
			.set_ColAlignment(23, 5)
			.set_ColAlignment(24, 5)
			.set_ColAlignment(25, 5)
			.set_ColAlignment(26, 2)
			.set_ColAlignment(27, 2)
			.set_ColAlignment(28, 5)
			.set_ColAlignment(29, 5)
			.set_ColAlignment(30, 5)
			.set_ColAlignment(31, 5)
			.set_ColAlignment(32, 5)
			.set_ColAlignment(33, 5)
			.set_ColAlignment(34, 5)
			.set_ColAlignment(35, 5)
			.set_ColAlignment(36, 5)
			.set_ColAlignment(37, 5)
			.set_ColAlignment(38, 5)
			.set_ColAlignment(39, 5)
			.set_ColAlignment(40, 5)
			.set_ColAlignment(41, 5)
			.set_ColAlignment(42, 5)
			.set_ColAlignment(43, 5)
			.set_ColAlignment(44, 5)
			.set_ColAlignment(45, 2)
			.set_ColAlignment(46, 5)
			.set_ColAlignment(47, 5)
			.set_ColAlignment(48, 5)
			.set_ColAlignment(49, 2)
			.set_ColAlignment(50, 2)
			.set_ColAlignment(51, 5)
			.set_ColAlignment(52, 5)
			.set_ColAlignment(53, 5)
			.set_ColAlignment(54, 5)
			.set_ColAlignment(55, 5)
			.set_ColAlignment(56, 5)
			.set_ColAlignment(57, 5)
			.set_ColAlignment(58, 5)
			.set_ColAlignment(59, 5)
			.set_ColAlignment(60, 5)
			.set_ColAlignment(61, 5)
			.set_ColAlignment(62, 5)
			.set_ColAlignment(63, 5)
			.set_ColAlignment(64, 5)
			.set_ColAlignment(65, 5)
			.set_ColAlignment(66, 5)
			.set_ColAlignment(67, 5)
		End With
	End Sub

    Private Sub sCarregaLista()

        On Error GoTo Erro

        Dim sSqlWhere As String
        Dim dRs As ADODB.Recordset
        Dim sSql As String = ""
        Dim iContReg As Short
        Dim sDtGeracao As String = ""

        Dim iMesAux As Short
        Dim iAnoAux As Short
        Dim iDiaAux As Short

        Dim iMesLimInf As Short
        Dim iAnoLimInf As Short
        Dim iDiaLimInf As Short

        Dim sDLimInfComp As Object
        Dim sDLimSupComp As Object
        Dim sDiaUltimoDia As String

        ' Export stays disabled and iExclGeracao is reset on every reload, including when the
        ' competence is rejected.
        cmdExportacao.Enabled = False

        iExclGeracao = False

        ' An incomplete mask leaves the list as it was, since the list is cleared only further
        ' down.
        If VBLibrary.VB6Methods.Len6(Me.txeCompet.ClipText) <> 6 Then GoTo Sair
        sDtGeracao = VB.Left(Me.txeCompet.ClipText, 4) & VB.Right(Me.txeCompet.ClipText, 2)

        If oLib.CR_fValidaCompetencia(sDtGeracao) <> CRLib80.crEnumValCompetencia.crValCompOK Then
            X = oErr.CR_Msg(535, 16, "Crítica") ' Competência inválida
            Me.txeCompet.SetFocus()
            GoTo Sair
        End If

        iAnoAux = VB.Left(Me.txeCompet.ClipText, 4)
        iMesAux = VB.Right(Me.txeCompet.ClipText, 2)
        ' For 202403 this gives 01/03/2024, and with last day 31 the upper limit below gives
        ' 31/03/2024.
        sDLimInfComp = VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(iMesAux, "0#") & "/" & CStr(iAnoAux), "dd/mm/yyyy")
        iDiaAux = oLib.CR_fUltimoDiaMes(iMesAux, iAnoAux)
        sDLimSupComp = VBLibrary.VB6Methods.Format6(CStr(iDiaAux) & "/" & VBLibrary.VB6Methods.Format6(iMesAux, "0#") & "/" & CStr(iAnoAux), "dd/mm/yyyy")

        Me.lstLista.Clear()

        '--> Consulta ao banco para verificar a existência de Geração anterior
        sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        sSql = sSql & " FROM ESO_S1050_TAB_HORARIO"
        sSql = sSql & " WHERE CodEmpresa = '" & HSIS.CodEmpresa & "'"
        ' Only the upper limit goes into the SQL; the lower limit is applied in the loop, so
        ' generations from earlier months reach the client.
        sSql = sSql & " AND DataGeracao  <= " & oLib.CR_FormatData(sDLimSupComp, HSIS.BDClasse)
        sSql = sSql & " AND tpAmb = " & CStr(gTipoAmbAtualeSocial)
        sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
        dRs = HSIS.BDConexao.Execute(sSql)

        If dRs.EOF = False Then
            iContReg = 0
            Do While dRs.EOF = False
                ' Each entry reads as date - time - branch, with the branch padded to four digits
                ' (7 becomes 0007).
                Me.lstLista.AddItem(dRs.Fields("DataGeracao").Value & " - " & dRs.Fields("HoraGeracao").Value & " - " & VBLibrary.VB6Methods.Format6(dRs.Fields("NroFilial").Value, "000#"))

                ' A positive day difference means this generation falls before the first day of
                ' the month. It has already been added, so the list holds every generation in the
                ' month plus the newest earlier one. For 15/03, 02/03, 20/02 and 10/01, the first
                ' three are listed.
                If VBLibrary.VB6VariantMethods.DateDiff6("d", dRs.Fields("DataGeracao").Value, sDLimInfComp) > 0 Then

                    Exit Do
                Else
                    dRs.MoveNext()
                    iContReg = iContReg + 1
                End If

            Loop

        End If

Sair:

        ' Cleanup runs after success, after early exits before the query and after errors, so any
        ' failure while closing is ignored.
        On Error Resume Next
        FechaRecordset(dRs)
        dRs = Nothing

        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Erro:
        ' After the message, Resume Sair still runs the cleanup and restores the mouse pointer.
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)

        Resume Sair
    End Sub


End Class
