' Builds the vacation part of an employee's homologation detail by writing one oHmlgDet record per
' tag through GravaRegDetalhe, which numbers each record from the shared counter lNroRegistro and
' saves it. fGeraEmpregadoDetalheFerias sets the record's key fields once from the current dsetgro
' row. It then walks the TbHmlg tag table, writing empty markers for entries 43 and 50 around
' entry 44. At entry 44, BuscaHistFerias writes one group of tags 44 to 49 per acquisition period:
' first from the oHstFA history, then year by year up to the period running at rescission. A
' failed save stops the chain with False.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary
Partial Friend Class f77HomologNet
	Inherits VBLibrary.VB6Form
	
	''' <summary>
	''' Shared record buffer; each save writes whatever key, tag and content it holds at that
	''' moment.
	''' </summary>
	Dim oHmlgDet As o77HomologDetalhe
	Dim DataChave As Date
	''' <summary>
	''' Running sequence number given to each saved detail record.
	''' </summary>
	Dim lNroRegistro As Integer
	Dim aa As Short
	
	''' <summary>
	''' Returns True only when every record in the vacation section was saved; a failed save or an
	''' unrecovered error gives False.
	''' </summary>
	Private Function fGeraEmpregadoDetalheFerias() As Boolean
		
		Dim Faltas As Short
		Dim lPilha As New Stack(Of Integer)
		Dim iRetorno As Short
		Dim iCont As Integer
		Dim dDtRefer As String = ""
		Dim dDtInicPefDev As String = ""
		Dim dDtHstPa As String = ""
		Dim dDtHstPaFim As String = ""
		Dim dDtCorPa As String = ""
		On Error GoTo TrataErro
		
		dDtRefer = CR77Lib.oLib.CR_fExtendCompetencia(CStr(llCompetencia))
		' Subtracts 84 months, so the lower bound lies seven years before the reference
		' competence; this bound is what BuscaHistFerias receives as its dDtRefer.
		dDtInicPefDev = VB6VariantMethods.DateAdd6("m", -84, dDtRefer)
		
		' These key fields stay on oHmlgDet for every record written below; between saves only
		' TagInicio, TagFim and Informacao change.
		With oHmlgDet
			.CodEmpresa = sCodEmp
			.DataGeracao = DataChave
			.HoraGeracao = HoraChave
			.NroFilial = dsetgro.Fields("grtNroFilial").Value
			.CodPessoa = dsetgro.Fields("grtCodPessoa").Value
			.Competencia = llCompetencia
			.TipoRescisao = iTipoRescisao
			
			' Only entries 43, 44 and 50 write anything. The other indices just load tags that are
			' replaced before the next save. Entries 45 to 49 are written inside BuscaHistFerias.
			For iCont = 1 To 200
				.TagInicio = TbHmlg(iCont).TagInicio
				.TagFim = TbHmlg(iCont).TagFim

				Select Case iCont
					Case 43 'AdmSocGFIPRef  conclusão
						.Informacao = ""
						If Not GravaRegDetalhe() Then
							Return False
						End If
					Case 44 'AdmSocGFIPFaltas faltas por  pa
                        If Not BuscaHistFerias(dDtInicPefDev, Faltas, dDtHstPa, dDtCorPa, dDtHstPaFim) Then
                            Return False
                        End If
                    Case 50 'AdmSocGFIPRetExtSat
                        .Informacao = ""
                        If Not GravaRegDetalhe() Then
                            Return False
                        End If
                End Select
            Next iCont
        End With
        fGeraEmpregadoDetalheFerias = True
SaiFuncao:
        Exit Function
TrataErro: 
        ' CR_TrataErros decides recovery: 4 re-executes the failing statement, 5 continues after
        ' it, and any other code returns False.
        iRetorno = CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprDetalheFerias - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
        Select Case iRetorno
            Case 4
                Resume
            Case 5
                Resume Next
        End Select
        fGeraEmpregadoDetalheFerias = False
        Resume SaiFuncao
    End Function
    ''' <summary>
    ''' Writes a tag 44 to 49 group for each acquisition period after dDtRefer. Faltas and the date
    ''' arguments are ByRef, so the caller sees the last values set here.
    ''' </summary>
    Private Function BuscaHistFerias(ByRef dDtRefer As String, ByRef Faltas As Double, ByRef dDtHstPa As String, ByRef dDtCorPa As String, ByRef dDtHstPaFim As String) As Boolean
        With oHstFA
            .CodPessoa = dsetgro.Fields("grtCodPessoa").Value
            .OrdemSet = 9
            .TotalSet = True
            .MontaSet()
            ' Reads the person's history rows in the order given by OrdemSet 9 until Retorno is no
            ' longer 0.
            Do While .Retorno = 0
                'Verificando se a data de referência da homologação é maior que a
                'DtInicio do PA atual do sistema
                If VB6VariantMethods.DateDiff6("d", dDtRefer, .InicPerAquisitivo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                    'Verificando se a DtInicio do PA é maior ou igual a DtInicPef do PA na tabela de férias
                    If VB6VariantMethods.DateDiff6("d", .InicPerAquisitivo, dsetgro.Fields("pffPerAquisitivo").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0 Then
                        ' Reached only when the history period starts after the window bound and
                        ' no later than pffPerAquisitivo. An empty tag 44 opens the group and an
                        ' empty tag 49 closes it.
                        oHmlgDet.TagInicio = TbHmlg(44).TagInicio
                        oHmlgDet.TagFim = TbHmlg(44).TagFim
                        oHmlgDet.Informacao = ""
                        If Not GravaRegDetalhe() Then
                            BuscaHistFerias = False
                            Exit Function
                        End If
                        oHmlgDet.TagInicio = TbHmlg(45).TagInicio
                        oHmlgDet.TagFim = TbHmlg(45).TagFim
                        ' Dates are written as the year followed by a two-digit month and day,
                        ' e.g. year, "03", "07".
                        dd = VB6Methods.Format6(Day(.InicPerAquisitivo), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(.InicPerAquisitivo), "0#", 0, 0)
                        aa = Year(.InicPerAquisitivo)
                        oHmlgDet.Informacao = aa & mm & dd
                        If Not GravaRegDetalhe() Then
                            BuscaHistFerias = False
                            Exit Function
                        End If
                        oHmlgDet.TagInicio = TbHmlg(46).TagInicio
                        oHmlgDet.TagFim = TbHmlg(46).TagFim
                        dd = VB6Methods.Format6(Day(.FimPerAquisitivo), "0#", 0, 0)
                        mm = VB6Methods.Format6(Month(.FimPerAquisitivo), "0#", 0, 0)
                        aa = Year(.FimPerAquisitivo)
                        oHmlgDet.Informacao = aa & mm & dd
                        If Not GravaRegDetalhe() Then
                            BuscaHistFerias = False
                            Exit Function
                        End If
                        oHmlgDet.TagInicio = TbHmlg(47).TagInicio
                        oHmlgDet.TagFim = TbHmlg(47).TagFim
                        'Verificando se a DtInicio do PA é maior que a DtInicPef do PA na tabela de férias
                        If VB6VariantMethods.DateDiff6("d", .InicPerAquisitivo, dsetgro.Fields("pffPerAquisitivo").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            ' "1" marks a history period that starts strictly before
                            ' pffPerAquisitivo. "2" marks the period starting on it; only that
                            ' case also writes tag 48 with absences counted up to the period end.
                            oHmlgDet.Informacao = "1"
                            If Not GravaRegDetalhe() Then
                                BuscaHistFerias = False
                                Exit Function
                            End If
                        Else
                            oHmlgDet.Informacao = "2"
                            If Not GravaRegDetalhe() Then
                                BuscaHistFerias = False
                                Exit Function
                            End If
                            oHmlgDet.TagInicio = TbHmlg(48).TagInicio
                            oHmlgDet.TagFim = TbHmlg(48).TagFim
                            Faltas = fBuscaFaltas(CStr(VB6SpecialMethods.ByVal6(Of Object)(.FimPerAquisitivo)))
                            oHmlgDet.Informacao = VB6Methods.Format6(Faltas, "#0", 0, 0)
                            If Not GravaRegDetalhe() Then
                                BuscaHistFerias = False
                                Exit Function
                            End If
                        End If
                        oHmlgDet.TagInicio = TbHmlg(49).TagInicio
                        oHmlgDet.TagFim = TbHmlg(49).TagFim
                        oHmlgDet.Informacao = ""
                        If Not GravaRegDetalhe() Then
                            BuscaHistFerias = False
                            Exit Function
                        End If
                        ' Overwritten on each match, so after the loop it holds the start of the
                        ' last matching row read.
                        dDtHstPa = .InicPerAquisitivo
                    End If
                End If
                .LeProximo()
            Loop 
        End With
        'Definindo as datas do pa corrente
        dDtCorPa = dsetgro.Fields("pffPerAquisitivo").Value
        ' Moves dDtCorPa forward in whole years while start plus one year is still before the
        ' rescission. Example: a rescission two years and eleven months after pffPerAquisitivo
        ' steps twice, leaving dDtCorPa two years after the start.
        If VB6VariantMethods.DateDiff6("d", dDtCorPa, dsetgro.Fields("pffDtRescisao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
            Do While VB6VariantMethods.DateDiff6("d", VB6VariantMethods.DateAdd6("yyyy", 1, dDtCorPa), dsetgro.Fields("pffDtRescisao").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0
                dDtCorPa = VB6VariantMethods.DateAdd6("yyyy", 1, dDtCorPa)
            Loop 
        End If
        'No historico não havia registros ou, afastamentos e suspensões não perdiam direito a férias
        If Not VB6Methods.IsDate6(dDtHstPa) Then
            ' An empty dDtHstPa means no history row matched, so generation begins at the current
            ' period. Otherwise it begins one year after the last history period.
            dDtHstPa = dsetgro.Fields("pffPerAquisitivo").Value
        Else
            dDtHstPa = VB6VariantMethods.DateAdd6("yyyy", 1, dDtHstPa)
        End If
        'incluindo o historio de ferias da data do hitórico até  o PA correto (dDtCorPa)
        If VB6VariantMethods.DateDiff6("d", dDtHstPa, dDtCorPa, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0 Then
            ' Generates one period per year up to and including dDtCorPa; if dDtHstPa is already
            ' past it, nothing is written.
            Do While VB6VariantMethods.DateDiff6("d", dDtHstPa, dDtCorPa, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0
                ' Years that start before the seven-year bound are skipped without output, but the
                ' loop still advances.
                If VB6VariantMethods.DateDiff6("d", dDtRefer, dDtHstPa, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0 Then
                    oHmlgDet.TagInicio = TbHmlg(44).TagInicio
                    oHmlgDet.TagFim = TbHmlg(44).TagFim
                    oHmlgDet.Informacao = ""
                    If Not GravaRegDetalhe() Then
                        BuscaHistFerias = False
                        Exit Function
                    End If
                    oHmlgDet.TagInicio = TbHmlg(45).TagInicio
                    oHmlgDet.TagFim = TbHmlg(45).TagFim
                    dd = VB6Methods.Format6(Day(CDate(dDtHstPa)), "0#", 0, 0)
                    mm = VB6Methods.Format6(Month(CDate(dDtHstPa)), "0#", 0, 0)
                    aa = Year(CDate(dDtHstPa))
                    oHmlgDet.Informacao = aa & mm & dd
                    If Not GravaRegDetalhe() Then
                        BuscaHistFerias = False
                        Exit Function
                    End If
                    oHmlgDet.TagInicio = TbHmlg(46).TagInicio
                    oHmlgDet.TagFim = TbHmlg(46).TagFim
                    ' The period end is one day before the next anniversary. Example: a start on
                    ' day 10 of month 4 ends on day 9 of month 4 the next year.
                    dDtHstPaFim = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("yyyy", 1, dDtHstPa))
                    dd = VB6Methods.Format6(Day(CDate(dDtHstPaFim)), "0#", 0, 0)
                    mm = VB6Methods.Format6(Month(CDate(dDtHstPaFim)), "0#", 0, 0)
                    aa = Year(CDate(dDtHstPaFim))
                    oHmlgDet.Informacao = aa & mm & dd
                    If Not GravaRegDetalhe() Then
                        BuscaHistFerias = False
                        Exit Function
                    End If
                    oHmlgDet.TagInicio = TbHmlg(47).TagInicio
                    oHmlgDet.TagFim = TbHmlg(47).TagFim
                    ' Generated periods are always written as type "2", with absences counted up
                    ' to their computed end.
                    oHmlgDet.Informacao = "2"
                    If Not GravaRegDetalhe() Then
                        BuscaHistFerias = False
                        Exit Function
                    End If
                    oHmlgDet.TagInicio = TbHmlg(48).TagInicio
                    oHmlgDet.TagFim = TbHmlg(48).TagFim
                    Faltas = fBuscaFaltas(dDtHstPaFim)
                    oHmlgDet.Informacao = VB6Methods.Format6(Faltas, "#0", 0, 0)
                    If Not GravaRegDetalhe() Then
                        BuscaHistFerias = False
                        Exit Function
                    End If
                    oHmlgDet.TagInicio = TbHmlg(49).TagInicio
                    oHmlgDet.TagFim = TbHmlg(49).TagFim
                    oHmlgDet.Informacao = ""
                    If Not GravaRegDetalhe() Then
                        BuscaHistFerias = False
                        Exit Function
                    End If
                End If
                ' Advances in whole years, so every generated start keeps the day and month of the
                ' first one.
                dDtHstPa = VB6VariantMethods.DateAdd6("yyyy", 1, dDtHstPa)
            Loop 
        End If
        BuscaHistFerias = True
    End Function
	
	Private Function GravaRegDetalhe() As Boolean
		
		With oHmlgDet
			' The counter rises before the save and is not rolled back on failure. It is not reset
			' here, so numbering continues across calls.
			lNroRegistro = lNroRegistro + 1
			.NroRegistro = lNroRegistro
			' BuscaChave runs before Salva(1) using the number just assigned. Any nonzero Retorno
			' afterwards is reported through CR_TrataErros and returned as False.
			.BuscaChave()
			.Salva(1)
			
			If .Retorno <> 0 Then
				CR77Lib.oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "GeraEmprDetalheFerias - Matr: " & dsetgro.Fields("pesMatrExterna").Value)
                GravaRegDetalhe = False
			Else
                GravaRegDetalhe = True
            End If
		End With
    End Function
End Class
