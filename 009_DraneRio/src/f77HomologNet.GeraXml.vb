' Builds parts of a HomologNet XML file for the f77HomologNet form, one element per line.
' fGeraXmlCabecalho and fGeraXmlEmpregador read the current header row in dsetHea and write tag
' pairs taken from TbHmlg straight to the open file number iArquivo, leaving out optional elements
' whose value is zero or blank. fGeraCodigos sorts Tb_Codigo by type and code and passes each
' entry to GravaRegDetalhe as tagged detail records, keyed by DataChave, HoraChave, llCompetencia
' and iTipoRescisao. fGeraXmlCodigos reads HOMOLOG_DETALHE under that same key, in NroRegistro
' order, and copies its rows into the file. The writers share the form-level Buffer, Buffer1,
' Buffer2 and Buffer3 fields, and every function returns False when the error handler does not
' choose to continue.
Imports VBLibrary

Partial Friend Class f77HomologNet
	Inherits VBLibrary.VB6Form
    '
	' ---------------------------------------------------------------
	' HomologNet - Geração de Arquivos XML
	' ---------------------------------------------------------------
	'
    '
    '
    '
    Private Function fGeraCodigos() As Boolean
        '
        Dim vPilha As New Stack(Of Integer)
        ' Works in two steps: a selection sort of Tb_Codigo into Tb_CodigoOrd, then a pass that
        ' sends each sorted code to GravaRegDetalhe as records between tags 128 and 134.
        ' Tb_CodigoOrd is resized to Tb_Codigo's upper bound, and both arrays are used from index
        ' 1.
        Dim iRetorno As Short
        Dim cTag, cTagPar As String
        Dim i, j, c As Short
        Dim p As Integer
        Dim iNum As Short
        '
        cTagPar = ""
        cTag = ""
        '
        On Error GoTo ErrorHandler
        '
        ReDim Tb_CodigoOrd(VB6ArrayMethods.UBound6(Tb_Codigo, 1))
        '
        If VB6ArrayMethods.UBound6(Tb_Codigo, 1) = 0 Then
            ' An upper bound of 0 means there are no codes. The function then succeeds without
            ' writing any detail record, not even the 128 and 134 tags.
            fGeraCodigos = True
            Exit Function
        End If
        '
        '  Ordena por código
        '
        c = 0
        ' Each pass starts from the first entry that still has Sit = 0. It scans every unsorted
        ' entry for the smallest key and copies that entry to the next slot of Tb_CodigoOrd, so
        ' the work grows with the square of the count.
        For i = 1 To VB6ArrayMethods.UBound6(Tb_Codigo, 1)
            '
            If Tb_Codigo(i).Sit = 0 Then
                '
                cTag = CStr(Tb_Codigo(i).Tipo) & Right("0000000000" & Tb_Codigo(i).Codigo, 10)
                ' The key is Tipo followed by the last 10 characters of Codigo, left-padded with
                ' zeros, compared as text. For example, Tipo 1 with Codigo 42 gives "10000000042",
                ' which sorts before Tipo 1 with Codigo 100 ("10000000100"). Only Codigo is
                ' padded, so Tipo values of different lengths are compared character by character.
                cTagPar = CStr(Tb_Codigo(i).Tipo) & Right("0000000000" & Tb_Codigo(i).Codigo, 10)
                iNum = i
                '
                For j = 1 To VB6ArrayMethods.UBound6(Tb_Codigo, 1)
                    If Tb_Codigo(j).Sit = 0 Then
                        cTagPar = CStr(Tb_Codigo(j).Tipo) & Right("0000000000" & Tb_Codigo(j).Codigo, 10)
                        ' The test is strictly less than, so among equal keys the entry found
                        ' first, at the lowest index, is kept.
                        If cTagPar < cTag Then
                            cTag = cTagPar
                            iNum = j
                        End If
                    End If
                Next
                '
                c = c + 1
                ' c counts the entries placed so far. Slot c receives a copy of the chosen entry,
                ' with Sit reset to 0.
                Tb_CodigoOrd(c).Tipo = Tb_Codigo(iNum).Tipo
                Tb_CodigoOrd(c).Codigo = Tb_Codigo(iNum).Codigo
                Tb_CodigoOrd(c).Descricao = Tb_Codigo(iNum).Descricao
                Tb_CodigoOrd(c).Sit = 0
                '
                Tb_Codigo(iNum).Sit = 1
                ' Setting Sit = 1 on the chosen entry removes it from later passes. Resetting i to
                ' 0 makes Next restart the scan at 1, so the loop ends only after a full pass
                ' finds no entry with Sit = 0. Afterwards every entry that was sorted is left with
                ' Sit = 1 in Tb_Codigo.
                i = 0
                '
            End If
            '
        Next
        '
        With oHmlgDet
            ' These key fields are set once and apply to every record written below. They match
            ' the filter fGeraXmlCodigos uses on HOMOLOG_DETALHE, including company '000' and
            ' person 0.
            .CodEmpresa = "000"
            .DataGeracao = DataChave
            .HoraGeracao = HoraChave
            .NroFilial = 0
            .CodPessoa = 0
            .Competencia = llCompetencia
            .TipoRescisao = iTipoRescisao
            ' Positions 1 to 200 of the tag table are visited, but only 128, 129 and 134 produce
            ' records. The other positions just load tags into oHmlgDet, and the next position
            ' overwrites them.
            For p = 1 To 200
                .TagInicio = TbHmlg(p).TagInicio
                .TagFim = TbHmlg(p).TagFim
                Select Case p
                    Case 128
                        .Informacao = ""
                        If Not GravaRegDetalhe() Then
                            ' A failed write ends the method at once with False. Records already
                            ' passed to GravaRegDetalhe are not undone here.
                            Return False
                        End If
                    ' For each sorted code, five records are written in this order: the 129 tag
                    ' with no content, then 130 with Tipo, 131 with Codigo and 132 with Descricao,
                    ' then the 133 tag with no content. Two codes therefore give ten records
                    ' between 128 and 134. The loop runs to Tb_CodigoOrd's upper bound.
                    Case 129
                        '
                        For i = 1 To VB6ArrayMethods.UBound6(Tb_CodigoOrd, 1)
                            '
                            oHmlgDet.TagInicio = TbHmlg(129).TagInicio
                            ' oHmlgDet is the same object as the With block, so the key fields set
                            ' above still apply to these records.
                            oHmlgDet.TagFim = TbHmlg(129).TagFim
                            oHmlgDet.Informacao = ""
                            If Not GravaRegDetalhe() Then
                                Return False
                            End If
                            '
                            oHmlgDet.TagInicio = TbHmlg(130).TagInicio
                            oHmlgDet.TagFim = TbHmlg(130).TagFim
                            oHmlgDet.Informacao = Tb_CodigoOrd(i).Tipo
                            If Not GravaRegDetalhe() Then
                                Return False
                            End If
                            '
                            oHmlgDet.TagInicio = TbHmlg(131).TagInicio
                            oHmlgDet.TagFim = TbHmlg(131).TagFim
                            oHmlgDet.Informacao = Tb_CodigoOrd(i).Codigo
                            If Not GravaRegDetalhe() Then
                                Return False
                            End If
                            '
                            oHmlgDet.TagInicio = TbHmlg(132).TagInicio
                            oHmlgDet.TagFim = TbHmlg(132).TagFim
                            oHmlgDet.Informacao = Tb_CodigoOrd(i).Descricao
                            If Not GravaRegDetalhe() Then
                                Return False
                            End If
                            '
                            oHmlgDet.TagInicio = TbHmlg(133).TagInicio
                            oHmlgDet.TagFim = TbHmlg(133).TagFim
                            oHmlgDet.Informacao = ""
                            If Not GravaRegDetalhe() Then
                                Return False
                            End If
                        Next
                    ' A tag-only record that follows the last code.
                    Case 134
                        .Informacao = ""
                        If Not GravaRegDetalhe() Then
                            Return False
                        End If
                End Select
            Next
        End With
        '
        fGeraCodigos = True
        '
SaiFuncao:
        Exit Function
        '
ErrorHandler:
        '
        'ERRO
        '
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprDetalheMovimentação")
        '
        Select Case iRetorno
            ' The value returned by CR_TrataErros decides what happens next. 4 retries the
            ' statement that failed, 5 skips it and carries on, and any other value returns False
            ' through SaiFuncao. Because of 5, a function can still end with True after an error.
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        '
        fGeraCodigos = False
        Resume SaiFuncao
        '
        Resume
        '
    End Function
    '
    Private Function fGeraXmlCabecalho() As Boolean
        '
        Dim iRetorno, p As Short
        '
        On Error GoTo ErrorHandler
        '
        For p = 150 To 169
            '
            Buffer1 = TbHmlg(p).TagInicio
            ' Each position p from 150 to 169 writes at most one line to iArquivo:
            ' TbHmlg(p).TagInicio, an optional value from the dsetHea row, then TbHmlg(p).TagFim.
            ' dsetHea must be positioned on a header row and the file must be open.
            Buffer3 = TbHmlg(p).TagFim
            '
            Select Case p
                '
                Case 150
                    '
                    Buffer = Buffer1 & Buffer3
                    ' Positions 150, 151, 152, 155, 168 and 169 carry no value and write only the
                    ' tag pair.
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case 151
                    '
                    Buffer = Buffer1 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case 152
                    '
                    Buffer = Buffer1 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case 153
                    '
                    Buffer2 = dsetHea.Fields("JorSemAfastCumpr").Value
                    ' Header values are written as read, without XML escaping, unlike the
                    ' free-text fields in the other writers.
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case 154
                    '
                    Buffer2 = dsetHea.Fields("JorSabCumprSemAfast").Value
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case 155
                    '
                    Buffer = Buffer1 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case 156
                    '
                    If dsetHea.Fields("ForCalcMedAvPrv").Value = 2 Or _
                       dsetHea.Fields("QtdeMesesAvPrv").Value <> 0 Then
                        ' This element is written only when ForCalcMedAvPrv is 2 or QtdeMesesAvPrv
                        ' is non-zero, and VB's Or reads both fields. Int drops the fraction
                        ' toward negative infinity, so 30.5 days is written as 30.
                        Buffer2 = Int(dsetHea.Fields("NroDiasAviso").Value)
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                Case 157
                    '
                    Buffer2 = dsetHea.Fields("ForCalcMed13").Value
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case 158
                    '
                    If dsetHea.Fields("ForApurBase13").Value <> 0 Then
                        ' Positions 158–160, 162–164, 166 and 167 are optional. A zero value
                        ' leaves out the whole line, tags included, not just its content.
                        Buffer2 = dsetHea.Fields("ForApurBase13").Value
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                Case 159
                    '
                    If dsetHea.Fields("QtdeMeses13").Value <> 0 Then
                        Buffer2 = dsetHea.Fields("QtdeMeses13").Value
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                Case 160
                    '
                    If dsetHea.Fields("MaioresMeses13").Value <> 0 Then
                        Buffer2 = dsetHea.Fields("MaioresMeses13").Value
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                Case 161
                    '
                    Buffer2 = dsetHea.Fields("ForCalcMedFer").Value
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case 162
                    '
                    If dsetHea.Fields("ForApurBaseFer").Value <> 0 Then
                        Buffer2 = dsetHea.Fields("ForApurBaseFer").Value
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                Case 163
                    '
                    If dsetHea.Fields("QtdeMesesFer").Value <> 0 Then
                        Buffer2 = dsetHea.Fields("QtdeMesesFer").Value
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                Case 164
                    '
                    If dsetHea.Fields("MaioresMesesFer").Value <> 0 Then
                        Buffer2 = dsetHea.Fields("MaioresMesesFer").Value
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                Case 165
                    '
                    Buffer2 = dsetHea.Fields("ForCalcMedAvPrv").Value
                    ' ForCalcMedAvPrv is written on every call, even when position 156 was
                    ' skipped.
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case 166
                    '
                    If dsetHea.Fields("QtdeMesesAvPrv").Value <> 0 Then
                        Buffer2 = dsetHea.Fields("QtdeMesesAvPrv").Value
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                Case 167
                    '
                    If dsetHea.Fields("MaioresMesesAvPrv").Value <> 0 Then
                        Buffer2 = dsetHea.Fields("MaioresMesesAvPrv").Value
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                Case 168
                    '
                    Buffer = Buffer1 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case 169
                    '
                    Buffer = Buffer1 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                Case Else
                    '
            End Select
            '
        Next
        ' Reaching this line means the loop finished. Errors that the handler skipped with code 5
        ' still end in True.
        fGeraXmlCabecalho = True
        '
SaiFuncao:
        Exit Function
        '
ErrorHandler:
        '
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraXmlCabecalho")
        '
        Select Case iRetorno
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        '
        fGeraXmlCabecalho = False
        Resume SaiFuncao
        '
    End Function
    '
    Private Function fGeraXmlCodigos() As Boolean
        '
        Dim iRetorno As Short
        ' dset starts as Nothing, so the close at SaiFuncao has a defined value even if the query
        ' itself fails.
        Dim dset As ADODB.Recordset = Nothing
        Dim SQL As String
        '
        SQL = ""
        '
        On Error GoTo ErrorHandler
        '
        SQL = "SELECT * FROM HOMOLOG_DETALHE"
        ' The date is formatted by oLib.CR_FormatData for the database kind in HSIS.BDClasse. The
        ' time is wrapped in single quotes, with any quote inside it doubled. The numeric keys are
        ' added to the query as plain text.
        SQL = SQL & " WHERE DataGeracao =" & oLib.CR_FormatData(DataChave, HSIS.BDClasse)
        SQL = SQL & " AND HoraGeracao ='" & Replace(HoraChave, "'", "''") & "'"
        SQL = SQL & " AND CodEmpresa = '000'"
        SQL = SQL & " AND CodPessoa = 0"
        SQL = SQL & " AND Competencia = " & llCompetencia
        SQL = SQL & " AND TipoRescisao = " & CStr(iTipoRescisao)
        ' Rows are written in NroRegistro order, so the order of elements in the file follows that
        ' column.
        SQL = SQL & " ORDER BY NroRegistro ASC"
        dset = HSIS.BDConexao.Execute(SQL, , 0)
        ' When there are no rows, only the 135 tag pair is written and the method still succeeds.
        If dset.EOF Then
            Buffer1 = TbHmlg(135).TagInicio
            Buffer3 = TbHmlg(135).TagFim
            Buffer = Buffer1 & Buffer3
            VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
            fGeraXmlCodigos = True
            GoTo SaiFuncao
        End If
        '
        Do While Not dset.EOF
            ' Prefixing "" turns a Null column into an empty string. Only Informacao is escaped
            ' with SecurityElement.Escape, so "A & B" becomes "A &amp; B". The tag columns are
            ' written exactly as stored.
            Buffer1 = "" & dset.Fields("TagInicio").Value
            Buffer2 = System.Security.SecurityElement.Escape("" & dset.Fields("Informacao").Value)
            Buffer3 = "" & dset.Fields("TagFim").Value
            '
            Buffer = Buffer1 & Buffer2 & Buffer3
            VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
            '
            dset.MoveNext()
            '
        Loop
        '
        Buffer1 = TbHmlg(135).TagInicio
        Buffer3 = TbHmlg(135).TagFim
        Buffer = Buffer1 & Buffer3
        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
        fGeraXmlCodigos = True
        '
SaiFuncao:
        ' On Error Resume Next keeps a failure during the close from re-entering the handler.
        ' SaiFuncao is reached on success, in the empty case and after the handler gives up, so
        ' dset is closed on each of these paths.
        On Error Resume Next
        FechaRecordset(dset)
        Exit Function
        '
ErrorHandler:
        '
        'ERRO
        '
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraXmlCodigos")
        '
        Select Case iRetorno
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        '
        fGeraXmlCodigos = False
        Resume SaiFuncao
        '
    End Function
    '
    Private Function fGeraXmlEmpregador() As Boolean
        '
        Dim iRetorno, p As Short
        Dim fOk As Boolean
        Dim cAux As String
        '
        cAux = ""
        '
        On Error GoTo ErrorHandler
        '
        fOk = fBuscaFilial(dsetHea.Fields("CodEmpresa").Value, _
                           dsetHea.Fields("NroFilial").Value)
        '
        If Not fOk Then
            ' If fBuscaFilial fails for the header's company and branch, the method returns False
            ' before writing anything, without going through the error handler.
            fGeraXmlEmpregador = False
            Exit Function
        End If
        '
        For p = 170 To 186
            '
            Buffer1 = TbHmlg(p).TagInicio
            ' Positions 170 to 186 write the employer block with the same one-line-per-element
            ' layout as the header section.
            Buffer3 = TbHmlg(p).TagFim
            '
            Select Case p
                '
                Case 170
                    '
                    Buffer2 = dsetHea.Fields("TpInscrEmpr").Value
                    ' The registration type and number come from dsetHea and are written
                    ' unescaped.
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 171
                    '
                    Buffer2 = dsetHea.Fields("InscrEmpr").Value
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 172
                    '
                    Buffer2 = System.Security.SecurityElement.Escape(oModObj.CR_fBuscaEmpNome(dsetHea.Fields("CodEmpresa").Value))
                    ' The company name, looked up by CodEmpresa, is free text and is escaped
                    ' before writing.
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 173
                    '
                    fOk = oFAD.CR_fGetParamGEF(2, _
                                               dsetHea.Fields("CodEmpresa").Value, _
                                               dsetHea.Fields("NroFilial").Value, _
                                               82, _
                                               cAux)
                    '
                    Buffer2 = Trim(cAux)
                    ' cAux is read after CR_fGetParamGEF is called with parameter number 82 for
                    ' this company and branch; 83 and 3 follow the same pattern below. The three
                    ' lookups share cAux, and its value is trimmed before writing.
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 174
                    '
                    fOk = oFAD.CR_fGetParamGEF(2, _
                                                dsetHea.Fields("CodEmpresa").Value, _
                                                dsetHea.Fields("NroFilial").Value, _
                                                83, _
                                                cAux)
                    '
                    Buffer2 = Trim(cAux)
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 175
                    '
                    If dsetHea.Fields("TpInscrTom").Value <> 0 Then
                        ' Positions 175 and 176 share the TpInscrTom test, so the type and the
                        ' number are written together or both left out when the type is zero.
                        Buffer2 = dsetHea.Fields("TpInscrTom").Value
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                    '
                Case 176
                    '
                    If dsetHea.Fields("TpInscrTom").Value <> 0 Then
                        Buffer2 = dsetHea.Fields("InscrTom").Value
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                    '
                Case 177
                    '
                    fOk = oFAD.CR_fGetParamGEF(2, _
                                                dsetHea.Fields("CodEmpresa").Value, _
                                                dsetHea.Fields("NroFilial").Value, _
                                                3, _
                                                cAux)
                    '
                    Buffer2 = Trim(cAux)
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 178
                    '
                    Buffer = Buffer1 & Buffer3
                    ' Positions 178 and 186 are tag-only lines that enclose the address positions
                    ' 179 to 185.
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 179
                    '
                    Buffer2 = cep
                    ' cep, rua, numero, complem, bairro, cidade and estado are form fields that
                    ' are read only after fBuscaFilial succeeded. The free-text parts are escaped,
                    ' while cep, numero and estado are written as held.
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 180
                    '
                    Buffer2 = System.Security.SecurityElement.Escape(rua)
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 181
                    '
                    Buffer2 = numero
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 182
                    '
                    If Trim(complem) <> "" Then
                        ' The complement is left out entirely when it is empty or only spaces.
                        ' When present, it is escaped without being trimmed.
                        Buffer2 = System.Security.SecurityElement.Escape(complem)
                        Buffer = Buffer1 & Buffer2 & Buffer3
                        VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    End If
                    '
                Case 183
                    '
                    Buffer2 = System.Security.SecurityElement.Escape(bairro)
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 184
                    '
                    Buffer2 = System.Security.SecurityElement.Escape(cidade)
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 185
                    '
                    Buffer2 = estado
                    Buffer = Buffer1 & Buffer2 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case 186
                    '
                    Buffer = Buffer1 & Buffer3
                    VB6FileMethods.FilePrintLine6(iArquivo, Buffer)
                    '
                Case Else
                    '
            End Select
            '
        Next
        ' fOk is not consulted after the branch lookup, so the method returns True even if a
        ' parameter lookup returned False.
        fGeraXmlEmpregador = True
        '
SaiFuncao:
        Exit Function
        '
ErrorHandler:
        '
        iRetorno = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraXmlEmpregador")
        '
        Select Case iRetorno
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        '
        fGeraXmlEmpregador = False
        Resume SaiFuncao
        '
        Resume
        '
    End Function
    '
End Class
