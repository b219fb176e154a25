' Shows, in GridHeader, the records read through oEsoS1060 for the generation date, time and
' branch picked in lstLista, and decides whether cmdExportacao may be used. CmdBusca_Click
' rebuilds the grid with sMontaGrid, opens the record set with MontaSet and reads forward with
' LeProximo until Retorno is no longer 0. Each new CodAmbiente and Operacao pair starts a full
' row, and each later risk factor of the same pair adds a continuation row. Columns flagged in
' ChaveAlteracao are coloured. The field X is shared by every loop here and by the error handler.
Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary

Partial Class f77ESOS1060AmbTrabalho
    Inherits VB6Form

    ''' <summary>
    ''' Lookup table of inscription types, searched from index 1 to turn a record's tpInscAmbiente
    ''' into the text shown in column 19.
    ''' </summary>
    Dim vtESTipoInscricao() As TD_ESTipoInscricao
    Dim X As Short
    Dim dtIniValidade As Object

    ''' <summary>
    ''' Any runtime error jumps to L9, which reports it and resumes at L8 so that grid redraw and
    ''' the mouse pointer are still restored.
    ''' </summary>
    Private Sub CmdBusca_Click() Handles CmdBusca.Click
        Dim iLinha As Short
        Dim sDenTp As String = ""
        Dim sChaveAnt As String = ""
        Dim sDescrRisco As String = ""
        Dim sCodRisco As String = ""

        On Error GoTo L9

        Call sMontaGrid()
        iLinha = 0

        With oEsoS1060
            ' lstLista.Text must hold the date in characters 1-10, the time in characters 14-21
            ' and the branch number in characters 25-28. CShort raises an error, handled at L9, if
            ' characters 25-28 are not numeric.
            .DataGeracao = VB.Left(lstLista.Text, 10)
            .HoraGeracao = VB.Mid(lstLista.Text, 14, 8)
            .CodEmpresa = CR77LibLogin.HSIS.CodEmpresa
            .NroFilial = CShort(VB.Mid(lstLista.Text, 25, 4))
            .TotalSet = True
            ' An empty midEvento leaves idEvento unchanged, so the set is not narrowed to one
            ' event.
            If midEvento <> "" Then
                .idEvento = midEvento
            End If

            .MontaSet()
            ' A nonzero Retorno right after MontaSet means there is nothing to list, so the code
            ' skips the fill and export checks and only restores the screen state.
            If .Retorno <> 0 Then
                GoTo L8
            End If

            Me.GridHeader.Redraw = False
            Call sAlinhaCamposDetalhe()

            ' Leaves only the header row, so the n-th row added later sits at index n. The
            ' colouring below relies on this when it sets Row to iLinha.
            GridHeader.Rows = 1
            sChaveAnt = ""
            Do While .Retorno = 0
                iLinha = iLinha + 1

                sDenTp = ""
                ' If no entry matches, sDenTp stays empty and that column is blank.
                For X = 1 To UBound(vtESTipoInscricao)
                    ' vtESTipoInscricao(X).CodTipo - tipo inteiro(short)
                    ' .tpInscAmbiente - tipo alfanumerico
                    If .tpInscAmbiente = vtESTipoInscricao(X).CodTipo Then
                        sDenTp = vtESTipoInscricao(X).DenTipo
                        Exit For
                    End If
                Next

                sCodRisco = Replace(.codFatorRisco, ".", "")

                ' A code starting with "Q" is looked up without its last character, which instead
                ' picks a suffix. For example, "Q0101.3" loses its dot to give "Q01013", is looked
                ' up as "Q0101", and gets "-Fumaças" from the final "3". A final character outside
                ' 1-8 adds no suffix.
                If VB.Left(sCodRisco, 1) = "Q" Then
                    sCodRisco = VB.Mid(sCodRisco, 1, VB6Methods.Len6(sCodRisco) - 1)
                    sDescrRisco = oModObj.CR_fGetDescrCarac("RISCOCUP", sCodRisco)

                    Select Case VB.Right(.codFatorRisco, 1)
                        Case "1" 'Poeiras
                            sDescrRisco = sDescrRisco + "-Poeiras"
                        Case "2" 'Fumos
                            sDescrRisco = sDescrRisco + "-Fumos"
                        Case "3" 'Fumaças
                            sDescrRisco = sDescrRisco + "-Fumaças"
                        Case "4" 'Névoa
                            sDescrRisco = sDescrRisco + "-Névoa"
                        Case "5" 'Neblina
                            sDescrRisco = sDescrRisco + "-Neblina"
                        Case "6" 'Gás
                            sDescrRisco = sDescrRisco + "-Gás"
                        Case "7" 'Vapor
                            sDescrRisco = sDescrRisco + "-Vapor"
                        Case "8" 'Outros
                            sDescrRisco = sDescrRisco + "-Outros"
                    End Select
                Else
                    sDescrRisco = oModObj.CR_fGetDescrCarac("RISCOCUP", sCodRisco)
                End If

                'Adicionar mais uma coluna na exibição do grid para o Caracterização do Ambiente "1"Empregador ou "2"Terceiros
                If .CodAmbiente & "_" & .Operacao <> sChaveAnt Then
                    GridHeader.AddItem(.DataGeracao & Chr(9) & _
                                    .HoraGeracao & Chr(9) & _
                                    .CodEmpresa & Chr(9) & _
                                    .NroFilial & Chr(9) & _
                                    oModObj.CR_f77GetNomeFilial(.CodEmpresa, .NroFilial) & Chr(9) & _
                                    .Operacao & Chr(9) & _
                                    .IndExportacao & Chr(9) & _
                                    .Exportado & Chr(9) & _
                                    .Evento & Chr(9) & _
                                    .versao & Chr(9) & _
                                    .idEvento & Chr(9) & _
                                    .tpAmb & Chr(9) & _
                                    .procEmi & Chr(9) & _
                                    .verProc & Chr(9) & _
                                    .tpInscricao & Chr(9) & _
                                    .nrInscricao & Chr(9) & _
                                    .dtIniValidade & Chr(9) & _
                                    .dtFimValidade & Chr(9) & _
                                    .CodAmbiente & Chr(9) & _
                                    sDenTp & Chr(9) & _
                                    .nrInscAmbiente & Chr(9) & _
                                    If(.LocalAmbiente = 1, "Empregador", "Terceiros") & Chr(9) & _
                                    .DescrAmbiente & Chr(9) & _
                                    .codFatorRisco & Chr(9) & _
                                    sDescrRisco & Chr(9) & _
                                    "" & Chr(9) & _
                                    .CodGrupoRisco & Chr(9) & _
                                    .CodRisco & Chr(9) & _
                                    .DenominacaoRisco & Chr(9) & _
                                    .dtIniNovaValidadeAlt & Chr(9) & _
                                    .dtFimNovaValidadeAlt & Chr(9) & _
                                    .nroRecibo & Chr(9) & _
                                    .ChaveAlteracao & Chr(9) & _
                                    .IdentAmbiente, -1)

                    ' Position X of ChaveAlteracao flags column X, counted from 0, so positions
                    ' 19-30 cover the columns from sDenTp through dtFimNovaValidadeAlt. A "1" at a
                    ' position gives that cell the &HFFFF back colour.
                    For X = 19 To 30
                        If Mid(.ChaveAlteracao, X, 1) = "1" Then
                            GridHeader.Col = X
                            GridHeader.Row = iLinha
                            GridHeader.CellBackColor = VB6Support.FromOleColor6(&HFFFF)
                        End If
                    Next

                    sChaveAnt = .CodAmbiente & "_" & .Operacao
                Else
                    ' The 23 leading blanks keep codFatorRisco in column 23, as in a full row.
                    ' Only the risk-factor columns, ChaveAlteracao and IdentAmbiente are filled.
                    GridHeader.AddItem(" " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & _
                        " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & _
                        " " & Chr(9) & " " & Chr(9) & " " & Chr(9) & .codFatorRisco & Chr(9) & sDescrRisco & Chr(9) & _
                        "" & Chr(9) & .CodGrupoRisco & Chr(9) & .CodRisco & Chr(9) & .DenominacaoRisco & Chr(9) & _
                        "" & Chr(9) & "" & Chr(9) & "" & Chr(9) & .ChaveAlteracao & Chr(9) & .IdentAmbiente, -1)
                    ' Positions 19-22 are skipped because those cells are blank on a continuation
                    ' row.
                    For X = 23 To 30
                        If Mid(.ChaveAlteracao, X, 1) = "1" Then
                            GridHeader.Col = X
                            GridHeader.Row = iLinha
                            GridHeader.CellBackColor = VB6Support.FromOleColor6(&HFFFF)
                        End If
                    Next

                End If

                ' Advances the set; the loop ends when Retorno becomes nonzero.
                Call .LeProximo()

            Loop

            ' Pads a short list with empty rows up to the grid height divided by 230, so a
            ' 3450-high grid gets 15 rows.
            If iLinha < 14 Then
                Me.GridHeader.Rows = GridHeader.Height / 230
            End If

            If iLinha > 0 Then
                cmdExportacao.Enabled = True
            Else
                cmdExportacao.Enabled = False
            End If

            'Valida exportação
            If ESO_Valida_Sem_Retorno_S1000() = False Then
                cmdExportacao.Enabled = (iLinha > 0)
            Else
                cmdExportacao.Enabled = False
                VB6Methods.MsgBox6("ATENÇÃO - Não existe retorno do EVENTO S-1000!", MsgBoxStyle.Information, Nothing)
            End If

        End With

L8:
        Me.GridHeader.Redraw = True
        MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

L9:
        ' X is reused only to take the return value of the error display.
        X = oErr.CR_ExibeErros(VB.Err().Number, VB.Err.Description, 16, "CmdBusca_Click", 0)
        Resume L8
        Resume
    End Sub

End Class
