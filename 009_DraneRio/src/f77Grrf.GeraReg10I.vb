' Builds the type 10 contributor identification record for the GRRF file from form options,
' form-level variables and the current dataset row, normalizing free text first. fElimMaiEsp turns
' text into uppercase letters, digits and single spaces, and fGeraReg10I uses it for the name and
' address fields. fGeraReg10I fills the shared Reg10 structure and returns 0 on success or the
' error handler's code.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77Grrf
    Inherits VBLibrary.VB6Form
#Region "Variáveis Globais"

#End Region
    Public Function fElimMaiEsp(ByVal ptexto As String) As String
        Dim cont As Short
        Dim Caracter As String
        Dim cRes As String
        Dim ptXtra As String
        Dim cAnterior As String
        ' The character being read is held in cAnterior, which decides which branch keeps it; Mid
        ' returning an empty string past the end stops the loop.
        cont = 1
        ptXtra = Trim(ptexto)
        cRes = ""
        cAnterior = ""
        Do While Mid(ptXtra, cont, 1) <> ""
            Caracter = UCase(Mid(ptXtra, cont, 1))
            cAnterior = UCase(Mid(ptXtra, cont, 1))
            Select Case Caracter
                ' Accented vowels, Ç and Ñ are replaced by their plain uppercase letter.
                Case "Á", "À", "Ã", "Â", "Ä"
                    cRes = cRes & "A"
                    cAnterior = "A"
                Case "Ç"
                    cRes = cRes & "C"
                    cAnterior = "C"
                Case "É", "È", "Ê", "Ë"
                    cRes = cRes & "E"
                    cAnterior = "E"
                Case "Í", "Ì", "Î", "Ï"
                    cRes = cRes & "I"
                    cAnterior = "I"
                Case "Ñ"
                    cRes = cRes & "N"
                    cAnterior = "N"
                Case "Ó", "Ò", "Õ", "Ô", "Ö"
                    cRes = cRes & "O"
                    cAnterior = "O"
                Case "Ú", "Ù", "Û", "Ü"
                    cRes = cRes & "U"
                    cAnterior = "U"
                Case Else
                    ' Letters A–Z and digits are kept. Runs of spaces and any other character,
                    ' such as punctuation, become one space. For example, "Rua São-Paulo,  12"
                    ' becomes "RUA SAO PAULO 12". Input that starts or ends with punctuation can
                    ' leave a leading or trailing space.
                    If Asc(cAnterior) >= 65 And Asc(cAnterior) <= 90 Then
                        cRes = cRes & Caracter
                    ElseIf Asc(cAnterior) >= 48 And Asc(cAnterior) <= 57 Then
                        cRes = cRes & Caracter
                    ElseIf Asc(cAnterior) = 32 Then
                        If Right(cRes, 1) <> " " Then
                            cRes = cRes & Caracter
                        End If
                    Else
                        If Right(cRes, 1) <> " " Then
                            cRes = cRes & " "
                        End If
                    End If
            End Select
            cont = cont + 1
        Loop
        fElimMaiEsp = cRes
    End Function
    Private Function fGeraReg10I() As Short
        '-> Gerar Registro tipo 10 - Identificação do Contribuinte
        Dim wMsg As String = ""

        On Error GoTo Trata_Erro
        ' Each field is first set to blanks of its fixed width, so the record has a defined value
        ' even if an error stops the fill partway.
        Reg10.grr10TpReg = "10"
        Reg10.grr10TpInscr = Microsoft.VisualBasic.Space(1)
        Reg10.grr10NrInscr = Microsoft.VisualBasic.Space(14)
        Reg10.grr10Fill1 = Microsoft.VisualBasic.Space(36)
        Reg10.grr10NoEmp = Microsoft.VisualBasic.Space(40)
        Reg10.grr10Lograd = Microsoft.VisualBasic.Space(50)
        Reg10.grr10Bairro = Microsoft.VisualBasic.Space(20)
        Reg10.grr10CdCep = Microsoft.VisualBasic.Space(8)
        Reg10.grr10Cidade = Microsoft.VisualBasic.Space(20)
        Reg10.grr10UF = Microsoft.VisualBasic.Space(2)
        Reg10.grr10Telef = Microsoft.VisualBasic.Space(12)
        Reg10.grr10AtvEc = Microsoft.VisualBasic.Space(7)
        Reg10.grr10Simples = Microsoft.VisualBasic.Space(1)
        Reg10.grr10FPAS = Microsoft.VisualBasic.Space(3)
        Reg10.grr10Fill2 = Microsoft.VisualBasic.Space(143)
        Reg10.grr10FinalLin = "*"

        Reg10.grr10TpReg = "10"
        ' The first process-type option takes the name from the company. The global checkbox
        ' chooses between the logged-in company's name and a name looked up by the current row's
        ' company code. Otherwise branch data is used.
        If opTpProc(0).Value Then
            Reg10.grr10TpInscr = tipo_inscr
            '-> Codigo Empresa
            If chkGlobal.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                Reg10.grr10NoEmp = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa)
            Else
                wMsg = CR77Lib.oModObj.CR_fBuscaEmpNome(CStr(dsetgro.Fields("grtCodEmpresa").Value))

                Reg10.grr10NoEmp = fElimMaiEsp(wMsg)
            End If
        Else
            Reg10.grr10TpInscr = tipoFilial
            Reg10.grr10NoEmp = fElimMaiEsp(NomeFilial)
        End If
        ' Left-pads with zeros to 14 characters, so "12345" becomes "00000000012345". Longer input
        ' keeps its rightmost 14 characters.
        Reg10.grr10NrInscr = Right("00000000000000" & inscr_empr, 14)
        Reg10.grr10Fill1 = VB6Methods.String6(36, "0")
        Reg10.grr10Lograd = fElimMaiEsp(rua & " " & numero & " " & complem)
        Reg10.grr10Bairro = fElimMaiEsp(bairro)
        Reg10.grr10CdCep = cep
        Reg10.grr10Cidade = fElimMaiEsp(cidade)
        Reg10.grr10UF = estado
        Reg10.grr10Telef = Telefone
        ' Right-aligns the activity code in 7 characters, padding on the left with spaces.
        Reg10.grr10AtvEc = Right("       " & cod_ativ, 7)
        Reg10.grr10Simples = simples
        Reg10.grr10FPAS = CStr(dsetgro.Fields("grpCodFPAS").Value)
        Reg10.grr10Fill2 = Microsoft.VisualBasic.Space(143)
        Reg10.grr10FinalLin = "*"

        fGeraReg10I = 0
        Exit Function

Trata_Erro:
        ' The handler's code drives recovery: 4 retries the failing statement, 5 continues after
        ' it, and any other value returns -1.
        fGeraReg10I = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString, 0, "Geração grrf - Reg 10I")
        Select Case fGeraReg10I
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraReg10I = -1
    End Function

End Class
