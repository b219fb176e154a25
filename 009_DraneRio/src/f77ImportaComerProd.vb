' Checks and then imports the semicolon-delimited file ComerProd.TXT, found in the folder typed in
' TxtCaminho, into table ESO_GPS_COM_PRODUCAO. Button 0 validates every line against the EMPRESA
' and GPRS tables and against per-field format rules, writing each failure to a per-station log
' file. Button 1 is enabled only when that validation finds no error. Changing the folder text
' disables it again, so a new folder must be validated before it can be imported. Both procedures
' read the file twice: first to count lines, then to process them. The import inserts a row for
' each line, or updates it when a row with the same seven key fields already exists.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports ADODB
Imports VBLibrary

''' <summary>
''' The folder kept in TxtCaminho always ends with a backslash, because every file path here is
''' built by appending a file name directly to it.
''' </summary>
Friend Class f77ImportaComerProd
    Inherits VB6Form

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal. For example,
    ''' D'AGUA becomes D''AGUA; callers add the surrounding quotes themselves.
    ''' </summary>
    Private Function fSqlTexto(ByVal sValor As String) As String
        fSqlTexto = Replace(sValor, "'", "''")
    End Function

    ''' <summary>
    ''' A value that IsNumeric accepts goes into the SQL as it is, for example 12 stays 12. Any
    ''' other value, including an empty string, is turned into a quoted text literal with its quotes
    ''' doubled, for example 1A becomes '1A' and blank becomes ''.
    ''' </summary>
    Private Function fSqlNumero(ByVal sValor As String) As String
        If IsNumeric(sValor) Then
            fSqlNumero = sValor
        Else
            fSqlNumero = "'" & Replace(sValor, "'", "''") & "'"
        End If
    End Function

    ''' <summary>
    ''' Validates ComerProd.TXT without writing to the database. Errors go to the log through wreg,
    ''' and pRetorno records whether any line failed, which decides if the import button is enabled.
    ''' Every field check reuses one pattern: write the "Linha Processada" header once per line,
    ''' write the field number formatted as three digits with a message, and set pRetorno.
    ''' </summary>
    Private Function sValidaValComer() As Object
        On Error GoTo TrataErro

        Dim iNumArq As Short = CShort(VB6FileMethods.FreeFile6(0))
        Dim sConteudo As String = ""
        Dim iCampo As Short
        Dim rRec As ADODB.Recordset
        Dim Row() As String
        Dim wreg As Object
        Dim iNumLinhas As Integer, iNumLinha As Integer
        Dim bCriterio As Boolean
        Dim pRetorno As Boolean
        Dim sSQL As String = ""
        Dim typ_ComerProd As TD_ImpComerProd
        Dim iErro As Short

        VB6Methods.MsgBox6("Clique em (OK) para Iniciar a Validação", MsgBoxStyle.OkOnly, Nothing)

        '+------------------------------------------------------------------------------
        ' Carrega arquivo texto com os dados
        '-------------------------------------------------------------------------------
        VB6FileMethods.FileOpen6(iNumArq, TxtCaminho.Text & "ComerProd.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' This first pass only counts lines; the text read is discarded. The count decides between
        ' processing the file and logging an empty-file message.
        While Not VB6FileMethods.EOF6(iNumArq)

            iNumLinhas = iNumLinhas + 1
            sConteudo = VB6FileMethods.FileLineInput6(iNumArq)

        End While

        ' The file is closed here and reopened for the second pass, so reading starts again from
        ' the first line.
        VB6FileMethods.FileClose6(iNumArq)

        '+------------------------------------------------------------------------------
        ' Emite Log
        '-------------------------------------------------------------------------------
        wreg = New CRResMgr80.CRGerenciadorResumos
        ' CR_NroEstacao is passed to the log writer. The file name shown and deleted further down
        ' is ComerProd_LOG plus the station number padded to four digits.
        With wreg
            .CR_DirTemp = TxtCaminho.Text
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CRLarquivo
            .CR_NomeArquivo = "ComerProd_LOG"
            .CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
            .CR_Titulo = "Log de erros "
        End With

        If iNumLinhas > 0 Then
            ' A fresh free handle is taken because the first one was closed. This handle stays
            ' open until Finaliza closes it.
            iNumArq = CShort(VB6FileMethods.FreeFile6(0))
            VB6FileMethods.FileOpen6(iNumArq, TxtCaminho.Text & "ComerProd.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            While Not VB6FileMethods.EOF6(iNumArq)

                ' Resets the per-line flag, so each line that has errors gets exactly one header
                ' and one blank separator.
                bCriterio = False

                iNumLinha = iNumLinha + 1
                sConteudo = VB6FileMethods.FileLineInput6(iNumArq)

                ' Fields are split on semicolons with no quoting rule, so a semicolon inside a
                ' value shifts every later field and fails the count check below.
                Row = VB6Methods.Split6(sConteudo, ";", -1, CompareMethod.Binary)

                With typ_ComerProd

                    ' Split on ";" gives UBound 18 for a well-formed line of 19 values (fields 001
                    ' to 019). A line with more or fewer values (a trailing semicolon adds an
                    ' empty twentieth) is logged and jumps to Proximo without field checks.
                    If VB6ArrayMethods.UBound6(Row, 1) <> 18 Then
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Erro: Estrutura do arquivo incorreta")
                        pRetorno = True
                        GoTo Proximo
                    End If

                    ' Each field is stored trimmed, so every later length and blank test ignores
                    ' surrounding spaces.
                    .C001 = VB.Trim(Row(0)) & ""
                    .C002 = VB.Trim(Row(1)) & ""
                    .C003 = VB.Trim(Row(2)) & ""
                    .C004 = VB.Trim(Row(3)) & ""
                    .C005 = VB.Trim(Row(4)) & ""
                    .C006 = VB.Trim(Row(5)) & ""
                    .C007 = VB.Trim(Row(6)) & ""
                    .C008 = VB.Trim(Row(7)) & ""
                    .C009 = VB.Trim(Row(8)) & ""
                    .C010 = VB.Trim(Row(9)) & ""
                    .C011 = VB.Trim(Row(10)) & ""
                    .C012 = VB.Trim(Row(11)) & ""
                    .C013 = VB.Trim(Row(12)) & ""
                    .C014 = VB.Trim(Row(13)) & ""
                    .C015 = VB.Trim(Row(14)) & ""
                    .C016 = VB.Trim(Row(15)) & ""
                    .C017 = VB.Trim(Row(16)) & ""
                    .C018 = VB.Trim(Row(17)) & ""
                    .C019 = VB.Trim(Row(18)) & ""

                    ' + Validação campo empresa/cliente
                    sSQL = "SELECT * FROM EMPRESA WHERE empCodEmpresa = '" & fSqlTexto(.C001) & "'"
                    ' The one recordset is reused for each query, so any previous result is closed
                    ' before it is replaced.
                    If Not rRec Is Nothing Then rRec.Close()
                    rRec = Nothing
                    rRec = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
                    ' When the company lookup finds a row, the code must still be non-blank and
                    ' exactly three characters. When no row matches, the field is reported as an
                    ' unregistered company instead.
                    If Not rRec.EOF Then
                        If VB.Trim(.C001) = "" Or VB6Methods.Len6(.C001) <> 3 Then
                            iCampo = 1
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Campo Obrigatório!")
                            pRetorno = True
                        End If
                    Else
                        iCampo = 1
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Empresa Não Cadastrada!")
                        pRetorno = True
                    End If


                    ' + Validação campo código do GRPS
                    sSQL = "SELECT * FROM GPRS WHERE grpCodEmpresa = '" & fSqlTexto(.C001) & "'"
                    ' The GPS code goes through fSqlNumero, so a non-numeric code is compared as a
                    ' quoted text literal instead of being inserted raw.
                    sSQL = sSQL & "AND grpCodGRPS = " & fSqlNumero(.C002)
                    If Not rRec Is Nothing Then rRec.Close()
                    rRec = Nothing
                    rRec = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)
                    ' The lookup uses both the company code and the GPS code, so a GPS code
                    ' registered only under another company is reported as not registered.
                    If Not rRec.EOF Then
                        If VB.Trim(.C002) = "" Then
                            iCampo = 2
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Campo Obrigatório!")
                            pRetorno = True
                        End If
                    Else
                        iCampo = 2
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": GPS Não Cadastrada!")
                        pRetorno = True

                    End If

                    ' + Validação Competencia (ano + mes)
                    If VB6Methods.Len6(.C003) = 6 And Not (.C003 Like "*[!0-9]*") Then
                        ' Competence (year and month) must be exactly 6 digits. Any other length,
                        ' blank included, or a non-digit is reported as an invalid code.
                        If VB.Trim(.C003) = "" Then
                            iCampo = 3
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Campo Obrigatório!")
                            pRetorno = True
                        End If
                    Else
                        iCampo = 3
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Código Inválido!")
                        pRetorno = True
                    End If

                    ' + Validação Tipo de inscrição
                    If Val(.C004) <= 2 And Val(.C004) <> 0 Then
                        ' Inscription type passes only when Val gives 1 or 2, for example 1 or 02.
                        ' A blank has Val 0, so it reaches the Else branch and is logged as an
                        ' invalid code.
                        If VB.Trim(.C004) = "" Then
                            iCampo = 4
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Campo Obrigatório!")
                            pRetorno = True
                        End If
                    Else
                        iCampo = 4
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Código Inválido!")
                        pRetorno = True
                    End If

                    ' + Validação Numero de Inscrição
                    If VB6Methods.Len6(.C005) <= 20 Then
                        ' Inscription number must be non-blank and at most 20 characters after
                        ' trimming. A 21-character value goes to the Else branch as an invalid
                        ' code.
                        If VB.Trim(.C005) = "" Then
                            iCampo = 5
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Campo Obrigatório!")
                            pRetorno = True
                        End If
                    Else
                        iCampo = 5
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Código Inválido!")
                        pRetorno = True
                    End If

                    ' + Validação Contratante
                    If VB6Methods.Len6(.C006) > 70 Then
                        ' Contractor name is optional; only a length over 70 characters is
                        ' reported.
                        iCampo = 6
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Deve ter o tamanho máximo de 70 caracteres!")
                        pRetorno = True
                    End If

                    ' + Validação campo Serie
                    If VB6Methods.Len6(.C007) <= 20 Then
                        ' Series follows the same rule as the inscription number: required, and at
                        ' most 20 characters.
                        If VB.Trim(.C007) = "" Then
                            iCampo = 7
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Campo Obrigatório!")
                            pRetorno = True
                        End If
                    Else
                        iCampo = 7
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Código Inválido!")
                        pRetorno = True
                    End If

                    ' + Validação campo Numero da NF
                    If VB6Methods.Len6(.C008) <= 20 Then
                        ' Document number follows the same rule: required, and at most 20
                        ' characters.
                        If VB.Trim(.C008) = "" Then
                            iCampo = 8
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Campo Obrigatório!")
                            pRetorno = True
                        End If
                    Else
                        iCampo = 8
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Código Inválido!")
                        pRetorno = True
                    End If

                    ' + Data de Emissão da NF
                    If .C009 <> "" Then
                        ' Issue date is optional. A non-blank value must be accepted by IsDate6,
                        ' and a value that fails is logged with the message shown.
                        If Not VB6Methods.IsDate6(.C009) Then
                            iCampo = 9
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Deve ter o tamanho máximo de 10 caracteres!")
                            pRetorno = True
                        End If
                    End If

                    ' + Validação Indicativo de Comercialização
                    If (Val(.C010) <= 3 Or Val(.C010) = 8 Or Val(.C010) = 9) And Not (.C010 Like "*[!0-9]*") Then
                        ' Accepted values are digits with Val up to 3, or exactly 8 or 9. Blank
                        ' gives Val 0, falls into this branch and is reported as required.
                        If VB.Trim(.C010) = "" Then
                            iCampo = 10
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Campo Obrigatório!")
                            pRetorno = True
                        End If
                    Else
                        iCampo = 10
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Código Inválido!")
                        pRetorno = True
                    End If

                    ' + Validação Valor Bruto de Produção
                    If .C011 <> "" Then
                        ' Amount fields are optional. A non-blank value must be numeric, and its
                        ' Val must not exceed 100000000000. These are raw file values: the import
                        ' divides them by 100, so 150000 in the file becomes 1500.00.
                        If Not VB6Methods.IsNumeric6(.C011) Or Val(.C011) > 100000000000.0 Then
                            iCampo = 11
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Valor Inválido!")
                            pRetorno = True
                        End If
                    End If

                    ' + Validação campo Valor da Contribuição Previdenciaria sobre a Produção Rural
                    If .C012 <> "" Then
                        If Not VB6Methods.IsNumeric6(.C012) Or Val(.C012) > 100000000000.0 Then
                            iCampo = 12
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Valor Inválido!")
                            pRetorno = True
                        End If
                    End If

                    ' + Validação campo Valor da Contribuição para o Gilrat Sobre a Produção Rural
                    If .C013 <> "" Then
                        If Not VB6Methods.IsNumeric6(.C013) Or Val(.C013) > 100000000000.0 Then
                            iCampo = 13
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Valor Inválido!")
                            pRetorno = True
                        End If
                    End If

                    ' + Validação campo Valor da Contribuição SENAR
                    If .C014 <> "" Then
                        If Not VB6Methods.IsNumeric6(.C014) Or Val(.C014) > 100000000000.0 Then
                            iCampo = 14
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Valor Inválido!")
                            pRetorno = True
                        End If
                    End If

                    ' + Validação campo Processo na Justiça
                    If VB6Methods.Len6(.C015) > 50 And .C015 <> "" Then
                        ' Court process number is optional and limited to 50 characters.
                        iCampo = 15
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Valor Inválido!")
                        pRetorno = True
                    End If

                    ' + Validação Tipo de Processo
                    If Val(.C016) <= 2 And (VB.Trim(.C016) = "" Or VB6Methods.IsNumeric6(.C016)) Then
                        ' Process type must have Val at most 2, and blank is reported as required.
                        ' Non-numeric text is reported as an invalid value.
                        If VB.Trim(.C016) = "" Then
                            ' Blank passes the outer test because Val of blank is 0 and the blank
                            ' alternative is allowed, so it lands here as a required-field error.
                            iCampo = 16
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Campo Obrigatório!")
                            pRetorno = True
                        End If
                    Else
                        iCampo = 16
                        If Not bCriterio Then
                            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                            bCriterio = True
                        End If
                        wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Valor Inválido!")
                        pRetorno = True
                    End If

                    ' + Validação campo Valor de descontos em cumprimento de ação judicial - Parcela da CP patronal suspensa
                    If .C017 <> "" Then
                        If Not VB6Methods.IsNumeric6(.C017) Or Val(.C017) > 100000000000.0 Then
                            iCampo = 17
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Valor Inválido!")
                            pRetorno = True
                        End If
                    End If

                    ' + Validação campo Valor de descontos em cumprimento de ação judicial -  Parcela da contribuição do GILRAT suspensa
                    If .C018 <> "" Then
                        If Not VB6Methods.IsNumeric6(.C018) Or Val(.C018) > 100000000000.0 Then
                            iCampo = 18
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Valor Inválido!")
                            pRetorno = True
                        End If
                    End If

                    ' + Validação campo Valor de descontos em cumprimento de ação judicial - Parcela da contribuição para o Senar suspensa
                    If .C019 <> "" Then
                        If Not VB6Methods.IsNumeric6(.C019) Or Val(.C019) > 100000000000.0 Then
                            iCampo = 19
                            If Not bCriterio Then
                                wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
                                bCriterio = True
                            End If
                            wreg.CR_GravaTexto("Campo " & VB6Methods.Format6(iCampo, "000", 0, 0) & ": Valor Inválido!")
                            pRetorno = True
                        End If
                    End If

                    ' A blank log line separates one failing line's messages from the next. It is
                    ' written only when this line logged something.
                    If bCriterio Then
                        wreg.CR_GravaTexto("")
                    End If

' A line whose field count is wrong jumps here, skipping all field checks and the blank separator.
Proximo:
                End With
            End While
        Else
            ' An empty file counts as a validation failure, so the import stays disabled.
            wreg.CR_GravaTexto("Nenhum registro no arquivo")
            pRetorno = True
        End If

        '+------------------------------------------------------------------------------
        ' Testa se ocorreram erros na Validação do arquivo
        '-------------------------------------------------------------------------------
        If pRetorno Then
            ' The log name in the message uses the last four characters of "0000" plus the station
            ' number; for example, station 7 gives ComerProd_LOG0007.TXT.
            VB6Methods.MsgBox6("Ocorreram erros na validação do arquivo ComerProd.TXT." & vbCrLf & "Foi criado o arquivo ComerProd_LOG" & VB.Right(VB6Methods.String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT contendo log de erros da validação em:" & vbCrLf & UCase(TxtCaminho.Text) & " ", MsgBoxStyle.Critical, "Crítica")
            ' The import is blocked after any error, so only a file that validated cleanly can be
            ' imported.
            cmdComando(1).Enabled = False
        Else
            ' This is the only place that enables the import button. Editing TxtCaminho disables
            ' it again.
            cmdComando(1).Enabled = True
            '+ Validação OK, elimina arquivo de log
            If VB6Methods.Dir6(TxtCaminho.Text & "ComerProd_LOG" & VB.Right(VB6Methods.String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT", FileAttribute.Normal) <> "" Then
                ' A log left by an earlier failed run is deleted, so any log file present in the
                ' folder always reflects the latest failure.
                Kill(TxtCaminho.Text & "ComerProd_LOG" & VB.Right(VB6Methods.String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT")
            End If
        End If

Finaliza:

        ' Finaliza is reached on success and from the error handler, so the recordset, the
        ' progress display and the open file are released on both paths.
        If Not rRec Is Nothing Then rRec.Close()
        rRec = Nothing

        CR77Lib.oProgresso.CR_Termina()

        ' A nonzero handle counts as True here, so the file handle taken for the second pass is
        ' closed.
        If iNumArq Then VB6FileMethods.FileClose6(iNumArq)
        Exit Function

TrataErro:

        ' Hands the error to the shared handler. Its return code decides whether execution
        ' continues at the next statement or goes to cleanup.
        iErro = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "sValidaValAquis - Linha: " & CStr(Erl()))

        ' A return of 5 continues with the statement after the one that failed, which can mean the
        ' rest of the current line's checks.
        If iErro = 5 Then
            Resume Next
        End If

        ' Any other return abandons validation and runs the cleanup at Finaliza.
        Resume Finaliza

        Resume

    End Function
    ''' <summary>
    ''' Writes each line of ComerProd.TXT to ESO_GPS_COM_PRODUCAO. The import button is enabled only
    ''' after a clean validation. An error on any line is logged with its SQL text, and the loop
    ''' moves on to the next line, so one bad line does not stop the rest of the file.
    ''' </summary>
    Private Sub sImportaValComer()
        On Error GoTo TrataErro

        Dim iNumArq As Short = CShort(VB6FileMethods.FreeFile6(0))
        Dim rAquis As ADODB.Recordset
        Dim rEstab As ADODB.Recordset
        Dim sConteudo As String = ""
        Dim Row() As String
        Dim wreg As Object
        Dim iNumLinhas As Integer, iNumLinha As Integer
        Dim bCriterio As Boolean
        Dim pRetorno As Boolean
        Dim sSQL As String = ""
        Dim typ_ComerProd As TD_ImpComerProd

        '+------------------------------------------------------------------------------
        ' Carrega arquivo texto com os dados
        '-------------------------------------------------------------------------------
        VB6FileMethods.FileOpen6(iNumArq, TxtCaminho.Text & "ComerProd.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' Counts lines only, as in validation, to tell an empty file apart before any database
        ' work.
        While Not VB6FileMethods.EOF6(iNumArq)

            iNumLinhas = iNumLinhas + 1
            sConteudo = VB6FileMethods.FileLineInput6(iNumArq)

        End While

        VB6FileMethods.FileClose6(iNumArq)

        VB6Methods.MsgBox6("Clique em (OK) para Iniciar a Importação", MsgBoxStyle.OkOnly, Nothing)

        '+------------------------------------------------------------------------------
        ' Emite Log
        '-------------------------------------------------------------------------------
        wreg = New CRResMgr80.CRGerenciadorResumos
        With wreg
            .CR_DirTemp = TxtCaminho.Text
            .CR_Formato = CRResMgr80.crEnumRESNomeArquivo.CRLarquivo
            .CR_NomeArquivo = "ComerProd_LOG"
            .CR_NroEstacao = CR77LibLogin.HSIS.NroEstacao
            .CR_Titulo = "Log de erros "
        End With

        If iNumLinhas > 0 Then
            ' Second pass over the file with a new handle. That handle is closed near the end of
            ' the procedure.
            iNumArq = CShort(VB6FileMethods.FreeFile6(0))
            VB6FileMethods.FileOpen6(iNumArq, TxtCaminho.Text & "ComerProd.TXT", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            While Not VB6FileMethods.EOF6(iNumArq)

                bCriterio = False

                iNumLinha = iNumLinha + 1
                sConteudo = VB6FileMethods.FileLineInput6(iNumArq)
                ' There is no field-count check here. A line with fewer than 19 values raises an
                ' error at the first missing index, and TrataErro logs it for this line.
                Row = VB6Methods.Split6(sConteudo, ";", -1, CompareMethod.Binary)

                With typ_ComerProd

                    .C001 = VB.Trim(Row(0)) & ""
                    .C002 = VB.Trim(Row(1)) & ""
                    .C003 = VB.Trim(Row(2)) & ""
                    .C004 = VB.Trim(Row(3)) & ""
                    .C005 = VB.Trim(Row(4)) & ""
                    .C006 = VB.Trim(Row(5)) & ""
                    .C007 = VB.Trim(Row(6)) & ""
                    .C008 = VB.Trim(Row(7)) & ""
                    .C009 = VB.Trim(Row(8)) & ""
                    .C010 = VB.Trim(Row(9)) & ""

                    .C011 = VB.Trim(Row(10)) & ""
                    If .C011 <> "" Then
                        ' File amounts are in hundredths. For example, 12345 gives 123.45. The
                        ' decimal separator comes from the current culture, which is why a comma
                        ' is replaced with a point before the value goes into the SQL. A
                        ' non-numeric value makes CDbl raise an error, which is logged for the
                        ' line.
                        .C011 = VB6Methods.Format6(CDbl(.C011) / 100, "0#.00", 0, 0) & ""
                    End If
                    .C012 = VB.Trim(Row(11)) & ""
                    If .C012 <> "" Then
                        .C012 = VB6Methods.Format6(CDbl(.C012) / 100, "0#.00", 0, 0) & ""
                    End If
                    .C013 = VB.Trim(Row(12)) & ""
                    If .C013 <> "" Then
                        .C013 = VB6Methods.Format6(CDbl(.C013) / 100, "0#.00", 0, 0) & ""
                    End If
                    .C014 = VB.Trim(Row(13)) & ""
                    If .C014 <> "" Then
                        .C014 = VB6Methods.Format6(CDbl(.C014) / 100, "0#.00", 0, 0) & ""
                    End If
                    .C015 = VB.Trim(Row(14)) & ""

                    .C016 = VB.Trim(Row(15)) & ""

                    .C017 = VB.Trim(Row(16)) & ""
                    If .C017 <> "" Then
                        .C017 = VB6Methods.Format6(CDbl(.C017) / 100, "0#.00", 0, 0) & ""
                    End If
                    .C018 = VB.Trim(Row(17)) & ""
                    If .C018 <> "" Then
                        .C018 = VB6Methods.Format6(CDbl(.C018) / 100, "0#.00", 0, 0) & ""
                    End If
                    .C019 = VB.Trim(Row(18)) & ""
                    If .C019 <> "" Then
                        .C019 = VB6Methods.Format6(CDbl(.C019) / 100, "0#.00", 0, 0) & ""
                    End If

                    ' The seven key columns (company, GPS, competence, inscription type and
                    ' number, series, document number) identify an existing row. The same set is
                    ' repeated in the UPDATE's WHERE clause.
                    sSQL = "SELECT * FROM ESO_GPS_COM_PRODUCAO WHERE espCodEmpresa = " & "'" & fSqlTexto(.C001) & "'"
                    sSQL = sSQL & " AND espCodGPS = " & fSqlNumero(.C002)
                    sSQL = sSQL & " AND espCompet = " & fSqlNumero(.C003)
                    sSQL = sSQL & " AND espTpInscricao = " & fSqlNumero(.C004)
                    sSQL = sSQL & " AND espNrInscricao = '" & fSqlTexto(.C005) & "'"
                    sSQL = sSQL & " AND espSerie = '" & fSqlTexto(.C007) & "'"
                    sSQL = sSQL & " AND espNumDocto = '" & fSqlTexto(.C008) & "'"
                    If Not rAquis Is Nothing Then rAquis.Close()
                    rAquis = Nothing
                    rAquis = CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , 0)

                    ' No matching row means INSERT, otherwise UPDATE. Running the same file twice
                    ' therefore updates the same rows instead of duplicating them.
                    If rAquis.EOF Then
                        sSQL = "INSERT INTO ESO_GPS_COM_PRODUCAO "
                        sSQL = sSQL & "("
                        sSQL = sSQL & "espCodEmpresa, "
                        sSQL = sSQL & "espCodGPS, "
                        sSQL = sSQL & "espCompet, "
                        sSQL = sSQL & "espTpInscricao, "
                        sSQL = sSQL & "espNrInscricao, "
                        sSQL = sSQL & "espNmContratante, "
                        sSQL = sSQL & "espSerie, "
                        sSQL = sSQL & "espNumDocto, "
                        sSQL = sSQL & "espDtEmissaoNF, "
                        sSQL = sSQL & "espIndComercializacao, "
                        sSQL = sSQL & "espVlrBruto, "
                        sSQL = sSQL & "espVlrContribDescPR, "
                        sSQL = sSQL & "espVlrGilratDescPR, "
                        sSQL = sSQL & "espVlrSenarDescPR, "
                        sSQL = sSQL & "espNrProcJud, "
                        sSQL = sSQL & "esptpProc, "
                        sSQL = sSQL & "espvrCPSusp, "
                        sSQL = sSQL & "espvrRatSusp, "
                        sSQL = sSQL & "espvrSenarSusp"
                        sSQL = sSQL & ")"
                        sSQL = sSQL & " VALUES "
                        sSQL = sSQL & "("
                        sSQL = sSQL & "'" & fSqlTexto(.C001) & "', "
                        sSQL = sSQL & fSqlNumero(.C002) & ", "
                        sSQL = sSQL & fSqlNumero(.C003) & ", "
                        sSQL = sSQL & fSqlNumero(.C004) & ", "
                        sSQL = sSQL & "'" & fSqlTexto(.C005) & "', "
                        ' A blank contractor name is stored as Null; blank amount fields below are
                        ' stored as 0.
                        If VB.Trim(.C006) <> "" Then
                            sSQL = sSQL & "'" & fSqlTexto(.C006) & "',"
                        Else
                            sSQL = sSQL & "Null,"
                        End If
                        sSQL = sSQL & "'" & fSqlTexto(.C007) & "', "
                        sSQL = sSQL & "'" & fSqlTexto(.C008) & "', "
                        ' The date is passed with the connection's BDClasse to CR_FormatData, and
                        ' the result is added without quotes, so the helper supplies the complete
                        ' literal.
                        If VB.Trim(.C009) <> "" Then
                            sSQL = sSQL & CR77Lib.oLib.CR_FormatData(.C009, CR77LibLogin.HSIS.BDClasse) & ","
                        Else
                            sSQL = sSQL & "Null,"
                        End If
                        sSQL = sSQL & fSqlNumero(.C010) & ", "
                        ' Each amount was already scaled and formatted above. Only the decimal
                        ' comma is changed here, and the value goes in unquoted as a number.
                        If VB.Trim(.C011) <> "" Then
                            sSQL = sSQL & Replace(.C011, ",", ".") & ","
                        Else
                            sSQL = sSQL & "0,"
                        End If
                        If VB.Trim(.C012) <> "" Then
                            sSQL = sSQL & Replace(.C012, ",", ".") & ","
                        Else
                            sSQL = sSQL & "0,"
                        End If
                        If VB.Trim(.C013) <> "" Then
                            sSQL = sSQL & Replace(.C013, ",", ".") & ","
                        Else
                            sSQL = sSQL & "0,"
                        End If
                        If VB.Trim(.C014) <> "" Then
                            sSQL = sSQL & Replace(.C014, ",", ".") & ","
                        Else
                            sSQL = sSQL & "0,"
                        End If
                        ' A blank court process number is stored as an empty string, not Null,
                        ' unlike the contractor name and the date.
                        If VB.Trim(.C015) <> "" Then
                            sSQL = sSQL & "'" & fSqlTexto(.C015) & "',"
                        Else
                            sSQL = sSQL & "'',"
                        End If

                        sSQL = sSQL & fSqlNumero(.C016) & ","
                        If VB.Trim(.C017) <> "" Then
                            sSQL = sSQL & Replace(.C017, ",", ".") & ","
                        Else
                            sSQL = sSQL & "0,"
                        End If
                        If VB.Trim(.C018) <> "" Then
                            sSQL = sSQL & Replace(.C018, ",", ".") & ","
                        Else
                            sSQL = sSQL & "0,"
                        End If
                        If VB.Trim(.C019) <> "" Then
                            sSQL = sSQL & Replace(.C019, ",", ".")
                        Else
                            sSQL = sSQL & "0"
                        End If
                        sSQL = sSQL & ")"
                    Else
                        ' The UPDATE rewrites every column, including the key columns, with the
                        ' same values used in the WHERE clause, so the row stays matched by the
                        ' same key.
                        sSQL = "UPDATE ESO_GPS_COM_PRODUCAO SET "
                        sSQL = sSQL & " espCodEmpresa = '" & fSqlTexto(.C001) & "',"
                        sSQL = sSQL & " espCodGPS = " & fSqlNumero(.C002) & ","
                        sSQL = sSQL & " espCompet = " & fSqlNumero(.C003) & ","
                        sSQL = sSQL & " espTpInscricao = " & fSqlNumero(.C004) & ","
                        sSQL = sSQL & " espNrInscricao = '" & fSqlTexto(.C005) & "',"
                        If VB.Trim(.C006) <> "" Then
                            sSQL = sSQL & " espNmContratante = '" & fSqlTexto(.C006) & "',"
                        Else
                            sSQL = sSQL & " espNmContratante = Null,"
                        End If
                        sSQL = sSQL & " espSerie = '" & fSqlTexto(.C007) & "',"
                        sSQL = sSQL & " espNumDocto = '" & fSqlTexto(.C008) & "',"
                        If VB.Trim(.C009) <> "" Then
                            sSQL = sSQL & " espDtEmissaoNF = " & CR77Lib.oLib.CR_FormatData(.C009, CR77LibLogin.HSIS.BDClasse) & ","
                        Else
                            sSQL = sSQL & " espDtEmissaoNF = Null,"
                        End If
                        sSQL = sSQL & " espIndComercializacao = '" & fSqlTexto(.C010) & "',"
                        If VB.Trim(.C011) <> "" Then
                            sSQL = sSQL & " espVlrBruto = " & Replace(.C011, ",", ".") & ","
                        Else
                            sSQL = sSQL & " espVlrBruto = 0,"
                        End If
                        If VB.Trim(.C012) <> "" Then
                            sSQL = sSQL & " espVlrContribDescPR = " & Replace(.C012, ",", ".") & ","
                        Else
                            sSQL = sSQL & " espVlrContribDescPR = 0,"
                        End If
                        If VB.Trim(.C013) <> "" Then
                            sSQL = sSQL & " espVlrGilratDescPR = " & Replace(.C013, ",", ".") & ","
                        Else
                            sSQL = sSQL & " espVlrGilratDescPR = 0,"
                        End If
                        If VB.Trim(.C014) <> "" Then
                            sSQL = sSQL & " espVlrSenarDescPR = " & Replace(.C014, ",", ".") & ","
                        Else
                            sSQL = sSQL & " espVlrSenarDescPR = 0,"
                        End If
                        If VB.Trim(.C015) <> "" Then
                            sSQL = sSQL & " espNrProcJud = '" & fSqlTexto(.C015) & "',"
                        Else
                            sSQL = sSQL & " espNrProcJud = '',"
                        End If
                        If VB.Trim(.C016) <> "" Then
                            sSQL = sSQL & " esptpProc = " & fSqlNumero(.C016) & ","
                        Else
                            sSQL = sSQL & " esptpProc = 0,"
                        End If
                        If VB.Trim(.C017) <> "" Then
                            sSQL = sSQL & " espvrCPSusp = " & Replace(.C017, ",", ".") & ","
                        Else
                            sSQL = sSQL & " espvrCPSusp = 0,"
                        End If
                        If VB.Trim(.C018) <> "" Then
                            sSQL = sSQL & " espvrRatSusp = " & Replace(.C018, ",", ".") & ","
                        Else
                            sSQL = sSQL & " espvrRatSusp = 0,"
                        End If
                        If VB.Trim(.C019) <> "" Then
                            sSQL = sSQL & " espvrSenarSusp = " & Replace(.C019, ",", ".")
                        Else
                            sSQL = sSQL & " espvrSenarSusp = 0"
                        End If
                        sSQL = sSQL & " WHERE"
                        sSQL = sSQL & " espCodEmpresa = '" & fSqlTexto(.C001) & "'"
                        sSQL = sSQL & " AND espCodGPS = " & fSqlNumero(.C002)
                        sSQL = sSQL & " AND espCompet = " & fSqlNumero(.C003)
                        sSQL = sSQL & " AND espTpInscricao = " & fSqlNumero(.C004)
                        sSQL = sSQL & " AND espNrInscricao = '" & fSqlTexto(.C005) & "'"
                        sSQL = sSQL & " AND espSerie = '" & fSqlTexto(.C007) & "'"
                        sSQL = sSQL & " AND espNumDocto = '" & fSqlTexto(.C008) & "'"
                    End If

                    ' Runs the INSERT or UPDATE at once, with no transaction around the file.
                    ' Lines written before a failing line stay in the database.
                    CR77LibLogin.HSIS.BDConexao.Execute(sSQL, , ADODB.CommandTypeEnum.adCmdUnspecified)
                    ' Writes an audit entry for each line that reached this point, naming its key
                    ' fields.
                    CR77Lib.oAudit.CR_Registra("Comercialização de Produto/Inclui Importacao/Emp. " & .C001 & "/Cód. GPS: " & .C002 & "/Compet.: " & .C003 & "/Inscr.: " & .C005 & "/Série: " & .C007 & "/Nro: " & .C008)

                End With

ProximaLinha:
                ' When the handler logged an error for this line, a blank separator follows it in
                ' the log.
                If bCriterio Then
                    wreg.CR_GravaTexto("")
                End If
            End While

            ' The progress display is closed only on this path, after the loop finishes.
            CR77Lib.oProgresso.CR_Termina()

            ' Shown only when no line failed. Otherwise the error message below is shown alone.
            If Not pRetorno Then VB6Methods.MsgBox6("Importação Realizada Com Sucesso!", MsgBoxStyle.OkOnly, Nothing)
        Else
            ' An empty file is reported through the same error message and log as a failed import.
            wreg.CR_GravaTexto("Nenhum registro no arquivo")
            pRetorno = True
        End If

        '+------------------------------------------------------------------------------
        ' Testa se ocorreram erros na Importação do arquivo
        '-------------------------------------------------------------------------------
        If pRetorno Then
            ' The log name is built the same way as in validation, from the station number padded
            ' to four digits.
            VB6Methods.MsgBox6("Ocorreram erros na validação do arquivo ComerProd.TXT." & vbCrLf & "Foi criado o arquivo ComerProd_LOG" & VB.Right(VB6Methods.String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT contendo log de erros da importação em:" & vbCrLf & UCase(TxtCaminho.Text) & " ", MsgBoxStyle.Critical, "Crítica")
        Else
            '+ Importação OK, elimina arquivo de log
            If VB6Methods.Dir6(TxtCaminho.Text & "ComerProd_LOG" & VB.Right(VB6Methods.String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT", FileAttribute.Normal) <> "" Then
                ' After an import with no errors, a log left from an earlier run is removed.
                Kill(TxtCaminho.Text & "ComerProd_LOG" & VB.Right(VB6Methods.String6(4, "0") & CR77LibLogin.HSIS.NroEstacao, 4) & ".TXT")
            End If
        End If

        '+ Fecha Recordset
        If Not rAquis Is Nothing Then rAquis.Close()
        ' rEstab is released here as well, but nothing in this procedure assigns it.
        rAquis = Nothing

        '+ Fecha Recordset
        If Not rEstab Is Nothing Then rEstab.Close()
        rEstab = Nothing


        ' Closes the handle of the second pass when one is held.
        If iNumArq Then VB6FileMethods.FileClose6(iNumArq)
        Exit Sub

TrataErro:

        ' Line-level error handler. The header is written only if this line has not written one
        ' yet.
        If Not bCriterio Then
            wreg.CR_GravaTexto("Linha Processada: " & CStr(iNumLinha))
            bCriterio = True
        End If
        ' The SQL logged is whatever sSQL held when the error was raised. For an error raised
        ' while reading fields, that can be the statement built for an earlier line.
        wreg.CR_GravaTexto("Erro: " & CStr(Err.Number) & " - " & Err.Description & vbCrLf & "Instrução SQL: " & sSQL)
        pRetorno = True

        ' Continues with the next line instead of stopping the whole import. pRetorno makes sure
        ' the final message reports the failure.
        Resume ProximaLinha

        Resume

    End Sub

	''' <summary>
	''' Lets the user pick any file in a folder only to take its folder path. The files read are
	''' always ComerProd.TXT in that folder.
	''' </summary>
	Private Sub CmdBusca_Click() Handles CmdBusca.Click
		On Error GoTo CmdDirErr
		
		Dim X As Short
		
		With CmdDialog
			
			'Erro ao clicar em cancela
			.CancelError = True
			
			'Titulo
			.DialogTitle = "Selecione Diretório Origem"
			
			.Filter = "*.TXT | *.TXT"
			
			'Inicia no Diretório HSIS
			.InitDir = CR77LibLogin.HSIS.DiretorioTemp
			
			' With CancelError set, cancelling the dialog raises an error instead of returning an
			' empty name. The handler below catches that error.
			.Action = 1
			
            ' The folder is the full path up to where the file title begins. For example,
            ' C:\TEMP\X.TXT with title X.TXT gives C:\TEMP\, keeping the trailing backslash. The
            ' new text raises the Change event, which disables the import button.
            TxtCaminho.Text = UCase(Mid(.FileName, 1, InStr(.FileName, .FileTitle) - 1))
		End With
		
CmdDirSai:
		Exit Sub
		
CmdDirErr: 
		
		' Error 32755 is the dialog-cancel error. It leaves the folder unchanged and exits without
		' calling the shared handler.
		If Err.Number = 32755 Then
			Resume CmdDirSai
		End If
		
		X = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Sub: cmdBusca_Click")
		
		' A return of 5 from the shared handler continues with the next statement; any other value
		' leaves the sub.
		If X = 5 Then
			Resume Next
		End If
		
		Resume CmdDirSai
		
	End Sub
    ''' <summary>
    ''' Only the SAI button has an action, closing the form; the other keys are accepted and
    ''' ignored. The numeric labels give Erl() a value to report in the error text.
    ''' </summary>
    Private Sub CRTBAR1_Clicado(ByVal Button As VB6Button) Handles CRTBAR1.Clicado

10000:
        On Error GoTo TrataErr

10005:
        Dim iErro As Short

10010:
        Select Case Button.Key

            Case "SAI"

10015:
                Me.Close()

10020:

            Case "INCLUI"

            Case "EXCLUI"

            Case "EDITA"

                '-----------------------------------------------------------------------------------------------
            Case "SALVA"

                '-----------------------------------------------------------------------------------------------
            Case "CANCELA"

                '-----------------------------------------------------------------------------------------------
            Case "IMPRIME"

10025:

                '-----------------------------------------------------------------------------------------------
            Case Else

10030:

        End Select

10035:
        Exit Sub

10040:
TrataErr:

10045:
        ' The message includes the button key and the last numbered label passed, to locate the
        ' failure.
        iErro = CShort(CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "CRTBAR1_Clicado - Botão: " & Button.Key & " - Linha: " & CStr(Erl()), 0))

10050:
        If iErro = 5 Then Resume Next

10055:
        ' Any answer other than 5 leaves through the Exit Sub at label 10035.
        Resume 10035

    End Sub
	
	
	Private Sub Form_Load() Handles MyBase.Load
		
		CRTBAR1.CR_SetBarra("000000000")
		' Defaults the folder to the system temp directory in upper case. Setting the text also
		' runs txtCaminho_Change, so the import starts disabled.
		TxtCaminho.Text = UCase(CR77LibLogin.HSIS.DiretorioTemp)
		
	End Sub
	''' <summary>
	''' Blocks closing this form while a form named frmSelDir is open. Setting Cancel to -1 cancels
	''' the unload.
	''' </summary>
	Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short) Handles MyBase.QueryUnload
		
		Dim iFormCont As Short
		
		For iFormCont = 0 To CShort(VisualBasic6_Support.Forms6.Count - 1)
			If VisualBasic6_Support.Forms6(iFormCont).Name = "frmSelDir" Then
				Cancel = -1
				Exit Sub
			End If
		Next iFormCont
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
		
	End Sub
	Private Sub txtCaminho_Change() Handles TxtCaminho.Change
		
		' Any edit to the folder path voids the last validation, so the file must be validated
		' again before it can be imported.
		cmdComando(1).Enabled = False
		
	End Sub
    ''' <summary>
    ''' Shared handler for both command buttons. Index 0 validates and index 1 imports, and both
    ''' require a non-blank folder and an existing ComerProd.TXT in it. The hourglass cursor is
    ''' restored at Sai or in the error branches.
    ''' </summary>
    Private Sub cmdComando_Click(ByRef Index As Short)
        On Error GoTo TrataErro

        '+ Seta ponteiro do mouse
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Dir6 returns an empty string when the file is missing, which is tested below before
        ' either procedure runs.
        If VB.Trim(TxtCaminho.Text) = "" Then

            VB6Methods.MsgBox6("Selecione Diretório Origem !", MsgBoxStyle.Critical, "Crítica")

        ElseIf VB6Methods.Dir6(TxtCaminho.Text & "ComerProd.TXT", FileAttribute.Normal) = "" Then

            VB6Methods.MsgBox6("Arquivo não encontrado " & vbLf & vbLf & UCase(TxtCaminho.Text) & "ComerProd.TXT", MsgBoxStyle.Critical, "Importação")

        Else

            Select Case Index

                Case 0

                    Call sValidaValComer()

                Case 1

                    Call sImportaValComer()

            End Select

        End If

Sai:
        '+ Seta ponteiro do mouse
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:

        ' Errors 3704 and 32755 only restore the cursor, and the sub then ends without calling the
        ' shared error handler.
        If Err.Number = 3704 Then

            '+ Seta ponteiro do mouse
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ElseIf Err.Number = 32755 Then

            '+ Seta ponteiro do mouse
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Else

            ' Other errors go to the shared handler. A return of 5 continues with the next
            ' statement.
            Select Case CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "cmdImporta_Click - Linha: " & CStr(Erl()))

                Case 5

                    Resume Next

            End Select

            ' Any other return goes to Sai, which restores the cursor before leaving.
            Resume Sai

        End If

    End Sub
End Class
