' Sets the column alignment of the GridHeader grid and fills lstLista with the generation runs
' stored in ESO_S1010_TAB_RUBRICA for the month typed into txeCompet. The alignment routine and
' the list routine do not call each other. To load the list, sCarregaLista turns the month into
' its first and last day and queries generation date, time and branch rows up to the last day,
' newest first. It stops after the first row dated before the month. It also uses form state: it
' disables cmdExportacao, resets iExclGeracao, reads the company, connection and database class
' from HSIS, and filters by gTipoAmbAtualeSocial.
Option Strict Off
Option Explicit On

Imports ADODB
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Partial Friend Class f77ESOS1010TabRubricas
	Inherits VBLibrary.VB6Form

    ''' <summary>
    ''' Sets a fixed alignment for each GridHeader column from 0 through 158, so the grid needs at
    ''' least 159 columns when this runs. Inserting or removing a column means shifting every index
    ''' after it.
    ''' </summary>
    Sub sAlinhaCamposDetalhe()
        ' Columns 0-3 are centered. From 4 to 29 the pattern is irregular: only 4, 6, 19, 21-24
        ' and 29 are left-aligned.
        GridHeader.ColAlignment(0) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(1) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(2) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(3) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        GridHeader.ColAlignment(4) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(5) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(6) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(7) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(8) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(9) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(10) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(11) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(12) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(13) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(14) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(15) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(16) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(17) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(18) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        GridHeader.ColAlignment(19) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(20) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(21) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(22) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(23) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(24) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(25) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(26) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(27) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(28) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(29) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

        ' From column 30 through 93 the alignment alternates strictly: even indexes are centered
        ' and odd indexes are left-aligned, e.g. 40 centered and 41 left.
        GridHeader.ColAlignment(30) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(31) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(32) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(33) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(34) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(35) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(36) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(37) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(38) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(39) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(40) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        GridHeader.ColAlignment(41) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(42) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(43) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(44) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(45) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(46) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(47) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(48) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(49) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(50) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(51) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

        GridHeader.ColAlignment(52) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(53) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(54) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(55) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(56) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(57) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(58) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(59) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(60) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(61) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(62) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        GridHeader.ColAlignment(63) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(64) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(65) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(66) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(67) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(68) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(69) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(70) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(71) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(72) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(73) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

        GridHeader.ColAlignment(74) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(75) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(76) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(77) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(78) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(79) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(80) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(81) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(82) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(83) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(84) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter

        GridHeader.ColAlignment(85) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(86) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(87) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(88) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(89) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(90) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(91) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(92) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(93) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        ' Columns 94 through 153 are all left-aligned, a run of 60 columns with no centered entry.
        GridHeader.ColAlignment(94) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(95) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(96) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(97) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(98) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(99) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(100) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(101) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(102) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

        GridHeader.ColAlignment(103) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(104) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(105) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(106) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(107) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(108) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(109) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(110) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(111) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(112) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(113) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(114) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(115) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(116) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

        GridHeader.ColAlignment(117) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(118) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(119) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(120) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(121) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(122) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(123) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(124) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(125) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(126) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(127) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(128) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(129) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(130) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(131) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(132) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

        GridHeader.ColAlignment(133) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(134) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(135) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(136) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(137) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(138) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(139) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(140) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(141) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(142) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(143) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(144) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(145) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(146) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(147) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

        GridHeader.ColAlignment(148) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(149) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(150) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(151) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(152) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(153) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter

        ' The last five columns break that run: 154, 155 and 157 are centered, and 156 and 158 are
        ' left-aligned.
        GridHeader.ColAlignment(154) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(155) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(156) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
        GridHeader.ColAlignment(157) = MSFlexGridLib.AlignmentSettings.flexAlignCenterCenter
        GridHeader.ColAlignment(158) = MSFlexGridLib.AlignmentSettings.flexAlignLeftCenter
    End Sub


    ''' <summary>
    ''' Each list entry reads "date - time - branch". The list keeps every run dated inside the
    ''' month, up to its last day, plus the newest run before the month. Example for 03/2024 with
    ''' runs dated 15/03, 02/03, 28/02 and 10/01: the first three are listed and 10/01 is not.
    ''' </summary>
    Private Sub sCarregaLista()

        On Error GoTo Err_Renamed

        Dim rRegistro As Recordset
        Dim sSQL As String
        Dim i As Short
        Dim j As Short
        Dim k As Short
        Dim mmPeriodo As Object
        Dim mAteData As Object

        ' These two resets happen on every call, even when the month is rejected. Nothing in this
        ' routine enables the button again.
        cmdExportacao.Enabled = False
        iExclGeracao = False
        ' ClipText drops the mask literals, so only a full six-digit entry goes on. Any other
        ' length leaves the list exactly as it was.
        If VB6Methods.Len6(txeCompet.ClipText) = 6 Then
            Dim sCompet As String

            ' The first four characters are the year and the last two the month, so sCompet holds
            ' the same six digits in year-month order, e.g. "202403".
            sCompet = VB.Left(txeCompet.ClipText, 4) & VB.Right(txeCompet.ClipText, 2)
            ' A True result counts as a rejection: message 535 is shown, focus returns to the
            ' field, and the list is not cleared.
            If CR77Lib.oLib.CR_fValidaCompetencia(sCompet) Then
                X = CR77Lib.oErr.CR_Msg(535, 16, "Crítica")
                txeCompet.SetFocus()
            Else
                ' k holds the year and j the month. A non-numeric digit group makes CType raise an
                ' error, which goes to the handler below.
                k = CType(VB.Left(txeCompet.ClipText, 4), Short)
                j = CType(VB.Right(txeCompet.ClipText, 2), Short)
                ' mmPeriodo is the first day of the month. "0#" pads the month to two digits, so
                ' month 3 of 2024 gives "01/03/2024".
                mmPeriodo = VB6Methods.Format6("01/" & VB6Methods.Format6(j, "0#", 0, 0) & "/" & CInt(k), "dd/mm/yyyy", 0, 0)

                ' i is reused. Here it holds the month's last day, e.g. 31 for March or 29 for
                ' February 2024, so mAteData becomes "31/03/2024". Later it becomes a loop
                ' counter.
                i = CR77Lib.oLib.CR_fUltimoDiaMes(j, k)
                mAteData = VB6Methods.Format6(CInt(i) & "/" & VB6Methods.Format6(j, "0#", 0, 0) & "/" & CInt(k), "dd/mm/yyyy", 0, 0)

                ' The list is cleared only after validation passes, so a rejected entry keeps the
                ' previous list visible.
                lstLista.Clear()

                ' DISTINCT collapses the rubric rows of one run into a single date, time and
                ' branch line.
                sSQL = "SELECT distinct DataGeracao, HoraGeracao, NroFilial"
                sSQL = sSQL & " FROM ESO_S1010_TAB_RUBRICA"
                ' Single quotes in the company code are doubled so the value stays inside the SQL
                ' string literal.
                sSQL = sSQL & " WHERE CodEmpresa = '" & Replace(HSIS.CodEmpresa, "'", "''") & "'"
                ' SQL applies only the upper bound. The loop below applies the lower bound, which
                ' lets exactly one run earlier than the month through.
                sSQL = sSQL & " AND DataGeracao  <= " & CR77Lib.oLib.CR_FormatData(CStr(mAteData), HSIS.BDClasse)
                sSQL = sSQL & " AND tpAmb = " & gTipoAmbAtualeSocial
                ' The newest-first order is what makes the early exit correct: once a row before
                ' the month appears, every remaining row is older still.
                sSQL = sSQL & " ORDER BY DataGeracao DESC, HoraGeracao DESC"

                rRegistro = HSIS.BDConexao.Execute(sSQL, , 0)
                ' An empty result leaves the list empty after the Clear above.
                If Not rRegistro.EOF Then
                    i = 0
                    Do While Not rRegistro.EOF
                        ' The branch number is padded to four digits, e.g. 7 becomes "0007". The
                        ' row is added before the date test, so the run that ends the loop is
                        ' still listed.
                        lstLista.AddItem(CStr(rRegistro.Fields("DataGeracao").Value & " - " & rRegistro.Fields("HoraGeracao").Value & " - " & VB6Methods.Format6(rRegistro.Fields("NroFilial").Value, "000#", 0, 0)), -1)
                        ' The day count from DataGeracao to the first of the month is positive
                        ' only when the run predates the month. For example, 28/02 against 01/03
                        ' gives 1 and stops the loop, while 02/03 gives -1 and moves on.
                        If VB6VariantMethods.DateDiff6("d", rRegistro.Fields("DataGeracao").Value, mmPeriodo, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then
                            Exit Do
                        Else
                            rRegistro.MoveNext()
                            i = i + 1
                        End If
                    Loop
                End If
            End If
        End If

' Cleanup is reached both on normal completion and through Resume from the error handler.
lCD_sFimDePrograma:
        ' Errors while closing are ignored so that cleanup cannot jump back into the handler and
        ' loop.
        On Error Resume Next
        ' rRegistro is still Nothing if the routine ends before the query or fails inside it,
        ' hence the check before closing.
        If Not rRegistro Is Nothing Then
            If rRegistro.State <> ObjectStateEnum.adStateClosed Then rRegistro.Close()
            rRegistro = Nothing
        End If
        ' Restores the default mouse pointer on every exit path, including after an error.
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

Err_Renamed:

        ' Shows the error number and description under the "Competência" caption. The returned
        ' value goes to X.
        X = CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Competência", 0)

        ' Resume clears the error state and goes on at the cleanup label, so an open recordset is
        ' still closed.
        Resume lCD_sFimDePrograma
    End Sub

End Class
