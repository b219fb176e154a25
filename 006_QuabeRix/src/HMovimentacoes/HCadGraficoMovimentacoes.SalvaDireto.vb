' Builds one INSERT per call from an HGraficoMovimentacao and, depending on the database class in
' mvarTipoBanco, either runs it at once or appends it to the caller's buffer. The buffer pSQLDr
' and the counter pControleQuebra belong to the caller and are passed ByRef on every call, so they
' carry the batch from one call to the next. A caller adds rows with pModo 1 and must finish with
' pModo 9, or up to 49 buffered inserts are never run. Failures are reported through CR77Lib.oErr
' and signalled by setting mvarRetorno to 2.
Imports System.Reflection

Namespace HMovimentacoes
Partial Public Class HCadGraficoMovimentacoes
    ''' <summary>
    ''' Batched insert of one RGL_GRAF_MOVIMENTO row, as HCadGraficoMovimentacaoTrab.SalvaDireto does
    ''' for its table: pModo 1 adds the row, pModo 9 runs what is left in pSQLDr and resets it. Oracle
    ''' (1) and SQL Server (2) gather 50 statements in pSQLDr (Oracle inside Begin/End); the other
    ''' classes run each insert at once.
    ''' </summary>
    Public Function SalvaDireto(ByRef pSQLDr As String, ByVal pGrafMovimentacao As HGraficoMovimentacao, ByRef pControleQuebra As Integer, ByVal pModo As Integer) As Integer
        Dim hSQL As String = ""

        Try
            ' Both guards return before pSQLDr or pControleQuebra is touched.
            If oCon Is Nothing Then
                CR77Lib.oErr.CR_ExibeErros(1002, "", vbCritical, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            If mvarTipoBanco = -1 Then
                CR77Lib.oErr.CR_ExibeErros(1020, "", vbCritical, "Método: " + MethodBase.GetCurrentMethod().Name, 1)
                mvarRetorno = 2
                Exit Function
            End If

            ' Final do Processamento - Executa o restante do que está no pSQLDr
            If pModo = 9 Then
                If mvarTipoBanco = 1 Or mvarTipoBanco = 2 Then
                    ' An Oracle buffer holding only "Begin " has no statements, so it is skipped
                    ' rather than sent as an empty block.
                    If Trim(pSQLDr) <> "" And UCase(Trim(pSQLDr)) <> "BEGIN" Then
                        If mvarTipoBanco = 1 Then
                            pSQLDr = pSQLDr & " End;"
                        End If
                        oCon.Execute(pSQLDr)
                    End If
                End If
                ' The reset runs even when nothing was executed, so the next pModo 1 call starts a
                ' fresh batch. For Oracle, the block is reopened here.
                pSQLDr = ""
                If mvarTipoBanco = 1 Then
                    pSQLDr = "Begin "
                End If
                pControleQuebra = 0
                Exit Function
            End If

            ' Modes other than 1 and 9 return without doing anything.
            If pModo <> 1 Then Exit Function

            If mvarTipoBanco = 1 And Trim(pSQLDr) = "" Then
                pSQLDr = "Begin "
            End If

            hSQL = "INSERT INTO RGL_GRAF_MOVIMENTO("
            hSQL = hSQL & "NroEstacao,CodEmpresa,CodRelatorio,TipoRelatorio,TipoQuebraRelatorio,TipoQuebraLotacao,"
            hSQL = hSQL & "NroFilial,CodLotacao,CodGPS,CodArea,CodPessoa,Competencia,CodQuebra,DenomQuebra,ValorInteiro,ValorFinanc)"
            hSQL = hSQL & " VALUES ("
            hSQL = hSQL & pGrafMovimentacao.NroEstacao & ","
            hSQL = hSQL & "'" & SqlTexto(pGrafMovimentacao.CodEmpresa) & "',"
            hSQL = hSQL & "'" & SqlTexto(pGrafMovimentacao.CodRelatorio) & "',"
            hSQL = hSQL & pGrafMovimentacao.TipoRelatorio & ","
            hSQL = hSQL & pGrafMovimentacao.TipoQuebraRelatorio & ","
            hSQL = hSQL & pGrafMovimentacao.TipoQuebraLotacao & ","
            hSQL = hSQL & pGrafMovimentacao.NroFilial & ","
            hSQL = hSQL & "'" & SqlTexto(pGrafMovimentacao.CodLotacao) & "',"
            hSQL = hSQL & pGrafMovimentacao.CodGPS & ","
            hSQL = hSQL & "'" & SqlTexto(pGrafMovimentacao.CodArea) & "',"
            hSQL = hSQL & pGrafMovimentacao.CodPessoa & ","
            hSQL = hSQL & pGrafMovimentacao.Competencia & ","
            hSQL = hSQL & pGrafMovimentacao.CodQuebra & ","
            hSQL = hSQL & "'" & SqlTexto(pGrafMovimentacao.DenomQuebra) & "',"
            hSQL = hSQL & pGrafMovimentacao.ValorInteiro & ","
            ' Str always writes a period as the decimal separator, whatever the locale, and adds a
            ' leading space for positive values: 12.5 gives " 12.5".
            hSQL = hSQL & Str(pGrafMovimentacao.ValorFinanc) & ")"

            If mvarTipoBanco <> 1 And mvarTipoBanco <> 2 Then
                oCon.Execute(hSQL, , ADODB.ExecuteOptionEnum.adOptionUnspecified)
                Exit Function
            End If

            pSQLDr = pSQLDr & hSQL & ";"
            pControleQuebra = pControleQuebra + 1
            ' The insert that brings the counter to 50 falls through, so the block is closed and
            ' all 50 statements run in one Execute.
            If pControleQuebra < 50 Then Exit Function

            If mvarTipoBanco = 1 Then
                pSQLDr = pSQLDr & " End;"
            End If
            oCon.Execute(pSQLDr)

            pSQLDr = ""
            If mvarTipoBanco = 1 Then
                pSQLDr = "Begin "
            End If
            pControleQuebra = 0

        Catch ex As Exception
            ' If Execute throws, the reset after it is skipped, so pSQLDr and pControleQuebra
            ' still hold the failed batch.
            CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description + vbNewLine + ex.StackTrace(), vbCritical, "Graf. Movimentações - SalvaDireto", False)
            mvarRetorno = 2
        End Try
    End Function
End Class
End Namespace
