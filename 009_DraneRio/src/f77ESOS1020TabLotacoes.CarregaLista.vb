' Lists the eSocial S-1020 lotação generations for the competence in txeCompet, each as "date -
' time - branch". The query keeps rows up to the competence's closing date, newest first. The loop
' stops after adding the first row dated before the month's first day. Errors show a message and
' resume at TrataSaida, which closes the recordset.
Imports VBLibrary
Imports VBLibrary.VBConstants
Imports VBLibrary.VB6Structures

Partial Friend Class f77ESOS1020TabLotacoes
    Inherits VBLibrary.VB6Form


    ' -- ***************************************************************************************
    ' -- Objetivo: Carrega os dados na Lista para exeibicao na Tela
    ' -- Parametros E/S: Nenhum
    ' -- Retorno: Nenhum
    ' -- ***************************************************************************************
    Private Sub sCarregaLista()

        On Error GoTo TrataErro

        Dim rstRegistros As ADODB.Recordset = Nothing
        Dim sSQL As String = ""
        Dim Cont As Short
        Dim sCompet As String = ""
        Dim iMes As Short
        Dim iAno As Short
        Dim iDia As Short
        Dim dDataIni As Object = Nothing
        Dim dDataFim As Object = Nothing

        ' Export is disabled and iExclGeracao reset on every call, even when the competence is
        ' rejected.
        cmdExportacao.Enabled = False
        iExclGeracao = False

        ' Input shorter than six digits exits without a message and leaves the previous list
        ' contents in place.
        If Len(txeCompet.ClipText) = 6 Then
            sCompet = Left(txeCompet.ClipText, 4) & Right(txeCompet.ClipText, 2)
            If oLib.CR_fValidaCompetencia(sCompet) <> crEnumValCompetencia.crValCompetenciaOK Then
                X = oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
                Exit Sub
            Else
                iAno = CShort(Left(txeCompet.ClipText, 4))
                iMes = CShort(Right(txeCompet.ClipText, 2))
                dDataIni = VB6Methods.Format6("01/" & Format(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
                iDia = oLib.CR_fUltimoDiaMes(iMes, iAno)
                dDataFim = VB6Methods.Format6("" & iDia & "/" & Format(iMes, "0#") & "/" & iAno, "dd/mm/yyyy")
            End If
        Else
            Exit Sub
        End If

        lstLista.Clear()

        sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
        sSQL = sSQL & " FROM ESO_S1020_TAB_LOTACAO"
        ' Doubling apostrophes keeps the company code inside the SQL string literal.
        sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
        ' Only the upper bound goes to SQL, while the loop applies the lower bound.
        sSQL = sSQL & " AND DataGeracao  <= " & oLib.CR_FormatData(dDataFim, HSIS.BDClasse)
        sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
        sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

        rstRegistros = HSIS.BDConexao.Execute(sSQL)

        If rstRegistros.EOF = False Then

            Cont = 0

            Do While rstRegistros.EOF = False

                lstLista.AddItem(rstRegistros.Fields("DataGeracao").Value & " - " & rstRegistros.Fields("HoraGeracao").Value & " - " & Format(rstRegistros.Fields("NroFilial").Value, "000#"), True)

                ' DateDiff counts days from DataGeracao to dDataIni, so it is positive only for a
                ' generation before the month. That row has already been added when the loop
                ' exits.
                If DateDiff("d", rstRegistros.Fields("DataGeracao").Value, dDataIni) > 0 Then
                    Exit Do
                End If

                rstRegistros.MoveNext()
                Cont = Cont + 1

            Loop

        End If

TrataSaida:
        If Not rstRegistros Is Nothing Then
            If rstRegistros.State = ADODB.ObjectStateEnum.adStateOpen Then rstRegistros.Close()
            rstRegistros = Nothing
        End If
        ' This runs on success and after errors, since TrataErro resumes here.
        MousePointer = vbDefault
        Exit Sub

TrataErro:
        X = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)
        Resume TrataSaida

    End Sub

End Class
