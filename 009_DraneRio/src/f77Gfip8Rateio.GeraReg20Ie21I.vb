' Fills two fixed-width record buffers, Reg20 and Reg21, from the current dsetrmo row, the form's
' controls and module-level company data, and saves an occurrence row under the next free sequence
' number. It also handles the pick-list buttons, the select-all buttons for three list boxes and
' the toolbar close button. Each record builder first blanks every field to its padded width and
' then overwrites the fields it knows, so any field left unset still has the right length.
' fGravaOccor reads dsetmteI or dsetrmo depending on vrFaseProc. The functions return 0 on success
' and -1 on failure.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Partial Friend Class f77Gfip8Rateio
    Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Builds the type 20 record for the tomador in the current dsetrmo row and returns 0 on
    ''' success or -1 when the error handler neither retries nor skips.
    ''' </summary>
    Private Function fGeraReg20I() As Short
        On Error GoTo L20I_001

        Dim vIndice As Short
        Dim vValor As Double
        Dim vTag As String
        Dim vErro As Short

        vTag = ""
        ' Every field is preset to spaces or zeros of its exact width, so fields that a later
        ' branch skips, such as CodGPS for other recolhimento codes, keep a valid padded value.
        Reg20.sfp20TpReg = "20"
        Reg20.sfp20TpInscr = Space(1)
        Reg20.sfp20NrInscr = Space(14)
        Reg20.sfp20TpInscrTom = Space(1)
        Reg20.sfp20NrInscrTom = Space(14)
        Reg20.sfp20Fill1 = String6(21, "0")
        Reg20.sfp20NoEmpTom = Space(40)
        Reg20.sfp20Lograd = Space(50)
        Reg20.sfp20Bairro = Space(20)
        Reg20.sfp20CdCep = Space(8)
        Reg20.sfp20Cidade = Space(20)
        Reg20.sfp20UF = Space(2)
        Reg20.sfp20CodGPS = Space(4)
        Reg20.sfp20SalFam = String6(15, "0")
        Reg20.sfp20ContrDesc = String6(15, "0")
        Reg20.sfp20IdVlrNP = "0"
        Reg20.sfp20VlrDevPrev = String6(14, "0")
        Reg20.sfp20VlrRetTom = String6(15, "0")
        Reg20.sfp20VlrFatTom = String6(15, "0")
        Reg20.sfp20Fill2 = String6(45, "0")
        Reg20.sfp20Fill3 = Space(42)
        Reg20.sfp20FinalLin = "*"

        Reg20.sfp20TpReg = "20"
        If opTpProc(0).Value Then
            Reg20.sfp20TpInscr = tipo_inscr
        Else
            Reg20.sfp20TpInscr = tipoFilial
        End If
        ' Pads on the left with zeros and keeps the last 14 characters, so "12345" becomes
        ' "00000000012345" and a longer value loses its leftmost characters.
        Reg20.sfp20NrInscr = VB.Right("00000000000000" & inscr_empr, 14)
        Reg20.sfp20TpInscrTom = dsetrmo.Fields("rmtTpInscrTom").Value
        Reg20.sfp20NrInscrTom = VB.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
        Reg20.sfp20Fill1 = String6(21, "0")

        ' The name comes from the session company, or from a lookup by rmtCodEmpresa when
        ' chkGlobal is checked, if grpTipoRecolhimento is 2 or the two inscriptions match;
        ' otherwise it is grpRazaoSocialTomador.
        If dsetrmo.Fields("grpTipoRecolhimento").Value = 2 Then
            If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                Reg20.sfp20NoEmpTom = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa)
            Else
                vTag = oModObj.CR_fBuscaEmpNome(dsetrmo.Fields("rmtCodEmpresa").Value)
                Reg20.sfp20NoEmpTom = fElimMaiEsp(vTag)
            End If
        Else
            If Reg20.sfp20NrInscr = Reg20.sfp20NrInscrTom Then
                If chkGlobal.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked Then
                    Reg20.sfp20NoEmpTom = fElimMaiEsp(CR77LibLogin.HSIS.NomeEmpresa)
                Else
                    vTag = oModObj.CR_fBuscaEmpNome(dsetrmo.Fields("rmtCodEmpresa").Value)
                    Reg20.sfp20NoEmpTom = fElimMaiEsp(vTag)
                End If
            Else
                Reg20.sfp20NoEmpTom = fElimMaiEsp(dsetrmo.Fields("grpRazaoSocialTomador").Value)
            End If
        End If

        ' When the employer is its own tomador, the address comes from the module-level fields;
        ' otherwise it comes from the CEI address columns of dsetrmo. The cep in the first branch
        ' does not pass through fElimMaiEsp.
        If Reg20.sfp20NrInscr = Reg20.sfp20NrInscrTom Then
            Reg20.sfp20Lograd = fElimMaiEsp(rua & " " & numero & " " & complem)
            Reg20.sfp20Bairro = fElimMaiEsp(bairro)
            Reg20.sfp20CdCep = cep
            Reg20.sfp20Cidade = fElimMaiEsp(cidade)
            Reg20.sfp20UF = estado
        Else
            Reg20.sfp20Lograd = fElimMaiEsp(dsetrmo.Fields("grpEndRuaCEI").Value & " " & dsetrmo.Fields("grpEndNumeroCEI").Value & " " & dsetrmo.Fields("grpEndComplemCEI").Value)
            Reg20.sfp20Bairro = fElimMaiEsp(dsetrmo.Fields("grpEndBairroCEI").Value)
            Reg20.sfp20CdCep = fElimMaiEsp(dsetrmo.Fields("grpEndCEPCEI").Value)
            Reg20.sfp20Cidade = fElimMaiEsp(dsetrmo.Fields("grpEndCidadeCEI").Value)
            Reg20.sfp20UF = dsetrmo.Fields("grpEndEstadoCEI").Value
        End If
        ' The GPS code is filled only for these recolhimento codes and prefers a non-blank
        ' grpCodPgGPS over txCodPagto. It is right-aligned with leading spaces, so "21" becomes "
        ' 21".
        Select Case txCodRec.Text
            Case "130", "135", "155", "608"
                If Not IsNull6(dsetrmo.Fields("grpCodPgGPS").Value) AndAlso Trim(dsetrmo.Fields("grpCodPgGPS").Value) <> "" Then
                    Reg20.sfp20CodGPS = VB.Right("    " & Trim(dsetrmo.Fields("grpCodPgGPS").Value), 4)
                Else
                    Reg20.sfp20CodGPS = VB.Right("    " & txCodPagto.Text, 4)
                End If
        End Select
        Reg20.sfp20SalFam = String6(15, "0")
        Reg20.sfp20ContrDesc = String6(15, "0")
        Reg20.sfp20IdVlrNP = "0"
        Reg20.sfp20VlrDevPrev = String6(14, "0")
        Select Case txCodRec.Text
            Case "150", "155"
                ' For this CustomID the amount is not read from grpValorRet. vValor is set to 0
                ' before the summing call and is then formatted.
                If CR77LibLogin.HSIS.CustomID = "CST0047" Then
                    vValor = 0
                    vIndice = oModObj.CR_f76SomaVlrGPSTomador(CR77LibLogin.HSIS.CodEmpresa, dsetrmo.Fields("rmtNroFilial").Value, Reg20.sfp20TpInscrTom, Reg20.sfp20NrInscrTom, 1, vValor)
                    ' With the mask "0000000000000.00", 1234.56 formats as "0000000001234.56".
                    ' Taking the left 13 and right 2 characters drops the point and gives the
                    ' 15-digit "000000000123456".
                    Reg20.sfp20VlrRetTom = VB.Left(Format6(vValor, "0000000000000.00", 0, 0), 13) & VB.Right(Format6(vValor, "0000000000000.00", 0, 0), 2)
                Else
                    If Not IsNull6(dsetrmo.Fields("grpValorRet").Value) Then
                        Reg20.sfp20VlrRetTom = VB.Left(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValorRet").Value), "0000000000000.00", 0, 0), 13) & VB.Right(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpValorRet").Value), "0000000000000.00", 0, 0), 2)
                    End If
                End If
        End Select
        Select Case txCodRec.Text
            Case "211"
                ' Only code 211 carries the tomador's billed amount, formatted the same way into
                ' 15 digits with no point.
                If Not IsNull6(dsetrmo.Fields("grpVlrFatTom").Value) Then
                    Reg20.sfp20VlrFatTom = VB.Left(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrFatTom").Value), "0000000000000.00", 0, 0), 13) & VB.Right(Format6(oLib.CR_fFormataValor(0 & dsetrmo.Fields("grpVlrFatTom").Value), "0000000000000.00", 0, 0), 2)
                End If
        End Select
        Reg20.sfp20Fill2 = String6(45, "0")
        Reg20.sfp20Fill3 = Space(42)
        Reg20.sfp20FinalLin = "*"

        fGeraReg20I = 0
        Exit Function

' A result of 4 from CR_TrataErros retries the failing line and 5 continues after it. Any other
' result makes the function return -1.
L20I_001:
        vErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 20I")

        Select Case vErro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select

        fGeraReg20I = -1
    End Function

    ''' <summary>
    ''' Builds the type 21 record only for the listed recolhimento codes. For any other code Reg21
    ''' is not touched and the function still returns 0.
    ''' </summary>
    Private Function fGeraReg21I() As Short

        On Error GoTo L21I_001

        Dim vErro As Short

        Select Case txCodRec.Text
            Case "130", "135", "150", "155", "211", "317", "337", "608"

                Reg21.sfp21TpReg = "21"
                Reg21.sfp21TpInscr = Space(1)
                Reg21.sfp21NrInscr = Space(14)
                Reg21.sfp21TpInscrTom = Space(1)
                Reg21.sfp21NrInscrTom = Space(14)
                Reg21.sfp21Fill1 = String6(21, "0")
                Reg21.sfp21CompValor = String6(15, "0")
                Reg21.sfp21CompPerIn = Space(6)
                Reg21.sfp21CompPerFim = Space(6)
                Reg21.sfp21RecCompAntSeg = String6(15, "0")
                Reg21.sfp21RecCompAntOutr = String6(15, "0")
                Reg21.sfp21ParcelFGTSCatA = String6(15, "0")
                Reg21.sfp21ParcelFGTSCatB = String6(15, "0")
                Reg21.sfp21ParcelFGTSRec = String6(15, "0")
                Reg21.sfp21Fill2 = Space(204)
                Reg21.sfp21FinalLin = "*"

                Reg21.sfp21TpReg = "21"
                ' Uses the same inscription-type rule as record 20: option 0 selects tipo_inscr,
                ' and any other option selects tipoFilial.
                If opTpProc(0).Value Then
                    Reg21.sfp21TpInscr = tipo_inscr
                Else
                    Reg21.sfp21TpInscr = tipoFilial
                End If
                Reg21.sfp21NrInscr = VB.Right("00000000000000" & inscr_empr, 14)
                Reg21.sfp21TpInscrTom = dsetrmo.Fields("rmtTpInscrTom").Value
                Reg21.sfp21NrInscrTom = VB.Right("00000000000000" & dsetrmo.Fields("rmtInscrTom").Value, 14)
                Reg21.sfp21Fill1 = String6(21, "0")
                Reg21.sfp21CompValor = String6(15, "0")
                Reg21.sfp21CompPerIn = Space(6)
                Reg21.sfp21CompPerFim = Space(6)
                Reg21.sfp21RecCompAntSeg = String6(15, "0")
                Reg21.sfp21RecCompAntOutr = String6(15, "0")
                Reg21.sfp21ParcelFGTSCatA = String6(15, "0")
                Reg21.sfp21ParcelFGTSCatB = String6(15, "0")
                Reg21.sfp21ParcelFGTSRec = String6(15, "0")
                Reg21.sfp21Fill2 = Space(204)
                Reg21.sfp21FinalLin = "*"
            Case Else

        End Select
        fGeraReg21I = 0
        Exit Function

L21I_001:
        vErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Geração Sefip - Reg 21I")
        Select Case vErro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select

        fGeraReg21I = -1
    End Function

    ''' <summary>
    ''' Finds the first unused sequence number for the current person and phase, then saves the
    ''' occurrence under it. pTpOrg matters only in phase 1, where the value 1 takes NroFilial from
    ''' dsetext.
    ''' </summary>
    Private Function fGravaOccor(ByVal pTpOrg) As Short

        On Error GoTo fGravaOccor_erro

        Dim oRmsOcorr As ADODB.Recordset
        Dim vSequencia As Short
        Dim vErro As Short

        ' vSequencia starts at 0. Each probe where MontaSet reports Retorno 0 moves it up by one.
        ' If 0 and 1 already exist, the probes for 0 and 1 return 0 and the probe for 2 does not,
        ' so 2 is used.
        Do

            With oRmgOcor
                .FaseProc = vrFaseProc
                .CodEmpresa = sCodEmp
                If vrFaseProc = 1 Then
                    If pTpOrg = 1 Then
                        .NroFilial = dsetext.Fields("rtlNroFilial").Value
                    End If
                    .CodTipoPessoa = dsetmteI.Fields("pesTipoPessoa").Value
                    .NroMatrExterno = dsetmteI.Fields("pesMatrExterna").Value
                Else
                    .NroFilial = dsetrmo.Fields("rmtNroFilial").Value
                    .CodTipoPessoa = dsetrmo.Fields("pesTipoPessoa").Value
                    .NroMatrExterno = dsetrmo.Fields("pesMatrExterna").Value
                End If
                .NroSeql = vSequencia
                .MontaSet()
                If .Retorno = 0 Then
                    vSequencia = vSequencia + 1
                Else
                    Exit Do
                End If
            End With
        Loop
        With oRmgOcor
            ' Phase 1 takes the person from dsetmteI. Any other vrFaseProc takes it from dsetrmo
            ' and is saved as phase 2.
            If vrFaseProc = 1 Then
                .FaseProc = 1
                .CodEmpresa = sCodEmp
                If pTpOrg = 1 Then
                    .NroFilial = dsetext.Fields("rtlNroFilial").Value
                End If
                .CodTipoPessoa = dsetmteI.Fields("pesTipoPessoa").Value
                .CodPessoa = dsetmteI.Fields("pesCodPessoa").Value
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetmteI.Fields("pesNroFilial").Value
                .NroMatrExterno = dsetmteI.Fields("pesMatrExterna").Value
            Else
                .FaseProc = 2
                .CodEmpresa = sCodEmp
                .NroFilial = dsetrmo.Fields("rmtNroFilial").Value
                .CodTipoPessoa = dsetrmo.Fields("pesTipoPessoa").Value
                .CodPessoa = dsetrmo.Fields("rmtCodPessoa").Value
                .Ocorrencia = vrOcorrencia
                .NroFilialAtu = dsetrmo.Fields("pesNroFilial").Value
                .NroMatrExterno = dsetrmo.Fields("pesMatrExterna").Value
            End If
            .NroSeql = vSequencia
            .Salva()
            If .Retorno <> 0 Then
                fGravaOccor = -1
            Else
                ' Only a successful save releases oRmgOcor and sets lgOcorr to 1. A failed save
                ' keeps the object and returns -1.
                oRmgOcor = Nothing
                lgOcorr = 1
                fGravaOccor = 0
            End If
        End With

fGravaOccor_Sair:
        If Not oRmsOcorr Is Nothing Then
            oRmsOcorr.Close()
        End If
        oRmsOcorr = Nothing
        Exit Function

fGravaOccor_erro:
        vErro = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "Inclusão de Ocorrência")

        ' Handles errors the same way as the record builders, except that the fallback also jumps
        ' to fGravaOccor_Sair so the exit code runs before returning.
        Select Case vErro
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGravaOccor = -1
        Resume fGravaOccor_Sair

        Resume
    End Function

    ''' <summary>
    ''' Points PL1 at the session database and picks a code table by button index. An index other
    ''' than 0, 1 or 2 keeps the crPLSQL type with no Sql assigned before Ativa runs.
    ''' </summary>
    Private Sub cmdPlst_Click(ByRef Index As Short)
        Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        PL1.DBClasse = CR77LibLogin.HSIS.BDClasse
        PL1.DBConexao = CR77LibLogin.HSIS.BDConexao
        PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLSQL
        PL1.Indice = Index

        Select Case Index
            Case 0
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLTabela
                PL1.Titulo = "Códigos de Recolhimento"
                PL1.Sql = "TABCDREC"
            Case 1
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLTabela
                PL1.Titulo = "Categoria do Trabalhador"
                PL1.Sql = "CATEGTRA"
            Case 2
                PL1.Tipo = CRPLst80.crEnumTipoPickList.crPLTabela
                PL1.Titulo = "Ocorrencia"
                PL1.Sql = "TABOCOR"
        End Select

        PL1.Ativa()
    End Sub

	Private Sub cmdSelColTodos_Click() Handles cmdSelColTodos.Click
		Dim I As Short
		For I = 0 To lstColab.ListCount - 1
			lstColab.Selected(I) = True
		Next I
	End Sub

	Private Sub cmdSelFilTodos_Click() Handles cmdSelFilTodos.Click
		Dim I As Short
		' Hiding the list while every item is selected avoids a repaint on each item. The list is
		' shown again after the loop.
		lstFilial.Visible = False
		For I = 0 To lstFilial.ListCount - 1
			lstFilial.Selected(I) = True
		Next I
		lstFilial.Visible = True
	End Sub

	Private Sub cmdSelLotacTodos_Click() Handles cmdSelLotacTodos.Click
		Dim I As Short
		lstLotac.Visible = False
		For I = 0 To lstLotac.ListCount - 1
			lstLotac.Selected(I) = True
		Next I
		lstLotac.Visible = True
	End Sub

	''' <summary>
	''' The "SAI" key closes the form. Other keys, and any error after it is shown by CR_ExibeErros,
	''' end at L0, which restores the default cursor.
	''' </summary>
	Private Sub CRTBAR1_Clicado(ByVal Button As VBLibrary.VB6Button) Handles CRTBAR1.Clicado
		On Error GoTo L1

		Select Case Button.Key
			Case "SAI"
				Me.Close()
				Exit Sub
		End Select

L0:
		Me.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
		Exit Sub
L1:
		Dim I As Short
		I = oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Operação", 0)
		Resume L0
	End Sub

End Class
