' Declares data structures with no behaviour: small code and description pairs, grouped key and
' payroll values, a two-Integer layout for a Windows call, and fixed-width text records. Fields
' marked with VBFixedString take their widths from that attribute, which the Visual Basic file
' functions and Len honour, so each such structure describes one line of a positional file. Every
' TD_Caged and TD_Caged40 record opens with a one-character record type. The A, B and C lines of
' TD_Caged all add up to 150 characters, and those of TD_Caged40 to 240. Nothing here fills
' defaults or validates values, so callers set every field before writing.
Imports CRLib80


''' <summary>
''' String fields in these structures start as Nothing until assigned; VB's = operator treats that
''' as equal to "", but calling .Length or other members on it throws.
''' </summary>
Friend Structure TD_CodLotac
    Dim CodLot As String
    Dim CodResp As Integer
    Dim Filial As Short
    Dim CodAgrup As String
End Structure

''' <summary>
''' With a single field it still copies by value, so changing a copy leaves the original untouched.
''' </summary>
Friend Structure TD_CodCargo
    Dim CodCargo As String
End Structure

''' <summary>
''' Groups eleven values of mixed types (Short, Integer, String and Object) that travel together as
''' one value.
''' </summary>
Friend Structure TD_ChRubFixa
    Dim Ordem As Short
    ''' <summary>
    ''' Typed Object rather than Date, so it can hold a Date, Nothing or DBNull.Value; CDate on
    ''' DBNull.Value throws, so callers check before converting.
    ''' </summary>
    Dim DataIni As Object
    Dim Rubrica As Short
    Dim Empresa As String
    Dim Filial As Short
    Dim CodPess As Integer
    Dim Cargo As String
    Dim Sindic As String
    Dim LOTACAO As String
    ''' <summary>
    ''' Short fields accept at most 32,767; assigning a larger Integer raises an overflow error.
    ''' </summary>
    Dim NroVezes As Short
    Dim NroDesc As Short
End Structure

''' <summary>
''' Two Short values that start at zero when the structure is declared.
''' </summary>
Friend Structure TD_DepTrib
    Dim NroIR As Short
    Dim NroSF As Short
End Structure

''' <summary>
''' The TD_ES structures that follow share one shape, but each is its own type, so one cannot be
''' assigned to another without copying field by field.
''' </summary>
Friend Structure TD_ESTipoLotacao
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure

Friend Structure TD_ESIndCom
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure

Friend Structure TD_ESIndObra
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure

Friend Structure TD_ESIndAqs
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure

Friend Structure TD_ESRepasse
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure

Friend Structure TD_ESTipoVinculo
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure

Friend Structure TD_ESTipoCategoria
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure

''' <summary>
''' Unlike its neighbours, CodTipo is a String here, so "01" and "1" are different codes.
''' </summary>
Friend Structure TD_ESTipoInscricao
    Dim CodTipo As String
    Dim DenTipo As String
End Structure

Friend Structure TD_ESTipoDecisao
    Dim CodTipo As Short
    Dim DenTipo As String
End Structure

''' <summary>
''' From here the pairs use CodIncid and DenIncid instead of CodTipo and DenTipo, so code written
''' against one naming does not compile against the other.
''' </summary>
Friend Structure TD_ESIRRF
    Dim CodIncid As Short
    Dim DenIncid As String
End Structure

Friend Structure TD_ESINSS
    Dim CodIncid As Short
    Dim DenIncid As String
End Structure

Friend Structure TD_ESFGTS
    Dim CodIncid As Short
    Dim DenIncid As String
End Structure

Friend Structure TD_ESSIND
    Dim CodIncid As Short
    Dim DenIncid As String
End Structure

''' <summary>
''' All five numeric fields are Short; VB computes Short times Short as Short, so a product such as
''' 200 * 200 = 40,000 overflows unless widened first.
''' </summary>
Friend Structure TD_FatorGrau
    Dim CdFator As String
    Dim DescFator As String
    Dim Peso As Short
    Dim NroGrau As Short
    Dim Pontos As Short
    Dim Exige As Short
    Dim Reqs As Short
End Structure

''' <summary>
''' Widths add to 240: 1+5+2+1 puts cgaMes at positions 10–11 and cgaAno at 12–15, and cgaTotRegC
''' ends at 148, leaving the 92-character filler.
''' </summary>
Friend Structure TD_Caged40_A
    ''' <summary>
    ''' The attribute fixes width, not content; callers must assign the type character themselves.
    ''' </summary>
    <VBFixedString(1)> Public cgaTpReg As String   'Tipo Reg A sempre "1"
    <VBFixedString(5)> Public cgaTpLayout As String 'Tipo layout: Delimitador.Versao: "19032", Batch: "06944"
    <VBFixedString(2)> Public cgaFiller0 As String 'Filler "00"
    <VBFixedString(1)> Public cgaMeio As String
    <VBFixedString(2)> Public cgaMes As String
    <VBFixedString(4)> Public cgaAno As String
    <VBFixedString(1)> Public cgaAltera As String 'Alteracao
    <VBFixedString(5)> Public cgaNumSeq As String 'NumSeq
    <VBFixedString(1)> Public cgaTpIdent As String 'Tipo identificacao
    <VBFixedString(14)> Public cgaIdentif As String
    <VBFixedString(35)> Public cgaNomEmp As String
    <VBFixedString(40)> Public cgaEndEmp As String
    <VBFixedString(8)> Public cgaCEP As String
    <VBFixedString(2)> Public cgaEstado As String
    <VBFixedString(4)> Public cgaDDD As String
    <VBFixedString(8)> Public cgaFone As String
    <VBFixedString(5)> Public cgaRamal As String
    ''' <summary>
    ''' Totals are 5-character text, so 99,999 is the largest that fits and callers format the
    ''' number.
    ''' </summary>
    <VBFixedString(5)> Public cgaTotRegB As String 'Nro Linhas do Tipo B
    <VBFixedString(5)> Public cgaTotRegC As String 'Nro Linhas do Tipo C
    <VBFixedString(92)> Public cgaFiller1 As String 'Filler
End Structure

''' <summary>
''' Also 240 wide; cgbIdentif sits at positions 3–16, the same place as cgcIdentif in the C records,
''' after the type and identification-kind characters.
''' </summary>
Friend Structure TD_Caged40_B
    <VBFixedString(1)> Public cgbTpReg As String   'Tipo Reg B sempre "2"
    <VBFixedString(1)> Public cgbTpIdent As String 'Tipo identificacao
    <VBFixedString(14)> Public cgbIdentif As String
    <VBFixedString(5)> Public cgbNumSeq As String 'NumSeq
    <VBFixedString(1)> Public cgb1aDecla As String
    <VBFixedString(1)> Public cgbAlteracao As String
    <VBFixedString(8)> Public cgbCEP As String
    <VBFixedString(5)> Public cgbFiller0 As String
    <VBFixedString(40)> Public cgbNomEmp As String
    <VBFixedString(40)> Public cgbEndEmp As String
    <VBFixedString(20)> Public cgbBairro As String
    <VBFixedString(2)> Public cgbEstado As String
    <VBFixedString(5)> Public cgb1Dia As String
    <VBFixedString(1)> Public cgbEmprPeqMicro As String
    ''' <summary>
    ''' Seven characters here, where TD_Caged_B gives the same-named field two.
    ''' </summary>
    <VBFixedString(7)> Public cgbAtvEcSubClasse As String
    <VBFixedString(4)> Public cgbDDD As String
    <VBFixedString(8)> Public cgbFone As String
    <VBFixedString(50)> Public cgbEmail As String
    <VBFixedString(27)> Public cgbFiller1 As String
End Structure

''' <summary>
''' The fields before cgcPisPasep take 21 characters, so it starts at position 22; cgcCEP ends at
''' 159 and the 81-character filler completes 240.
''' </summary>
Friend Structure TD_Caged40_C
    <VBFixedString(1)> Public cgcTpReg As String   'Tipo Reg C sempre "9"
    <VBFixedString(1)> Public cgcTpIdent As String 'Tipo identificacao
    <VBFixedString(14)> Public cgcIdentif As String
    <VBFixedString(5)> Public cgcNumSeq As String
    <VBFixedString(11)> Public cgcPisPasep As String
    <VBFixedString(1)> Public cgcSexo As String
    <VBFixedString(2)> Public cgcDiaNasc As String
    <VBFixedString(2)> Public cgcMesNasc As String
    <VBFixedString(4)> Public cgcAnoNasc As String
    ''' <summary>
    ''' cgcInstrucao (2) plus cgcFiller0 (4) occupy the same 6 characters as cgcInstrucao (1) plus
    ''' cgcCBO (5) in TD_Caged_C, so cgcRemuneracao starts at position 48 in both layouts.
    ''' </summary>
    <VBFixedString(2)> Public cgcInstrucao As String
    <VBFixedString(4)> Public cgcFiller0 As String
    ''' <summary>
    ''' Eight characters of text; how decimals are written is left to the code that fills it.
    ''' </summary>
    <VBFixedString(8)> Public cgcRemuneracao As String
    <VBFixedString(2)> Public cgcHorTrab As String
    <VBFixedString(2)> Public cgcAdmDia As String
    <VBFixedString(2)> Public cgcAdmMes As String
    <VBFixedString(4)> Public cgcAdmAno As String
    <VBFixedString(2)> Public cgcTpMovto As String 'Tipo de Movimento (Legenda)
    <VBFixedString(2)> Public cgcDiaDemis As String
    <VBFixedString(40)> Public cgcNomeFunc As String
    <VBFixedString(8)> Public cgcNrCart As String
    <VBFixedString(4)> Public cgcSrCart As String
    <VBFixedString(7)> Public cgcFiller1 As String
    <VBFixedString(1)> Public cgcRacaCor As String
    <VBFixedString(1)> Public cgcDeficFisico As String
    <VBFixedString(6)> Public cgcCBO2002 As String
    <VBFixedString(1)> Public cgcAprendiz As String
    <VBFixedString(2)> Public cgcUfCart As String
    <VBFixedString(1)> Public cgcTipoDefic As String
    <VBFixedString(11)> Public cgcCPF As String
    <VBFixedString(8)> Public cgcCEP As String
    <VBFixedString(81)> Public cgcFiller2 As String
End Structure

''' <summary>
''' Matches TD_Caged40_C field for field through cgcCEP (positions 1–159); the 81 characters that
''' are filler there become the cgcCodExame to cgcTrabIntermitente fields (54) plus a 27-character
''' filler, keeping the line at 240.
''' </summary>
Friend Structure TD_Caged40_CPortExmToxic
    <VBFixedString(1)> Public cgcTpReg As String   'Tipo Reg C sempre "9"
    <VBFixedString(1)> Public cgcTpIdent As String 'Tipo identificacao
    <VBFixedString(14)> Public cgcIdentif As String
    <VBFixedString(5)> Public cgcNumSeq As String
    <VBFixedString(11)> Public cgcPisPasep As String
    <VBFixedString(1)> Public cgcSexo As String
    <VBFixedString(2)> Public cgcDiaNasc As String
    <VBFixedString(2)> Public cgcMesNasc As String
    <VBFixedString(4)> Public cgcAnoNasc As String
    <VBFixedString(2)> Public cgcInstrucao As String
    <VBFixedString(4)> Public cgcFiller0 As String
    <VBFixedString(8)> Public cgcRemuneracao As String
    <VBFixedString(2)> Public cgcHorTrab As String
    <VBFixedString(2)> Public cgcAdmDia As String
    <VBFixedString(2)> Public cgcAdmMes As String
    <VBFixedString(4)> Public cgcAdmAno As String
    <VBFixedString(2)> Public cgcTpMovto As String 'Tipo de Movimento (Legenda)
    <VBFixedString(2)> Public cgcDiaDemis As String
    <VBFixedString(40)> Public cgcNomeFunc As String
    <VBFixedString(8)> Public cgcNrCart As String
    <VBFixedString(4)> Public cgcSrCart As String
    <VBFixedString(7)> Public cgcFiller1 As String
    <VBFixedString(1)> Public cgcRacaCor As String
    <VBFixedString(1)> Public cgcDeficFisico As String
    <VBFixedString(6)> Public cgcCBO2002 As String
    <VBFixedString(1)> Public cgcAprendiz As String
    <VBFixedString(2)> Public cgcUfCart As String
    <VBFixedString(1)> Public cgcTipoDefic As String
    <VBFixedString(11)> Public cgcCPF As String
    <VBFixedString(8)> Public cgcCEP As String
    ''' <summary>
    ''' Starts at position 160, right after cgcCEP.
    ''' </summary>
    <VBFixedString(17)> Public cgcCodExame As String
    <VBFixedString(2)> Public cgcDiaExame As String
    <VBFixedString(2)> Public cgcMesExame As String
    <VBFixedString(4)> Public cgcAnoExame As String
    <VBFixedString(14)> Public cgcCnpjLab As String
    <VBFixedString(2)> Public cgcUfLab As String
    <VBFixedString(10)> Public cgcCRM As String
    ''' <summary>
    ''' These three one-character flags take positions 211, 212 and 213.
    ''' </summary>
    <VBFixedString(1)> Public cgcTrabParcial As String
    <VBFixedString(1)> Public cgcTeletrabalho As String
    <VBFixedString(1)> Public cgcTrabIntermitente As String
    <VBFixedString(27)> Public cgcFiller2 As String
End Structure

''' <summary>
''' 150 wide; cgaMeio comes before the 7-character cgaConvenio, so cgaMes to cgaTotRegC sit at
''' positions 10 to 148, exactly as in TD_Caged40_A, and only the final filler differs, 2 here
''' against 92.
''' </summary>
Friend Structure TD_Caged_A
    <VBFixedString(1)> Public cgaTpReg As String   'Tipo Reg A sempre "1"
    <VBFixedString(1)> Public cgaMeio As String
    <VBFixedString(7)> Public cgaConvenio As String
    <VBFixedString(2)> Public cgaMes As String
    <VBFixedString(4)> Public cgaAno As String
    <VBFixedString(1)> Public cgaAltera As String 'Alteracao
    <VBFixedString(5)> Public cgaNumSeq As String 'NumSeq
    <VBFixedString(1)> Public cgaTpIdent As String 'Tipo identificacao
    <VBFixedString(14)> Public cgaIdentif As String
    <VBFixedString(35)> Public cgaNomEmp As String
    <VBFixedString(40)> Public cgaEndEmp As String
    <VBFixedString(8)> Public cgaCEP As String
    <VBFixedString(2)> Public cgaEstado As String
    <VBFixedString(4)> Public cgaDDD As String
    <VBFixedString(8)> Public cgaFone As String
    <VBFixedString(5)> Public cgaRamal As String
    <VBFixedString(5)> Public cgaTotRegB As String 'Nro Linhas do Tipo B
    <VBFixedString(5)> Public cgaTotRegC As String 'Nro Linhas do Tipo C
    <VBFixedString(2)> Public cgaFiller1 As String 'Filler "00"
End Structure

''' <summary>
''' Adds to 150 like the A and C lines; cgbAtvEc fills positions 32–36, which TD_Caged40_B leaves as
''' cgbFiller0.
''' </summary>
Friend Structure TD_Caged_B
    <VBFixedString(1)> Public cgbTpReg As String   'Tipo Reg B sempre "2"
    <VBFixedString(1)> Public cgbTpIdent As String 'Tipo identificacao
    <VBFixedString(14)> Public cgbIdentif As String
    <VBFixedString(5)> Public cgbNumSeq As String 'NumSeq
    <VBFixedString(1)> Public cgb1aDecla As String
    <VBFixedString(1)> Public cgbAlteracao As String
    <VBFixedString(8)> Public cgbCEP As String
    <VBFixedString(5)> Public cgbAtvEc As String
    <VBFixedString(40)> Public cgbNomEmp As String
    <VBFixedString(40)> Public cgbEndEmp As String
    <VBFixedString(20)> Public cgbBairro As String
    <VBFixedString(2)> Public cgbEstado As String
    <VBFixedString(5)> Public cgb1Dia As String
    <VBFixedString(1)> Public cgbEmprPeqMicro As String
    <VBFixedString(2)> Public cgbAtvEcSubClasse As String
    <VBFixedString(4)> Public cgbFiller1 As String
End Structure

''' <summary>
''' Positions match TD_Caged40_C through cgcTipoDefic (ending at 140), except that cgcCBO holds what
''' that layout leaves as filler; after that only a 10-character filler follows, with no CPF or CEP.
''' </summary>
Friend Structure TD_Caged_C
    <VBFixedString(1)> Public cgcTpReg As String   'Tipo Reg C sempre "9"
    <VBFixedString(1)> Public cgcTpIdent As String 'Tipo identificacao
    <VBFixedString(14)> Public cgcIdentif As String
    <VBFixedString(5)> Public cgcNumSeq As String
    <VBFixedString(11)> Public cgcPisPasep As String
    <VBFixedString(1)> Public cgcSexo As String
    <VBFixedString(2)> Public cgcDiaNasc As String
    <VBFixedString(2)> Public cgcMesNasc As String
    <VBFixedString(4)> Public cgcAnoNasc As String
    <VBFixedString(1)> Public cgcInstrucao As String
    <VBFixedString(5)> Public cgcCBO As String
    <VBFixedString(8)> Public cgcRemuneracao As String
    <VBFixedString(2)> Public cgcHorTrab As String
    <VBFixedString(2)> Public cgcAdmDia As String
    <VBFixedString(2)> Public cgcAdmMes As String
    <VBFixedString(4)> Public cgcAdmAno As String
    <VBFixedString(2)> Public cgcTpMovto As String 'Tipo de Movimento (Legenda)
    <VBFixedString(2)> Public cgcDiaDemis As String
    <VBFixedString(40)> Public cgcNomeFunc As String
    <VBFixedString(8)> Public cgcNrCart As String
    <VBFixedString(4)> Public cgcSrCart As String
    <VBFixedString(7)> Public cgcFiller1 As String
    <VBFixedString(1)> Public cgcRacaCor As String
    <VBFixedString(1)> Public cgcDeficFisico As String
    <VBFixedString(6)> Public cgcCBO2002 As String
    <VBFixedString(1)> Public cgcAprendiz As String
    <VBFixedString(2)> Public cgcUfCart As String
    <VBFixedString(1)> Public cgcTipoDefic As String
    <VBFixedString(10)> Public cgcFiller2 As String
End Structure

''' <summary>
''' 360 characters: a 2-character type, a 51-character gap, then sender details; grr00DtRecGrrf
''' falls at 292–299, grr00Fill2 at 300–359, and grr00FinalLin is the single character at 360.
''' </summary>
Friend Structure TD_Grrf00
    <VBFixedString(2)> Public grr00TpReg As String 'Tipo Reg 00
    <VBFixedString(51)> Public grr00Fill1 As String
    <VBFixedString(1)> Public grr00TpRemessa As String
    <VBFixedString(1)> Public grr00TpResp As String 'Tipo Responsavel pela Remessa
    <VBFixedString(14)> Public grr00NrResp As String 'Numero Responsavel pela Remessa
    <VBFixedString(30)> Public grr00EmpResp As String 'Descricao Empresa Responsavel pela Remessa
    <VBFixedString(20)> Public grr00Contato As String 'Contato na Empresa Responsavel pela Remessa
    <VBFixedString(50)> Public grr00Lograd As String 'Logradouro Empresa
    <VBFixedString(20)> Public grr00Bairro As String 'Bairro Empresa
    <VBFixedString(8)> Public grr00CdCep As String 'Cep Empresa
    <VBFixedString(20)> Public grr00Cidade As String 'Cidade Empresa
    <VBFixedString(2)> Public grr00UF As String 'UF Empresa
    <VBFixedString(12)> Public grr00Telef As String 'Contato: Telefone, Fax
    <VBFixedString(60)> Public grr00EMail As String 'Contato: EMail
    <VBFixedString(8)> Public grr00DtRecGrrf As String 'Data da Recep GRRF pela CAIXA (BLOCO 01) (FORMATO AAAAMMDD)
    <VBFixedString(60)> Public grr00Fill2 As String
    <VBFixedString(1)> Public grr00FinalLin As String 'Final da linha
End Structure

''' <summary>
''' Hours are Single, so a value such as 7.33 is stored approximately and exact equality checks can
''' fail after arithmetic.
''' </summary>
Friend Structure TD_CargaHoraria
    Dim QHMes As Single
    Dim QHSem As Single
    Dim QHDia As Single
    Dim TpJornada As Short
    Dim DiasVT As Single 'Não utilizado
    Dim DiasVR As Short 'Não utilizado
End Structure

''' <summary>
''' Two 4-byte Integers (8 bytes), matching the Windows LASTINPUTINFO layout; that API expects
''' cbSize set to this size before the call, and tick counts above 2,147,483,647 read back negative
''' in a signed Integer.
''' </summary>
Friend Structure LASTINPUTINFO
    Dim cbSize As Integer
    Dim dwTime As Integer
End Structure

''' <summary>
''' Fixed-width text record of 535 characters that holds every value, dates and figures included, as
''' String; the code filling it decides formats within each width.
''' </summary>
Friend Structure Funcionario
    ''' <summary>
    ''' Competencia takes positions 1–7, CodEmpresa 8–14 and NomeEmpresa 15–74.
    ''' </summary>
    <VBFixedString(7)> Public Competencia As String
    <VBFixedString(7)> Public CodEmpresa As String
    <VBFixedString(60)> Public NomeEmpresa As String
    <VBFixedString(6)> Public CodFilial As String
    <VBFixedString(40)> Public NomeFilial As String
    <VBFixedString(17)> Public CodLotacao As String
    <VBFixedString(30)> Public NomeLotacao As String
    <VBFixedString(10)> Public matricula As String
    <VBFixedString(50)> Public NomeFunc As String
    <VBFixedString(10)> Public DtAdmissao As String
    <VBFixedString(8)> Public CodCargo As String
    <VBFixedString(40)> Public NomeCargo As String
    <VBFixedString(10)> Public TipoSalario As String
    ''' <summary>
    ''' The five 14-character fields from SalarioHora to TotSalario run over positions 296–365.
    ''' </summary>
    <VBFixedString(14)> Public SalarioHora As String
    <VBFixedString(14)> Public SalarioCont As String
    <VBFixedString(14)> Public Periculosidade As String
    <VBFixedString(14)> Public Producao As String
    <VBFixedString(14)> Public TotSalario As String
    <VBFixedString(8)> Public SitAtu As String
    <VBFixedString(30)> Public DenSit As String
    <VBFixedString(10)> Public dtIniSit As String
    <VBFixedString(10)> Public dtFimSit As String
    <VBFixedString(10)> Public DtNascimento As String
    <VBFixedString(10)> Public DtAqsFerias As String
    <VBFixedString(10)> Public DtUltReaj As String
    <VBFixedString(6)> Public PcUltReaj As String
    <VBFixedString(30)> Public MtUltReaj As String
    <VBFixedString(10)> Public DtPenReaj As String
    <VBFixedString(6)> Public PcPenReaj As String
    ''' <summary>
    ''' Closes the record at positions 506–535.
    ''' </summary>
    <VBFixedString(30)> Public MtPenReaj As String
End Structure

''' <summary>
''' Plain variable-length Strings with no VBFixedString widths, so file functions do not pad or cut
''' them.
''' </summary>
Friend Structure AtualContaAgencia
    Dim C001 As String
    Dim C002 As String
    Dim C003 As String
    Dim C004 As String
    Dim C005 As String
    Dim C006 As String
End Structure


''' <summary>
''' Its MATRIC field is an Integer reached only through an instance, separate from the module-level
''' MATRIC of type TD_SelMatric.
''' </summary>
Friend Structure TD_CadPesStatus
    Dim MATRIC As Integer
    Dim Nome As String
    Dim Status As Short
End Structure
