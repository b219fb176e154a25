' Audits person registration data for completeness and writes a semicolon-separated log,
' Log_Info_RegPes.CSV, of the people whose records fail at least one check. pGeraCSVRegPess first
' reads the user's picks from four lstDados list boxes into filter arrays, then writes a header of
' 52 columns. It then walks the records of oFilial and runs one SQL query per record, narrowed by
' those picks. Each returned person is checked field by field, with the oDep records and an oHorar
' lookup consulted along the way, and every check appends one "Ok" or "Verificar" cell. A row
' reaches the file only when one of its cells failed.
Imports CR77Bib
Imports CR77Tor
Imports CR77Rel
Imports CR77Int
Imports System.Math
Imports CRCtrl
Imports CRBib
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Friend Class f77ESOSaneamentoInfo
    Inherits VBLibrary.VB6Form
#Region " Codigo Nao Gerado Automaticamente pelo Desenhador de Windows"

    Private Sub pGeraCSVRegPess()

        ' The four filter arrays are filled from index 1 and slot 0 stays unused, so UBound6 of
        ' each equals the number of codes collected, and the IN-list loops below start at 1.
        Dim vNmroFil() As Short
        Dim vCodLota() As String
        Dim vCodTpPes() As String
        Dim vCodPess() As Integer
        ' This flag is set by any failing check on the current person and cleared only after that
        ' person's row is written, so it must start False, as a Boolean local does.
        Dim vTeste As Boolean
        Dim vCampo, vSql As String
        Dim rs As ADODB.Recordset

        ' vCont counts the codes collected and vCob indexes list items and IN lists. Both are
        ' Short, so they count no higher than 32767.
        Dim vCont As Short
        Dim vCob As Short
        Dim vAux, vArq As String
        Dim vAuxNro As Short
        ' vMsgP1 to vMsgP4 flag the four oDep checks: type, name, birth date and CPF. vMsg1 to
        ' vMsg4 collect the numbers of the failing records. All eight are reset for each person
        ' before the oDep loop.
        Dim vMsgP1 As Boolean, vMsgP2 As Boolean
        Dim vMsgP3 As Boolean, vMsgP4 As Boolean

        Dim vMsg1, vMsg2, vMsg3, vMsg4 As String

        vArq = ""
        vMsg1 = ""
        vMsg2 = ""
        vMsg3 = ""
        vMsg4 = ""

        ' Any run-time error jumps to Err_Renamed and resumes at Fim. The error is shown, the file
        ' is closed and the method returns, so the log may hold only part of the rows.
        On Error GoTo Err_Renamed


        ' The name is fixed and joined directly to ZENTATRA.DiretorioTemp, so that value must
        ' already end with a path separator, and every run writes to the same path.
        vArq = ZENTATRA.DiretorioTemp & "Log_Info_RegPes.CSV"
        vAuxNro = FreeFile6(0)

        ' vAuxNro is the handle from FreeFile6; the header, each logged row and the FileClose6 at
        ' Fim all use it.
        FileOpen6(vAuxNro, vArq, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Shrinking to a single element discards codes from any earlier pass; selected items are
        ' then appended from index 1.
        ReDim Preserve vNmroFil(0)
        If lstDados(0).SelCount > 0 Then
            vCont = 0
            For vCob = 0 To lstDados(0).ListCount - 1
                If lstDados(0).Selected(vCob) Then
                    vCont = vCont + 1
                    ReDim Preserve vNmroFil(vCont)
                    ' The item is read as the text before its first hyphen. For "12 - Centro",
                    ' InStr gives 4, Left takes "12 ", and Trim and Val give 12. An item with no
                    ' hyphen gives Left a length of -1, which it rejects, so control goes to the
                    ' handler.
                    vNmroFil(vCont) = Val(Trim(Microsoft.VisualBasic.Left(lstDados(0).List(vCob), InStr(lstDados(0).List(vCob), "-") - 1)))
                End If
            Next
        End If

        ReDim Preserve vCodLota(0)
        If lstDados(1).SelCount > 0 Then
            vCont = 0
            For vCob = 0 To lstDados(1).ListCount - 1
                If lstDados(1).Selected(vCob) Then
                    vCont = vCont + 1
                    ReDim Preserve vCodLota(vCont)
                    ' Lotação codes stay as trimmed text because they are quoted in the SQL
                    ' further down.
                    vCodLota(vCont) = Trim(Microsoft.VisualBasic.Left(lstDados(1).List(vCob), InStr(lstDados(1).List(vCob), "-") - 1))
                End If
            Next
        End If
        ReDim Preserve vCodTpPes(0)
        If lstDados(2).SelCount > 0 Then
            vCont = 0
            For vCob = 0 To lstDados(2).ListCount - 1
                If lstDados(2).Selected(vCob) Then
                    vCont = vCont + 1
                    ReDim Preserve vCodTpPes(vCont)
                    vCodTpPes(vCont) = Trim(Microsoft.VisualBasic.Left(lstDados(2).List(vCob), InStr(lstDados(2).List(vCob), "-") - 1))
                End If
            Next
        Else
            ' With no type selected, every item in lstDados(2) is taken. So, unlike the other
            ' three filters, the pesTipoPessoa IN clause is always added to the query.
            vCont = 0
            For vCob = 0 To lstDados(2).ListCount - 1
                vCont = vCont + 1
                ReDim Preserve vCodTpPes(vCont)
                vCodTpPes(vCont) = Trim(Microsoft.VisualBasic.Left(lstDados(2).List(vCob), InStr(lstDados(2).List(vCob), "-") - 1))
            Next
        End If
        ReDim Preserve vCodPess(0)
        If lstDados(3).SelCount > 0 Then
            vCont = 0
            For vCob = 0 To lstDados(3).ListCount - 1
                If lstDados(3).Selected(vCob) Then
                    vCont = vCont + 1
                    ReDim Preserve vCodPess(vCont)
                    ' The person code is the last 10 characters of the item, made numeric by Val.
                    ' An item ending in "0000004711" gives 4711; Val stops at the first character
                    ' that is not a digit.
                    vCodPess(vCont) = Val(Microsoft.VisualBasic.Right(lstDados(3).List(vCob), 10))
                End If
            Next
        End If

        ' The header has three identifying columns and then 49 check columns, in the exact order
        ' the checks append their cells. Adding, removing or moving a check needs the same change
        ' here, or the cells shift under the wrong titles.
        vCampo = ""
        vCampo = vCampo & "Filial;"
        vCampo = vCampo & "Matricula;"
        vCampo = vCampo & "Nome;"
        vCampo = vCampo & "Local de Nascimento;"
        vCampo = vCampo & "Estado de Nascimento;"
        vCampo = vCampo & "Cód IBGE Mun. Nasc.;"
        vCampo = vCampo & "Cód País Nascimento;"
        vCampo = vCampo & "Estado Civil;"
        vCampo = vCampo & "Nacionalidade;"
        vCampo = vCampo & "Grau de Instrução;"

        ' The five foreign-address columns and the eight local-address columns after them are both
        ' always present. Each row fills one group with checks and the other with Ok cells.
        vCampo = vCampo & "Cód. País Exterior;"
        vCampo = vCampo & "Logradouro Exterior;"
        vCampo = vCampo & "Número do Logradouro Ext.;"
        vCampo = vCampo & "Cidade Exterior;"
        vCampo = vCampo & "Código Postal;"

        vCampo = vCampo & "Tipo de Logradouro;"
        vCampo = vCampo & "Logradouro;"
        vCampo = vCampo & "Número do Logradouro;"
        vCampo = vCampo & "Bairro;"
        vCampo = vCampo & "Cidade;"
        vCampo = vCampo & "Estado;"
        vCampo = vCampo & "CEP;"
        vCampo = vCampo & "Cód IBGE Mun. Endereço;"

        vCampo = vCampo & "Documento de Identidade;"
        vCampo = vCampo & "Data de Emissão DI;"
        vCampo = vCampo & "Orgão Emissor DI;"
        vCampo = vCampo & "Estado Emissor DI;"
        vCampo = vCampo & "CPF;"
        vCampo = vCampo & "Número do PIS;"
        vCampo = vCampo & "Número da CTPS;"
        vCampo = vCampo & "Série da CTPS;"
        vCampo = vCampo & "Data de Emissão da CTPS;"
        vCampo = vCampo & "Estado Emissor da CTPS;"

        ' These four columns summarise all oDep records of the person, one cell per kind of check
        ' rather than one per record.
        vCampo = vCampo & "Tipo de Dependente;"
        vCampo = vCampo & "Nome do Dependente;"
        vCampo = vCampo & "Data de Nascimento Dep;"
        vCampo = vCampo & "CPF do Dependente;"

        ' The nine columns from Naureza do Estágio to Nome Coord. de Estágio are checked only when
        ' tppESTipoCategoria is 8; otherwise they are filled with Ok.
        vCampo = vCampo & "Categoria Trabalhor;"
        vCampo = vCampo & "Grau de Exposição;"
        vCampo = vCampo & "Tipo de Regime Prev;"
        vCampo = vCampo & "Tipo de Regime Trab;"
        vCampo = vCampo & "Tipo de Admissão;"
        vCampo = vCampo & "Naureza do Estágio;"
        vCampo = vCampo & "Nível do Estágio;"
        vCampo = vCampo & "Área de Atuação Estágio;"
        vCampo = vCampo & "Valor Bolsa Estágio;"
        vCampo = vCampo & "Data Término Previsto;"
        vCampo = vCampo & "Instituição de Ensino;"
        vCampo = vCampo & "Agente de Integração;"
        vCampo = vCampo & "CPF Coord. de Estágio;"
        vCampo = vCampo & "Nome Coord. de Estágio;"
        vCampo = vCampo & "Horário;"

        FilePrintLine6(vAuxNro, vCampo)

        ' Each record read from oFilial leads to one query. The loop runs while Retorno is 0 and
        ' ends when MontaSet or LeProximo sets it to a non-zero value.
        oFilial.CodEmpresa = ZENTATRA.CodEmpresa
        oFilial.Habilitado = 9
        oFilial.TotalSet() = True
        oFilial.MontaSet()
        Do While oFilial.Retorno = 0

            vSql = ""
            ' Columns are read later by name from rs.Fields, so a column renamed here must be
            ' renamed in its check too. TIPO_PESSOA.* supplies tppESTipoCategoria.
            vSql = vSql + " SELECT mteNroFilial, mteCodPessoa, mteNroMatrExterno, mteNomeExtenso, pfidatanascim, pfiLocalnascim, pfiestadonascim, "
            vSql = vSql + " PFIESNascCodMunicipio, PFIESNascCodPaisNascto, PFIGrauInstrucao, PFIEstadoCivil, PFINacionalidade, "
            vSql = vSql + " PESESResidExterior, PESESEndTpLogradouro, PESEndRua, PESEndNumero, PESEndBairro, PESEndCidade, PESEndEstado,  "
            vSql = vSql + " PESEndCEP, PESESEndCodMunicipio, PESESExtPaisResidencia, PESESExtDescLogradouro, PESESExtNrLogradouro, PESESExtNomeCidade, "
            vSql = vSql + " PESESExtCodPostal, PFIDINumero, PFIDIDtEmissao, PFIDIOrgaoEmissor, PFIDIEstado, PFICPFNumeroDigito, PFIPISNumeroDigito, "
            vSql = vSql + " PFIPISDtCadastram, PFICTPSNumero, PFICTPSSerie, PFICTPSDtEmissao, PFICTPSEstado, PFUESIndMV, PFUESIndSimples, "
            vSql = vSql + " PFUESCodCateg, PFUESGrauExp, PFFESTpRegimePrev, PFFESTpRegimeTrab, PFFESTpAdmissao, PFFESESNatEstagio, PFFESESNivEstagio, "
            vSql = vSql + " PFFESESAreaAtuacao, PFFESESVlrBolsa, PFFESESDtPrevistaTermino, PFFESESCodInstEnsino, PFFESESCodAgenteIntegracao, "
            vSql = vSql + " PFFESESCoordEstagioCPF, PFFESESCoordEstagioNome, PFFESTpRegimeJor, PFFCodHorario, TIPO_PESSOA.* "

            ' The six tables are joined through the WHERE conditions on mteCodPessoa and
            ' pesTipoPessoa, so a person missing from any one of them is absent from the log.
            vSql = vSql + " FROM MATRICULA_EXTERNA, PESSOA_FUNC, PESSOA_PESS, TIPO_PESSOA, PESSOA_FISICA, PESSOA_FIS_FUNC "

            ' Apostrophes inside the company code are doubled before quoting. The mteNroFilial
            ' condition ties each query to the current oFilial record.
            vSql = vSql + " WHERE mteCodEmpresa = '" & Replace(oFilial.CodEmpresa, "'", "''") & "'"
            vSql = vSql + " AND mteNroFilial = " & oFilial.NroFilial
            vSql = vSql & " AND mteCodPessoa = pesCodPessoa"
            vSql = vSql & " AND mteCodPessoa = pfuCodPessoa"
            vSql = vSql & " AND mteCodPessoa = pfiCodPessoa"
            vSql = vSql + " AND mteCodPessoa = pffCodPessoa"
            vSql = vSql + " AND pesTipoPessoa =  tppCodTipoPessoa"

            ' Only rows with mteCandidato 0 and a mteUltSituacao other than '3' are audited.
            vSql = vSql & " AND mteCandidato = 0"
            vSql = vSql & " AND mteUltSituacao <> '3'"

            ' When filiais are selected, the IN list is added on top of the current filial, so the
            ' query for a filial that was not picked returns no rows. Picks 1 and 3 give " AND
            ' mteNroFilial In (1,3)".
            If lstDados(0).SelCount > 0 Then
                For vCob = 1 To UBound6(vNmroFil, 1)
                    If vCob = 1 Then
                        vSql = vSql & " AND mteNroFilial In (" & vNmroFil(vCob)
                    Else
                        vSql = vSql & "," & vNmroFil(vCob)
                    End If
                Next
                vSql = vSql & ")"
            End If

            If lstDados(1).SelCount > 0 Then
                ' Each lotação code is quoted separately with its apostrophes doubled. Picks A1
                ' and B2 give " AND pfuCodLotacao In ('A1','B2')".
                For vCob = 1 To UBound6(vCodLota, 1)
                    If vCob = 1 Then
                        vSql = vSql & " AND pfuCodLotacao In ('" & Replace(vCodLota(vCob), "'", "''") & "'"
                    Else
                        vSql = vSql & ",'" & Replace(vCodLota(vCob), "'", "''") & "'"
                    End If
                Next
                vSql = vSql & ")"
            End If

            ' There is no SelCount test here because vCodTpPes already holds either the selection
            ' or the whole list.
            For vCob = 1 To UBound6(vCodTpPes, 1)
                If vCob = 1 Then
                    vSql = vSql & " AND pesTipoPessoa In ('" & Replace(vCodTpPes(vCob), "'", "''") & "'"
                Else
                    vSql = vSql & ",'" & Replace(vCodTpPes(vCob), "'", "''") & "'"
                End If
            Next
            vSql = vSql & ")"

            If lstDados(3).SelCount > 0 Then
                ' Person codes are numeric and go into the list unquoted.
                For vCob = 1 To UBound6(vCodPess, 1)
                    If vCob = 1 Then
                        vSql = vSql & " AND mteCodPessoa In (" & vCodPess(vCob)
                    Else
                        vSql = vSql & "," & vCodPess(vCob)
                    End If
                Next
                vSql = vSql & ")"
            End If

            ' Sorting happens within one filial only, so the file is grouped by filial in oFilial
            ' order and then by name.
            vSql = vSql & " ORDER BY mteNomeExtenso ASC"

            ' The recordset is read forward to EOF and closed before the next oFilial record.
            rs = ZENTATRA.BDConexao.Execute(vSql, , 0)
            Do While Not rs.EOF
                vCampo = ""

                ' Each check appends exactly one cell ending in ";" and sets vTeste when it fails.
                ' IsNull6 is tested first, and OrElse stops there, so a null value is never
                ' compared with "".
                If IsNull6(rs.Fields("pfiLocalnascim").Value) _
                OrElse rs.Fields("pfiLocalnascim").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("pfiestadonascim").Value) _
                OrElse rs.Fields("pfiestadonascim").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                ' A birth municipality code must have exactly 7 characters; a 6-character value is
                ' flagged even though it is present.
                If IsNull6(rs.Fields("PFIESNascCodMunicipio").Value) _
                OrElse rs.Fields("PFIESNascCodMunicipio").Value = "" _
                OrElse Len6(rs.Fields("PFIESNascCodMunicipio").Value) <> 7 Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("PFIESNascCodPaisNascto").Value) _
                OrElse rs.Fields("PFIESNascCodPaisNascto").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("PFIEstadoCivil").Value) _
                OrElse rs.Fields("PFIEstadoCivil").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("PFINacionalidade").Value) _
                OrElse rs.Fields("PFINacionalidade").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("pfiGrauInstrucao").Value) _
                OrElse rs.Fields("pfiGrauInstrucao").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                ' Joining the value with "" turns a null into "", which Val reads as 0. So only a
                ' stored 1 takes the foreign-address branch, and any other value, null included,
                ' checks the local address.
                If Val(rs.Fields("PESESResidExterior").Value & "") = 1 Then

                    If IsNull6(rs.Fields("PESESExtPaisResidencia").Value) _
                    OrElse rs.Fields("PESESExtPaisResidencia").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("PESESExtDescLogradouro").Value) _
                    OrElse rs.Fields("PESESExtDescLogradouro").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("PESESExtNrLogradouro").Value) _
                    OrElse rs.Fields("PESESExtNrLogradouro").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("PESESExtNomeCidade").Value) _
                    OrElse rs.Fields("PESESExtNomeCidade").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("PESESExtCodPostal").Value) _
                    OrElse rs.Fields("PESESExtCodPostal").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If
                    ' The eight local-address cells are filled with Ok so the row keeps the 13
                    ' address cells of the header; the last of them is written as "OK".
                    vCampo = vCampo + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "OK" + ";"

                Else

                    ' The five foreign-address cells come first, matching the header order, before
                    ' the eight local checks.
                    vCampo = vCampo + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";"

                    If IsNull6(rs.Fields("PESESEndTpLogradouro").Value) _
                    OrElse rs.Fields("PESESEndTpLogradouro").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("pesEndRua").Value) _
                    OrElse rs.Fields("pesEndRua").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("pesEndNumero").Value) _
                    OrElse rs.Fields("pesEndNumero").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("pesEndBairro").Value) _
                    OrElse rs.Fields("pesEndBairro").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("pesEndCidade").Value) _
                    OrElse rs.Fields("pesEndCidade").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("pesEndEstado").Value) _
                    OrElse rs.Fields("pesEndEstado").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    ' A CEP must have exactly 8 characters and the address municipality code
                    ' exactly 7; shorter or longer values are flagged.
                    If IsNull6(rs.Fields("pesEndCEP").Value) _
                    OrElse rs.Fields("pesEndCEP").Value = "" _
                    OrElse Len6(rs.Fields("pesEndCEP").Value) <> 8 Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("PESESEndCodMunicipio").Value) _
                    OrElse rs.Fields("PESESEndCodMunicipio").Value = "" _
                    OrElse Len6(rs.Fields("PESESEndCodMunicipio").Value) <> 7 Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                End If

                ' The identity number needs at least 4 characters. The two date checks below pass
                ' only if IsDate6 accepts the value, so null and malformed dates alike are
                ' flagged.
                If IsNull6(rs.Fields("pfiDINumero").Value) _
                OrElse rs.Fields("pfiDINumero").Value = "" _
                OrElse Len6(rs.Fields("pfiDINumero").Value) < 4 Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsDate6(rs.Fields("PFIDIDtEmissao").Value) = False Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("PFIDIOrgaoEmissor").Value) _
                OrElse rs.Fields("PFIDIOrgaoEmissor").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("PFIDIEstado").Value) _
                OrElse rs.Fields("PFIDIEstado").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                ' A CPF passes only with exactly 11 characters; the PIS and CTPS fields need only
                ' to be present.
                If IsNull6(rs.Fields("pfiCPFNumeroDigito").Value) _
                OrElse rs.Fields("pfiCPFNumeroDigito").Value = "" _
                OrElse Len6(rs.Fields("pfiCPFNumeroDigito").Value) <> 11 Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("pfiPISNumeroDigito").Value) _
                OrElse rs.Fields("pfiPISNumeroDigito").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("pfiCTPSNumero").Value) _
                OrElse rs.Fields("pfiCTPSNumero").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("pfiCTPSSerie").Value) _
                OrElse rs.Fields("pfiCTPSSerie").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsDate6(rs.Fields("pfiCTPSDtEmissao").Value) = False Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("pfiCTPSEstado").Value) _
                OrElse rs.Fields("pfiCTPSEstado").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                ' oDep is loaded with all records of the current person. Retorno 0 after MontaSet
                ' means at least one was found.
                oDep.CodPessoa = rs.Fields("mteCodPessoa").Value
                oDep.TotalSet() = True
                oDep.MontaSet()
                vMsgP1 = False
                vMsgP2 = False
                vMsgP3 = False
                vMsgP4 = False
                vMsg1 = ""
                vMsg2 = ""
                vMsg3 = ""
                vMsg4 = ""

                If oDep.Retorno = 0 Then
                    Do While oDep.Retorno = 0
                        ' Records with ESTpDepESocial "00" are skipped entirely, so a person whose
                        ' records are all "00" still gets four Ok cells.
                        If oDep.ESTpDepESocial <> "00" Then

                            If IsNull6(oDep.ESTpDepESocial) = True _
                            OrElse oDep.ESTpDepESocial = "" Then
                                vTeste = True
                                vMsgP1 = True
                                ' Failures accumulate across records. If records 1 and 3 fail,
                                ' vMsg1 becomes " dependente nro 1 dependente nro 3" and the cell
                                ' reads "Verificar  dependente nro 1 dependente nro 3".
                                vMsg1 = vMsg1 + " dependente nro " & oDep.NroDepend
                            End If

                            If IsNull6(oDep.NomeDepend) = True _
                            OrElse oDep.NomeDepend = "" Then
                                vTeste = True
                                vMsgP2 = True
                                vMsg2 = vMsg2 + " dependente nro " & oDep.NroDepend
                            End If

                            If IsDate6(oDep.DataNascDep) = False Then
                                vTeste = True
                                vMsgP3 = True
                                vMsg3 = vMsg3 + " dependente nro " & oDep.NroDepend
                            End If

                            If IsNull6(oDep.CPFNumeroDigito) = True _
                            OrElse oDep.CPFNumeroDigito = "" OrElse Len6((oDep.CPFNumeroDigito)) <> 11 Then
                                vTeste = True
                                vMsgP4 = True
                                vMsg4 = vMsg4 + " dependente nro " & oDep.NroDepend
                            End If
                        End If
                        ' The loop relies on LeProximo to set Retorno non-zero after the last
                        ' record; without this call it would never end.
                        oDep.LeProximo()
                    Loop
                    ' Each flag is turned into one cell. Ok means no counted record failed that
                    ' check, whatever the number of records.
                    If vMsgP1 = True Then
                        vCampo = vCampo + "Verificar " & vMsg1 + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If
                    If vMsgP2 = True Then
                        vCampo = vCampo + "Verificar " & vMsg2 + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If
                    If vMsgP3 = True Then
                        vCampo = vCampo + "Verificar " & vMsg3 + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If
                    If vMsgP4 = True Then
                        vCampo = vCampo + "Verificar " & vMsg4 + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If
                Else
                    ' A person with no oDep records gets four Ok cells, so the column count holds.
                    vCampo = vCampo + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("PFUESCodCateg").Value) = True _
                OrElse rs.Fields("PFUESCodCateg").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                ' These fields are compared with 0 rather than "", so a stored zero counts as
                ' missing, as with PFFESTpRegimePrev and PFFESTpAdmissao below.
                If IsNull6(rs.Fields("PFUESGrauExp").Value) = True _
                OrElse rs.Fields("PFUESGrauExp").Value = 0 Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("PFFESTpRegimePrev").Value) = True _
                OrElse rs.Fields("PFFESTpRegimePrev").Value = 0 Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("PFFESTpRegimeTrab").Value) = True _
                OrElse rs.Fields("PFFESTpRegimeTrab").Value = "" Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                If IsNull6(rs.Fields("PFFESTpAdmissao").Value) = True _
                OrElse rs.Fields("PFFESTpAdmissao").Value = 0 Then
                    vTeste = True
                    vCampo = vCampo + "Verificar" + ";"
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If
                ' The value comes from TIPO_PESSOA.*. Only 8 runs the nine checks below; any other
                ' value, null included, gets nine Ok cells in their place.
                If Val(rs.Fields("tppESTipoCategoria").Value & "") = 8 Then

                    If IsNull6(rs.Fields("PFFESESNatEstagio").Value) = True _
                    OrElse rs.Fields("PFFESESNatEstagio").Value = 0 Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("PFFESESNivEstagio").Value) = True _
                    OrElse rs.Fields("PFFESESNivEstagio").Value = 0 Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("PFFESESAreaAtuacao").Value) = True _
                    OrElse rs.Fields("PFFESESAreaAtuacao").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    ' A VlrBolsa of 0 is flagged like a null one.
                    If IsNull6(rs.Fields("PFFESESVlrBolsa").Value) = True _
                    OrElse rs.Fields("PFFESESVlrBolsa").Value = 0 Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsDate6(rs.Fields("PFFESESDtPrevistaTermino").Value) = False Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("PFFESESCodInstEnsino").Value) = True _
                    OrElse rs.Fields("PFFESESCodInstEnsino").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("PFFESESCodAgenteIntegracao").Value) = True _
                    OrElse rs.Fields("PFFESESCodAgenteIntegracao").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If


                    If IsNull6(rs.Fields("PFFESESCoordEstagioCPF").Value) = True _
                    OrElse rs.Fields("PFFESESCoordEstagioCPF").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                    If IsNull6(rs.Fields("PFFESESCoordEstagioNome").Value) = True _
                    OrElse rs.Fields("PFFESESCoordEstagioNome").Value = "" Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If

                Else
                    vCampo = vCampo + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";" + "Ok" + ";"
                End If

                ' When PFFESTpRegimeJor is 1, the code in pffCodHorario is looked up through
                ' oHorar under P_EmpHorar with an empty group, and a non-zero Retorno flags the
                ' cell. Joining with "" turns a null code into an empty one. Any other
                ' PFFESTpRegimeJor gives Ok.
                If Val(rs.Fields("PFFESTpRegimeJor").Value & "") = 1 Then
                    oHorar.CodEmpresa = P_EmpHorar
                    oHorar.CodHorario = "" & rs.Fields("pffCodHorario").Value
                    oHorar.CodGrupo = ""
                    oHorar.TotalSet() = False
                    oHorar.MontaSet()

                    If oHorar.Retorno <> 0 Then
                        vTeste = True
                        vCampo = vCampo + "Verificar" + ";"
                    Else
                        vCampo = vCampo + "Ok" + ";"
                    End If
                Else
                    vCampo = vCampo + "Ok" + ";"
                End If

                ' vTeste is cleared before the write, so the next person starts with no failure
                ' carried over.
                If vTeste = True Then
                    vTeste = False
                    ' A logged row is the filial number, the last 10 characters of
                    ' mteNroMatrExterno and the name, followed by the 49 cells. vCampo already
                    ' ends with ";", matching the trailing ";" of the header.
                    FilePrintLine6(vAuxNro, rs.Fields("mteNroFilial").Value & ";" & _
                    Microsoft.VisualBasic.Right(rs.Fields("mteNroMatrExterno").Value, 10) & ";" & _
                    rs.Fields("mteNomeExtenso").Value & ";" & vCampo)
                End If

                rs.MoveNext()
            Loop
            ' rs is closed here so that the next filial's query can be assigned to it.
            rs.Close()
            oFilial.LeProximo()
        Loop

' Normal completion also falls through to this label, so the cleanup below runs on every path out
' of the method.
Fim:
        FechaRecordset(rs)
        FileClose6(vAuxNro)
        Exit Sub

Err_Renamed:
        ' MsgBox with the Critical style waits until the user dismisses it. Resume Fim then clears
        ' the error state before the cleanup runs.
        MsgBox(Err.Description, MsgBoxStyle.Critical)
        Resume Fim

    End Sub

#End Region

End Class
