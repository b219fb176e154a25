' Fills lstLista with the distinct S-1005 generation batches (date, time, branch) for the current
' company and eSocial environment, newest first, for the competence typed in txeCompet. The
' competence is validated, turned into first-day and last-day dates, and the last day bounds the
' query. Each call disables cmdExportacao and resets iExclGeracao. Errors are shown through oErr,
' and the recordset is closed in Process_End.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Partial Friend Class f77ESOS1005TabEstabelecimentos
    Inherits VBLibrary.VB6Form

    '---------------------------------------------------------------------------------------
    ' VARIÁVEIS DE MANIPULAÇÃO DE PROGRAMA (LOCAL - SEMPRE MANDATÓRIAS)
    ' ------------------------------------------------------------------------------

    '---------------------------------------------------------------------------------------
    ' FIM DAS VARIÁVEIS PADRÕES
    '--------------------------------------------------------------------------------------

    Private Sub sCarregaLista()
        On Error GoTo Process_Error

        Dim sSql As String
        Dim rs As ADODB.Recordset

        Dim y As Short

        Dim iAno As Short
        Dim iMes As Short
        Dim dData As Object
        Dim dDataUlt As Object
        Dim sCpt As String

        Dim Conta As Short

        cmdExportacao.Enabled = False
        iExclGeracao = False

        ' A competence whose masked text is not exactly 6 characters does nothing, and the
        ' existing list is not cleared.
        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then
            ' sCpt joins the first 4 characters (year) and the last 2 characters (month) before
            ' validation.
            sCpt = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
            If oLib.CR_fValidaCompetencia(sCpt) <> CRLib80.crEnumValCompetencia.crValCompetenciaOk Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
                GoTo Process_End
            End If
            iAno = CShort(VB.Left(txeCompet.ClipText, 4))
            iMes = CShort(VB.Right(txeCompet.ClipText, 2))

            ' Despite its name, dDataUlt holds the first day of the month, in dd/mm/yyyy form;
            ' dData below holds the last day.
            dDataUlt = VB6Methods.Format6("01/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)
            y = oLib.CR_fUltimoDiaMes(iMes, iAno)
            dData = VB6Methods.Format6(y & "/" & VB6Methods.Format6(iMes, "0#", 0, 0) & "/" & iAno, "dd/mm/yyyy", 0, 0)

            lstLista.Clear()

            sSql = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
            sSql = sSql & " FROM ESO_S1005_TAB_ESTABELECIMENTO"
            ' Single quotes in the company code are doubled so the string literal stays intact.
            sSql = sSql & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
            sSql = sSql & " AND DataGeracao  <= " & oLib.CR_FormatData(dData, HSIS.BDClasse)
            sSql = sSql & " AND tpAmb = " & CStr(gTipoAmbAtualeSocial)
            sSql = sSql & " ORDER BY DataGeracao DESC, HoraGeracao DESC"
            rs = HSIS.BDConexao.Execute(sSql)

            If rs.EOF = False Then
                Conta = 0
                While rs.EOF = False
                    lstLista.AddItem(rs.Fields("DataGeracao").Value & " - " & rs.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rs.Fields("NroFilial").Value, "000#", 0, 0), -1)

                    ' A positive DateDiff means the generation predates the month's first day.
                    ' Such a row is still listed, and then the loop stops, so at most one older
                    ' batch appears.
                    If VB6VariantMethods.DateDiff6("d", rs.Fields("DataGeracao").Value, dDataUlt, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                        Exit While
                    End If

                    rs.MoveNext()
                    Conta = Conta + 1
                End While
            End If
        End If

Process_End:
        ' rs is still Nothing when validation fails or an error occurs before Execute.
        If Not rs Is Nothing Then
            If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
            rs = Nothing
        End If
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Process_Error:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
        Resume Process_End

    End Sub

End Class
