' Reads one row of stored eSocial item history into the form's H fields in fixed stages: blank
' every H field, build one SELECT string, run it on HSIS.BDConexao, test the first row's Operacao,
' then copy the columns one by one through an IsNull6 test. The CP slots 8 to 15 depend on a
' column check through oModObj, while the IRRF, FGTS and SIND slots are read with no check. All
' failures pass through one handler that lets oErr.CR_TrataErros choose how execution resumes.
' Every exit path, early or late, goes through LFIM, where the recordset is closed.
Imports VB = Microsoft.VisualBasic
Imports DraneRio.CR77LibWS_eSocial
Imports DraneRio.CR77LibAssinaXML
Imports VBLibrary
Imports DraneRio.CR77LibGeraXMLeSocial

Partial Friend Class f77ESOS1010TabRubricas
    Inherits VB6Form

    ''' <summary>
    ''' Loads into the H fields the newest S-1010 record for this company, branch and item code that
    ''' was exported to the current eSocial environment and has a receipt. bHistAnterior tells the
    ''' caller whether such a record was taken as history. When no row matches, or the newest row is
    ''' an "E" or "A", every H field is left blank or zero.
    ''' </summary>
    Private Sub sBuscaHistorico(ByVal pCodEmpresa As String, ByVal pNroFilial As Short, ByVal pCodRubrica As Short)

        ' The query text is built into this string over several appends and sent only once, at
        ' Execute. For company 01, branch 12, item 5 and an environment value of 2 it reads SELECT
        ' * FROM ESO_S1010_TAB_RUBRICA WHERE CodEmpresa = '01' AND NroFilial = 12 AND CodRubrica =
        ' 5 AND Exportado = 'S' AND tpAmb = 2 AND nroRecibo Is not Null. The optional
        ' empty-receipt test and the ORDER BY clause follow.
        Dim lversqlmat As String = ""
        ' Holds the code that oErr.CR_TrataErros returns in the handler at L1. Only the Select
        ' Case there reads it; the normal path never uses it.
        Dim Resp As Short

        ' The handler is set before the reset and the query, so a failure in Execute or in any
        ' column lookup goes to L1.
        On Error GoTo L1

        ' Every field is cleared before the query so that each early exit leaves blanks instead of
        ' values from an earlier call for another item. Early exits are no row, an "E" or "A" row,
        ' or an error sent to LFIM.
        HdtIniValidade = ""
        ' Both validity dates are cleared to empty strings, the same value the Null rule below
        ' gives them, so the caller sees no difference between a missing date and one that was
        ' never loaded.
        HdtFimValidade = ""
        HdescRubrica = ""
        ' natRubrica and the four codIncid fields are cleared to 0 rather than "". This matches
        ' the fallback these numeric columns get when they are read as Null below.
        HnatRubrica = 0
        ' indProvDesc and the four rep fields take "" as their empty value, the same as the text
        ' columns that are read as Null.
        HindProvDesc = ""
        HcodIncidCP = 0
        HcodIncidIRRF = 0
        HcodIncidFGTS = 0
        HcodIncidSIND = 0
        HrepDSR = ""
        HrepDecTerceiro = ""
        HrepFerias = ""
        HrepRescisao = ""
        ' CP slots 8 to 15 are cleared here as well, because they are reloaded only when the table
        ' has those columns.
        HtpProcessoCP0 = ""
        HnrProcessoCP0 = ""
        ' Within each CP slot only extDecisao is cleared to 0, while its tpProcesso, nrProcesso
        ' and codSusp partners are cleared to "". The read section keeps the same split.
        HextDecisaoCP0 = 0
        HcodSuspCP0 = ""
        HtpProcessoCP1 = ""
        HnrProcessoCP1 = ""
        HextDecisaoCP1 = 0
        HcodSuspCP1 = ""
        HtpProcessoCP2 = ""
        HnrProcessoCP2 = ""
        HextDecisaoCP2 = 0
        HcodSuspCP2 = ""
        HtpProcessoCP3 = ""
        HnrProcessoCP3 = ""
        HextDecisaoCP3 = 0
        HcodSuspCP3 = ""
        HtpProcessoCP4 = ""
        HnrProcessoCP4 = ""
        HextDecisaoCP4 = 0
        HcodSuspCP4 = ""
        HtpProcessoCP5 = ""
        HnrProcessoCP5 = ""
        HextDecisaoCP5 = 0
        HcodSuspCP5 = ""
        HtpProcessoCP6 = ""
        HnrProcessoCP6 = ""
        HextDecisaoCP6 = 0
        HcodSuspCP6 = ""
        HtpProcessoCP7 = ""
        HnrProcessoCP7 = ""
        HextDecisaoCP7 = 0
        HcodSuspCP7 = ""
        HtpProcessoCP8 = ""
        HnrProcessoCP8 = ""
        HextDecisaoCP8 = 0
        HcodSuspCP8 = ""
        HtpProcessoCP9 = ""
        HnrProcessoCP9 = ""
        HextDecisaoCP9 = 0
        HcodSuspCP9 = ""
        HtpProcessoCP10 = ""
        HnrProcessoCP10 = ""
        HextDecisaoCP10 = 0
        HcodSuspCP10 = ""
        HtpProcessoCP11 = ""
        HnrProcessoCP11 = ""
        HextDecisaoCP11 = 0
        HcodSuspCP11 = ""
        HtpProcessoCP12 = ""
        HnrProcessoCP12 = ""
        HextDecisaoCP12 = 0
        HcodSuspCP12 = ""
        HtpProcessoCP13 = ""
        HnrProcessoCP13 = ""
        HextDecisaoCP13 = 0
        HcodSuspCP13 = ""
        HtpProcessoCP14 = ""
        HnrProcessoCP14 = ""
        HextDecisaoCP14 = 0
        HcodSuspCP14 = ""
        HtpProcessoCP15 = ""
        HnrProcessoCP15 = ""
        HextDecisaoCP15 = 0
        HcodSuspCP15 = ""

        ' IRRF slots 0 to 9 carry two fields each and have no tpProcesso or extDecisao, so twenty
        ' assignments clear the whole group.
        HnrProcessoIRRF0 = ""
        HcodSuspIRRF0 = ""
        HnrProcessoIRRF1 = ""
        HcodSuspIRRF1 = ""
        HnrProcessoIRRF2 = ""
        HcodSuspIRRF2 = ""
        HnrProcessoIRRF3 = ""
        HcodSuspIRRF3 = ""
        HnrProcessoIRRF4 = ""
        HcodSuspIRRF4 = ""
        HnrProcessoIRRF5 = ""
        HcodSuspIRRF5 = ""
        HnrProcessoIRRF6 = ""
        HcodSuspIRRF6 = ""
        HnrProcessoIRRF7 = ""
        HcodSuspIRRF7 = ""
        HnrProcessoIRRF8 = ""
        HcodSuspIRRF8 = ""
        HnrProcessoIRRF9 = ""
        HcodSuspIRRF9 = ""

        ' FGTS has the same ten-slot, two-field shape as IRRF, and SIND below does too. All three
        ' groups are cleared with "" only.
        HnrProcessoFGTS0 = ""
        HcodSuspFGTS0 = ""
        HnrProcessoFGTS1 = ""
        HcodSuspFGTS1 = ""
        HnrProcessoFGTS2 = ""
        HcodSuspFGTS2 = ""
        HnrProcessoFGTS3 = ""
        HcodSuspFGTS3 = ""
        HnrProcessoFGTS4 = ""
        HcodSuspFGTS4 = ""
        HnrProcessoFGTS5 = ""
        HcodSuspFGTS5 = ""
        HnrProcessoFGTS6 = ""
        HcodSuspFGTS6 = ""
        HnrProcessoFGTS7 = ""
        HcodSuspFGTS7 = ""
        HnrProcessoFGTS8 = ""
        HcodSuspFGTS8 = ""
        HnrProcessoFGTS9 = ""
        HcodSuspFGTS9 = ""

        HnrProcessoSIND0 = ""
        HcodSuspSIND0 = ""
        HnrProcessoSIND1 = ""
        HcodSuspSIND1 = ""
        HnrProcessoSIND2 = ""
        HcodSuspSIND2 = ""
        HnrProcessoSIND3 = ""
        HcodSuspSIND3 = ""
        HnrProcessoSIND4 = ""
        HcodSuspSIND4 = ""
        HnrProcessoSIND5 = ""
        HcodSuspSIND5 = ""
        HnrProcessoSIND6 = ""
        HcodSuspSIND6 = ""
        HnrProcessoSIND7 = ""
        HcodSuspSIND7 = ""
        HnrProcessoSIND8 = ""
        HcodSuspSIND8 = ""
        HnrProcessoSIND9 = ""
        HcodSuspSIND9 = ""

        ' HObservacao is the last field cleared and, further down, the last column read. Each H
        ' field that the load assigns below is also cleared in this reset.
        HObservacao = ""

        ' SELECT * brings back every column of the table. The later lookups by column name
        ' therefore succeed or fail according to the table's layout, not according to a column
        ' list in this query.
        lversqlmat = "SELECT * FROM " & "ESO_S1010_TAB_RUBRICA"
        ' Single quotes in the company code are doubled so the value stays inside the SQL literal;
        ' for example AB'C becomes 'AB''C'.
        lversqlmat = lversqlmat & " WHERE CodEmpresa = '" & Replace(pCodEmpresa, "'", "''") & "'"
        ' The Short branch and item codes go in as unquoted numbers, widened by CInt before CStr;
        ' a branch of 12 gives " AND NroFilial = 12".
        lversqlmat = lversqlmat & " AND NroFilial = " & CStr(CInt(pNroFilial))
        ' The item code follows the same rule as the branch. A negative Short such as -3 gives "
        ' AND CodRubrica = -3", which is still a plain numeric literal.
        lversqlmat = lversqlmat & " AND CodRubrica = " & CStr(CInt(pCodRubrica))
        ' Only records already exported and holding a receipt number count as sent, so a row saved
        ' but never transmitted is not taken as history.
        lversqlmat = lversqlmat & " AND Exportado = 'S'"
        ' History is kept per environment type. A record stored with a tpAmb other than
        ' gTipoAmbAtualeSocial is never taken as the previous one.
        lversqlmat = lversqlmat & " AND tpAmb = " & CStr(gTipoAmbAtualeSocial)
        ' A row with a Null receipt is excluded even when its Exportado is 'S'.
        lversqlmat = lversqlmat & " AND nroRecibo Is not Null"
        ' The empty-string test on nroRecibo is added only when HSIS.BDClasse is not 1. With
        ' BDClasse 1, only the Is Not Null test filters the receipt.
        If HSIS.BDClasse <> 1 Then
            ' With a BDClasse of 2, for instance, this clause is added, so a row whose receipt was
            ' stored as an empty string is excluded as well. The trailing space separates it from
            ' the ORDER BY that is appended next.
            lversqlmat = lversqlmat & " AND nroRecibo <> '' "
        End If
        ' Only the first row is read, so this order decides which record counts as the previous
        ' one. The latest generation date wins, then the latest time, and nroRecibo breaks the tie
        ' when two rows share both.
        lversqlmat = lversqlmat & " ORDER BY DataGeracao DESC, HoraGeracao DESC, nroRecibo DESC"

        Dim Rst As ADODB.Recordset
        ' The recordset returned by Execute starts on its first row when any row matched. That row
        ' is the only one read, so no MoveNext appears anywhere in the method.
        Rst = HSIS.BDConexao.Execute(lversqlmat, , 0)

        ' EOF directly after Execute means the filters matched no row at all. In that case the H
        ' fields keep the values set by the reset.
        If Rst.EOF Then
            ' bHistAnterior is written only on the paths inside this If block. An error that sends
            ' control to LFIM before this block leaves bHistAnterior with the value from the
            ' previous call.
            bHistAnterior = False
            '''retorna parametros em branco e assim gera um novo historioco como
            '''inclusão, pois deve ser a primeira vez que esta sendo transmitido
            '''para o eSocial esses dados
            GoTo LFIM
        Else
            ' Only the newest row is checked. When its Operacao is "E" or "A", the method stops
            ' with bHistAnterior False and every field still blank from the reset. Older rows with
            ' another Operacao are never looked at.
            If Rst.Fields("Operacao").Value = "E" Or Rst.Fields("Operacao").Value = "A" Then
                bHistAnterior = False
                ' GoTo LFIM still passes through the close at LFIM, so this early exit releases
                ' Rst in the same way as the normal path.
                GoTo LFIM
            End If
            ' bHistAnterior becomes True only here, after a row was found and its Operacao was
            ' neither "E" nor "A".
            bHistAnterior = True
        End If

        ' Every column below follows the same rule: a Null becomes "" for text fields or 0 for
        ' numeric ones, so the screen fields never receive a Null. After this, a stored 0 and a
        ' Null look the same, for example in natRubrica or the codIncid fields.
        If IsNull6(Rst.Fields("dtIniValidade").Value) Then
            ' A Null start date gives "" here, which is already the value from the reset. Writing
            ' it again keeps the same two-way form for every column.
            HdtIniValidade = ""
        Else
            ' The column value is assigned with no format or conversion call, so VB's implicit
            ' conversion to the field's declared type applies. A value it cannot convert raises an
            ' error that goes to L1.
            HdtIniValidade = Rst.Fields("dtIniValidade").Value
        End If
        If IsNull6(Rst.Fields("dtFimValidade").Value) Then
            HdtFimValidade = ""
        Else
            HdtFimValidade = Rst.Fields("dtFimValidade").Value
        End If
        If IsNull6(Rst.Fields("descRubrica").Value) Then
            HdescRubrica = ""
        Else
            ' descRubrica is copied as the field returns it, with no Trim, so any padding the
            ' field carries reaches HdescRubrica unchanged.
            HdescRubrica = Rst.Fields("descRubrica").Value
        End If
        If IsNull6(Rst.Fields("natRubrica").Value) Then
            HnatRubrica = 0
        Else
            ' For a stored natRubrica of 1000, HnatRubrica becomes 1000 through the same implicit
            ' conversion. A value that does not fit the field's declared type sends control to L1
            ' instead.
            HnatRubrica = Rst.Fields("natRubrica").Value
        End If
        If IsNull6(Rst.Fields("indProvDesc").Value) Then
            HindProvDesc = ""
        Else
            HindProvDesc = Rst.Fields("indProvDesc").Value
        End If
        If IsNull6(Rst.Fields("codIncidCP").Value) Then
            HcodIncidCP = 0
        Else
            ' The four codIncid columns are read in the order CP, IRRF, FGTS, SIND, and each one
            ' falls back to 0.
            HcodIncidCP = Rst.Fields("codIncidCP").Value
        End If
        If IsNull6(Rst.Fields("codIncidIRRF").Value) Then
            HcodIncidIRRF = 0
        Else
            HcodIncidIRRF = Rst.Fields("codIncidIRRF").Value
        End If
        If IsNull6(Rst.Fields("codIncidFGTS").Value) Then
            HcodIncidFGTS = 0
        Else
            HcodIncidFGTS = Rst.Fields("codIncidFGTS").Value
        End If
        If IsNull6(Rst.Fields("codIncidSIND").Value) Then
            HcodIncidSIND = 0
        Else
            HcodIncidSIND = Rst.Fields("codIncidSIND").Value
        End If
        If IsNull6(Rst.Fields("repDSR").Value) Then
            HrepDSR = ""
        Else
            ' repDSR, repDecTerceiro, repFerias and repRescisao are four text columns read in this
            ' order, each falling back to "".
            HrepDSR = Rst.Fields("repDSR").Value
        End If
        If IsNull6(Rst.Fields("repDecTerceiro").Value) Then
            HrepDecTerceiro = ""
        Else
            HrepDecTerceiro = Rst.Fields("repDecTerceiro").Value
        End If
        If IsNull6(Rst.Fields("repFerias").Value) Then
            HrepFerias = ""
        Else
            HrepFerias = Rst.Fields("repFerias").Value
        End If
        If IsNull6(Rst.Fields("repRescisao").Value) Then
            HrepRescisao = ""
        Else
            HrepRescisao = Rst.Fields("repRescisao").Value
        End If

        ' CP suspension slots run from 0 to 15, each with four columns: tpProcesso, nrProcesso,
        ' codSusp and extDecisao. Slots 0 to 7 are always read.
        If IsNull6(Rst.Fields("tpProcessoCP0").Value) Then
            HtpProcessoCP0 = ""
        Else
            ' Slot 0 is read in the order tpProcesso, nrProcesso, codSusp, extDecisao, while the
            ' reset at the top puts extDecisao before codSusp. The order has no effect, because
            ' each field is set on its own.
            HtpProcessoCP0 = Rst.Fields("tpProcessoCP0").Value
        End If
        If IsNull6(Rst.Fields("nrProcessoCP0").Value) Then
            HnrProcessoCP0 = ""
        Else
            HnrProcessoCP0 = Rst.Fields("nrProcessoCP0").Value
        End If
        If IsNull6(Rst.Fields("codSuspCP0").Value) Then
            HcodSuspCP0 = ""
        Else
            HcodSuspCP0 = Rst.Fields("codSuspCP0").Value
        End If
        If IsNull6(Rst.Fields("extDecisaoCP0").Value) Then
            HextDecisaoCP0 = 0
        Else
            ' Slot 0 is complete after this block. Slots 1 to 7 below repeat the same four lookups
            ' with only the number changed, and a column name that does not exist in any of them
            ' raises an error handled at L1.
            HextDecisaoCP0 = Rst.Fields("extDecisaoCP0").Value
        End If

        If IsNull6(Rst.Fields("tpProcessoCP1").Value) Then
            HtpProcessoCP1 = ""
        Else
            ' When all four columns of a slot are Null, the slot ends up with three empty strings
            ' and a 0. That is identical to a slot that was never loaded.
            HtpProcessoCP1 = Rst.Fields("tpProcessoCP1").Value
        End If
        If IsNull6(Rst.Fields("nrProcessoCP1").Value) Then
            HnrProcessoCP1 = ""
        Else
            HnrProcessoCP1 = Rst.Fields("nrProcessoCP1").Value
        End If
        If IsNull6(Rst.Fields("codSuspCP1").Value) Then
            HcodSuspCP1 = ""
        Else
            HcodSuspCP1 = Rst.Fields("codSuspCP1").Value
        End If
        If IsNull6(Rst.Fields("extDecisaoCP1").Value) Then
            HextDecisaoCP1 = 0
        Else
            HextDecisaoCP1 = Rst.Fields("extDecisaoCP1").Value
        End If

        If IsNull6(Rst.Fields("tpProcessoCP2").Value) Then
            HtpProcessoCP2 = ""
        Else
            ' Slot numbers in the column names and in the H field names match one to one, so the
            ' CP2 column fills the CP2 field. Copying a block to add a slot needs both numbers
            ' changed.
            HtpProcessoCP2 = Rst.Fields("tpProcessoCP2").Value
        End If
        If IsNull6(Rst.Fields("nrProcessoCP2").Value) Then
            HnrProcessoCP2 = ""
        Else
            HnrProcessoCP2 = Rst.Fields("nrProcessoCP2").Value
        End If
        If IsNull6(Rst.Fields("codSuspCP2").Value) Then
            HcodSuspCP2 = ""
        Else
            HcodSuspCP2 = Rst.Fields("codSuspCP2").Value
        End If
        If IsNull6(Rst.Fields("extDecisaoCP2").Value) Then
            HextDecisaoCP2 = 0
        Else
            HextDecisaoCP2 = Rst.Fields("extDecisaoCP2").Value
        End If

        If IsNull6(Rst.Fields("tpProcessoCP3").Value) Then
            HtpProcessoCP3 = ""
        Else
            HtpProcessoCP3 = Rst.Fields("tpProcessoCP3").Value
        End If
        If IsNull6(Rst.Fields("nrProcessoCP3").Value) Then
            HnrProcessoCP3 = ""
        Else
            HnrProcessoCP3 = Rst.Fields("nrProcessoCP3").Value
        End If
        If IsNull6(Rst.Fields("codSuspCP3").Value) Then
            HcodSuspCP3 = ""
        Else
            HcodSuspCP3 = Rst.Fields("codSuspCP3").Value
        End If
        If IsNull6(Rst.Fields("extDecisaoCP3").Value) Then
            HextDecisaoCP3 = 0
        Else
            HextDecisaoCP3 = Rst.Fields("extDecisaoCP3").Value
        End If

        If IsNull6(Rst.Fields("tpProcessoCP4").Value) Then
            HtpProcessoCP4 = ""
        Else
            HtpProcessoCP4 = Rst.Fields("tpProcessoCP4").Value
        End If
        If IsNull6(Rst.Fields("nrProcessoCP4").Value) Then
            HnrProcessoCP4 = ""
        Else
            HnrProcessoCP4 = Rst.Fields("nrProcessoCP4").Value
        End If
        If IsNull6(Rst.Fields("codSuspCP4").Value) Then
            HcodSuspCP4 = ""
        Else
            HcodSuspCP4 = Rst.Fields("codSuspCP4").Value
        End If
        If IsNull6(Rst.Fields("extDecisaoCP4").Value) Then
            HextDecisaoCP4 = 0
        Else
            HextDecisaoCP4 = Rst.Fields("extDecisaoCP4").Value
        End If

        If IsNull6(Rst.Fields("tpProcessoCP5").Value) Then
            HtpProcessoCP5 = ""
        Else
            HtpProcessoCP5 = Rst.Fields("tpProcessoCP5").Value
        End If
        If IsNull6(Rst.Fields("nrProcessoCP5").Value) Then
            HnrProcessoCP5 = ""
        Else
            HnrProcessoCP5 = Rst.Fields("nrProcessoCP5").Value
        End If
        If IsNull6(Rst.Fields("codSuspCP5").Value) Then
            HcodSuspCP5 = ""
        Else
            HcodSuspCP5 = Rst.Fields("codSuspCP5").Value
        End If
        If IsNull6(Rst.Fields("extDecisaoCP5").Value) Then
            HextDecisaoCP5 = 0
        Else
            HextDecisaoCP5 = Rst.Fields("extDecisaoCP5").Value
        End If

        If IsNull6(Rst.Fields("tpProcessoCP6").Value) Then
            HtpProcessoCP6 = ""
        Else
            HtpProcessoCP6 = Rst.Fields("tpProcessoCP6").Value
        End If
        If IsNull6(Rst.Fields("nrProcessoCP6").Value) Then
            HnrProcessoCP6 = ""
        Else
            HnrProcessoCP6 = Rst.Fields("nrProcessoCP6").Value
        End If
        If IsNull6(Rst.Fields("codSuspCP6").Value) Then
            HcodSuspCP6 = ""
        Else
            HcodSuspCP6 = Rst.Fields("codSuspCP6").Value
        End If
        If IsNull6(Rst.Fields("extDecisaoCP6").Value) Then
            HextDecisaoCP6 = 0
        Else
            HextDecisaoCP6 = Rst.Fields("extDecisaoCP6").Value
        End If

        If IsNull6(Rst.Fields("tpProcessoCP7").Value) Then
            HtpProcessoCP7 = ""
        Else
            ' Slot 7 is the last CP slot read without a condition. From here on, the CP lookups
            ' depend on the column check.
            HtpProcessoCP7 = Rst.Fields("tpProcessoCP7").Value
        End If
        If IsNull6(Rst.Fields("nrProcessoCP7").Value) Then
            HnrProcessoCP7 = ""
        Else
            HnrProcessoCP7 = Rst.Fields("nrProcessoCP7").Value
        End If
        If IsNull6(Rst.Fields("codSuspCP7").Value) Then
            HcodSuspCP7 = ""
        Else
            HcodSuspCP7 = Rst.Fields("codSuspCP7").Value
        End If
        If IsNull6(Rst.Fields("extDecisaoCP7").Value) Then
            HextDecisaoCP7 = 0
        Else
            HextDecisaoCP7 = Rst.Fields("extDecisaoCP7").Value
        End If

        ' Slots 8 to 15 are read only when oModObj.CR_f77ExisteColunaTabela reports the column
        ' extDecisaoCP8. Otherwise those sixteen history fields keep the blanks set at the top.
        ' That one column stands for all of tpProcessoCP, nrProcessoCP, codSuspCP and extDecisaoCP
        ' from 8 to 15. The table must therefore gain all thirty-two columns together, or a field
        ' lookup below fails and goes to L1.
        If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then
            If IsNull6(Rst.Fields("tpProcessoCP8").Value) Then
                HtpProcessoCP8 = ""
            Else
                ' Inside the branch each slot uses the same pattern as slots 0 to 7: tpProcesso,
                ' nrProcesso, codSusp and extDecisao, each with its own Null fallback.
                HtpProcessoCP8 = Rst.Fields("tpProcessoCP8").Value
            End If
            If IsNull6(Rst.Fields("nrProcessoCP8").Value) Then
                HnrProcessoCP8 = ""
            Else
                HnrProcessoCP8 = Rst.Fields("nrProcessoCP8").Value
            End If
            If IsNull6(Rst.Fields("codSuspCP8").Value) Then
                HcodSuspCP8 = ""
            Else
                HcodSuspCP8 = Rst.Fields("codSuspCP8").Value
            End If
            If IsNull6(Rst.Fields("extDecisaoCP8").Value) Then
                HextDecisaoCP8 = 0
            Else
                HextDecisaoCP8 = Rst.Fields("extDecisaoCP8").Value
            End If

            If IsNull6(Rst.Fields("tpProcessoCP9").Value) Then
                HtpProcessoCP9 = ""
            Else
                HtpProcessoCP9 = Rst.Fields("tpProcessoCP9").Value
            End If
            If IsNull6(Rst.Fields("nrProcessoCP9").Value) Then
                HnrProcessoCP9 = ""
            Else
                HnrProcessoCP9 = Rst.Fields("nrProcessoCP9").Value
            End If
            If IsNull6(Rst.Fields("codSuspCP9").Value) Then
                HcodSuspCP9 = ""
            Else
                HcodSuspCP9 = Rst.Fields("codSuspCP9").Value
            End If
            If IsNull6(Rst.Fields("extDecisaoCP9").Value) Then
                HextDecisaoCP9 = 0
            Else
                HextDecisaoCP9 = Rst.Fields("extDecisaoCP9").Value
            End If

            If IsNull6(Rst.Fields("tpProcessoCP10").Value) Then
                HtpProcessoCP10 = ""
            Else
                HtpProcessoCP10 = Rst.Fields("tpProcessoCP10").Value
            End If
            If IsNull6(Rst.Fields("nrProcessoCP10").Value) Then
                HnrProcessoCP10 = ""
            Else
                HnrProcessoCP10 = Rst.Fields("nrProcessoCP10").Value
            End If
            If IsNull6(Rst.Fields("codSuspCP10").Value) Then
                HcodSuspCP10 = ""
            Else
                HcodSuspCP10 = Rst.Fields("codSuspCP10").Value
            End If
            If IsNull6(Rst.Fields("extDecisaoCP10").Value) Then
                HextDecisaoCP10 = 0
            Else
                ' Slot 10 onward uses two-digit suffixes in both the column names and the field
                ' names, for example extDecisaoCP10 into HextDecisaoCP10.
                HextDecisaoCP10 = Rst.Fields("extDecisaoCP10").Value
            End If

            If IsNull6(Rst.Fields("tpProcessoCP11").Value) Then
                HtpProcessoCP11 = ""
            Else
                HtpProcessoCP11 = Rst.Fields("tpProcessoCP11").Value
            End If
            If IsNull6(Rst.Fields("nrProcessoCP11").Value) Then
                HnrProcessoCP11 = ""
            Else
                HnrProcessoCP11 = Rst.Fields("nrProcessoCP11").Value
            End If
            If IsNull6(Rst.Fields("codSuspCP11").Value) Then
                HcodSuspCP11 = ""
            Else
                HcodSuspCP11 = Rst.Fields("codSuspCP11").Value
            End If
            If IsNull6(Rst.Fields("extDecisaoCP11").Value) Then
                HextDecisaoCP11 = 0
            Else
                HextDecisaoCP11 = Rst.Fields("extDecisaoCP11").Value
            End If

            If IsNull6(Rst.Fields("tpProcessoCP12").Value) Then
                HtpProcessoCP12 = ""
            Else
                HtpProcessoCP12 = Rst.Fields("tpProcessoCP12").Value
            End If
            If IsNull6(Rst.Fields("nrProcessoCP12").Value) Then
                HnrProcessoCP12 = ""
            Else
                HnrProcessoCP12 = Rst.Fields("nrProcessoCP12").Value
            End If
            If IsNull6(Rst.Fields("codSuspCP12").Value) Then
                HcodSuspCP12 = ""
            Else
                HcodSuspCP12 = Rst.Fields("codSuspCP12").Value
            End If
            If IsNull6(Rst.Fields("extDecisaoCP12").Value) Then
                HextDecisaoCP12 = 0
            Else
                HextDecisaoCP12 = Rst.Fields("extDecisaoCP12").Value
            End If

            If IsNull6(Rst.Fields("tpProcessoCP13").Value) Then
                HtpProcessoCP13 = ""
            Else
                HtpProcessoCP13 = Rst.Fields("tpProcessoCP13").Value
            End If
            If IsNull6(Rst.Fields("nrProcessoCP13").Value) Then
                HnrProcessoCP13 = ""
            Else
                HnrProcessoCP13 = Rst.Fields("nrProcessoCP13").Value
            End If
            If IsNull6(Rst.Fields("codSuspCP13").Value) Then
                HcodSuspCP13 = ""
            Else
                HcodSuspCP13 = Rst.Fields("codSuspCP13").Value
            End If
            If IsNull6(Rst.Fields("extDecisaoCP13").Value) Then
                HextDecisaoCP13 = 0
            Else
                HextDecisaoCP13 = Rst.Fields("extDecisaoCP13").Value
            End If

            If IsNull6(Rst.Fields("tpProcessoCP14").Value) Then
                HtpProcessoCP14 = ""
            Else
                HtpProcessoCP14 = Rst.Fields("tpProcessoCP14").Value
            End If
            If IsNull6(Rst.Fields("nrProcessoCP14").Value) Then
                HnrProcessoCP14 = ""
            Else
                HnrProcessoCP14 = Rst.Fields("nrProcessoCP14").Value
            End If
            If IsNull6(Rst.Fields("codSuspCP14").Value) Then
                HcodSuspCP14 = ""
            Else
                HcodSuspCP14 = Rst.Fields("codSuspCP14").Value
            End If
            If IsNull6(Rst.Fields("extDecisaoCP14").Value) Then
                HextDecisaoCP14 = 0
            Else
                HextDecisaoCP14 = Rst.Fields("extDecisaoCP14").Value
            End If

            If IsNull6(Rst.Fields("tpProcessoCP15").Value) Then
                HtpProcessoCP15 = ""
            Else
                HtpProcessoCP15 = Rst.Fields("tpProcessoCP15").Value
            End If
            If IsNull6(Rst.Fields("nrProcessoCP15").Value) Then
                HnrProcessoCP15 = ""
            Else
                HnrProcessoCP15 = Rst.Fields("nrProcessoCP15").Value
            End If
            If IsNull6(Rst.Fields("codSuspCP15").Value) Then
                HcodSuspCP15 = ""
            Else
                HcodSuspCP15 = Rst.Fields("codSuspCP15").Value
            End If
            If IsNull6(Rst.Fields("extDecisaoCP15").Value) Then
                HextDecisaoCP15 = 0
            Else
                ' Slot 15 is the last CP slot. The End If that follows closes the optional range,
                ' so execution resumes at the IRRF reads whether or not the branch ran.
                HextDecisaoCP15 = Rst.Fields("extDecisaoCP15").Value
            End If
        End If

        ' IRRF, FGTS and SIND slots 0 to 9 have only nrProcesso and codSusp. They are read with no
        ' column check, so these columns must exist in every version of the table.
        If IsNull6(Rst.Fields("nrProcessoIRRF0").Value) Then
            ' IRRF slot 0 starts sixty unconditional lookups, twenty for each of IRRF, FGTS and
            ' SIND. Each slot has one nrProcesso and one codSusp, both falling back to "".
            HnrProcessoIRRF0 = ""
        Else
            HnrProcessoIRRF0 = Rst.Fields("nrProcessoIRRF0").Value
        End If
        If IsNull6(Rst.Fields("codSuspIRRF0").Value) Then
            HcodSuspIRRF0 = ""
        Else
            ' codSusp in these groups is a text field with "" as its fallback, unlike the numeric
            ' extDecisao in the CP slots.
            HcodSuspIRRF0 = Rst.Fields("codSuspIRRF0").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoIRRF1").Value) Then
            HnrProcessoIRRF1 = ""
        Else
            HnrProcessoIRRF1 = Rst.Fields("nrProcessoIRRF1").Value
        End If
        If IsNull6(Rst.Fields("codSuspIRRF1").Value) Then
            HcodSuspIRRF1 = ""
        Else
            HcodSuspIRRF1 = Rst.Fields("codSuspIRRF1").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoIRRF2").Value) Then
            HnrProcessoIRRF2 = ""
        Else
            HnrProcessoIRRF2 = Rst.Fields("nrProcessoIRRF2").Value
        End If
        If IsNull6(Rst.Fields("codSuspIRRF2").Value) Then
            HcodSuspIRRF2 = ""
        Else
            HcodSuspIRRF2 = Rst.Fields("codSuspIRRF2").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoIRRF3").Value) Then
            HnrProcessoIRRF3 = ""
        Else
            HnrProcessoIRRF3 = Rst.Fields("nrProcessoIRRF3").Value
        End If
        If IsNull6(Rst.Fields("codSuspIRRF3").Value) Then
            HcodSuspIRRF3 = ""
        Else
            HcodSuspIRRF3 = Rst.Fields("codSuspIRRF3").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoIRRF4").Value) Then
            HnrProcessoIRRF4 = ""
        Else
            HnrProcessoIRRF4 = Rst.Fields("nrProcessoIRRF4").Value
        End If
        If IsNull6(Rst.Fields("codSuspIRRF4").Value) Then
            HcodSuspIRRF4 = ""
        Else
            HcodSuspIRRF4 = Rst.Fields("codSuspIRRF4").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoIRRF5").Value) Then
            HnrProcessoIRRF5 = ""
        Else
            HnrProcessoIRRF5 = Rst.Fields("nrProcessoIRRF5").Value
        End If
        If IsNull6(Rst.Fields("codSuspIRRF5").Value) Then
            HcodSuspIRRF5 = ""
        Else
            HcodSuspIRRF5 = Rst.Fields("codSuspIRRF5").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoIRRF6").Value) Then
            HnrProcessoIRRF6 = ""
        Else
            HnrProcessoIRRF6 = Rst.Fields("nrProcessoIRRF6").Value
        End If
        If IsNull6(Rst.Fields("codSuspIRRF6").Value) Then
            HcodSuspIRRF6 = ""
        Else
            HcodSuspIRRF6 = Rst.Fields("codSuspIRRF6").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoIRRF7").Value) Then
            HnrProcessoIRRF7 = ""
        Else
            HnrProcessoIRRF7 = Rst.Fields("nrProcessoIRRF7").Value
        End If
        If IsNull6(Rst.Fields("codSuspIRRF7").Value) Then
            HcodSuspIRRF7 = ""
        Else
            HcodSuspIRRF7 = Rst.Fields("codSuspIRRF7").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoIRRF8").Value) Then
            HnrProcessoIRRF8 = ""
        Else
            HnrProcessoIRRF8 = Rst.Fields("nrProcessoIRRF8").Value
        End If
        If IsNull6(Rst.Fields("codSuspIRRF8").Value) Then
            HcodSuspIRRF8 = ""
        Else
            HcodSuspIRRF8 = Rst.Fields("codSuspIRRF8").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoIRRF9").Value) Then
            HnrProcessoIRRF9 = ""
        Else
            HnrProcessoIRRF9 = Rst.Fields("nrProcessoIRRF9").Value
        End If
        If IsNull6(Rst.Fields("codSuspIRRF9").Value) Then
            HcodSuspIRRF9 = ""
        Else
            ' IRRF slot 9 closes the IRRF group. No slot beyond 9 is read or cleared for IRRF,
            ' FGTS or SIND.
            HcodSuspIRRF9 = Rst.Fields("codSuspIRRF9").Value
        End If

        ' FGTS slots 0 to 9 repeat the IRRF pattern exactly, with FGTS in both the column and
        ' field names.
        If IsNull6(Rst.Fields("nrProcessoFGTS0").Value) Then
            HnrProcessoFGTS0 = ""
        Else
            HnrProcessoFGTS0 = Rst.Fields("nrProcessoFGTS0").Value
        End If
        If IsNull6(Rst.Fields("codSuspFGTS0").Value) Then
            HcodSuspFGTS0 = ""
        Else
            HcodSuspFGTS0 = Rst.Fields("codSuspFGTS0").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoFGTS1").Value) Then
            HnrProcessoFGTS1 = ""
        Else
            HnrProcessoFGTS1 = Rst.Fields("nrProcessoFGTS1").Value
        End If
        If IsNull6(Rst.Fields("codSuspFGTS1").Value) Then
            HcodSuspFGTS1 = ""
        Else
            HcodSuspFGTS1 = Rst.Fields("codSuspFGTS1").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoFGTS2").Value) Then
            HnrProcessoFGTS2 = ""
        Else
            HnrProcessoFGTS2 = Rst.Fields("nrProcessoFGTS2").Value
        End If
        If IsNull6(Rst.Fields("codSuspFGTS2").Value) Then
            HcodSuspFGTS2 = ""
        Else
            HcodSuspFGTS2 = Rst.Fields("codSuspFGTS2").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoFGTS3").Value) Then
            HnrProcessoFGTS3 = ""
        Else
            HnrProcessoFGTS3 = Rst.Fields("nrProcessoFGTS3").Value
        End If
        If IsNull6(Rst.Fields("codSuspFGTS3").Value) Then
            HcodSuspFGTS3 = ""
        Else
            HcodSuspFGTS3 = Rst.Fields("codSuspFGTS3").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoFGTS4").Value) Then
            HnrProcessoFGTS4 = ""
        Else
            HnrProcessoFGTS4 = Rst.Fields("nrProcessoFGTS4").Value
        End If
        If IsNull6(Rst.Fields("codSuspFGTS4").Value) Then
            HcodSuspFGTS4 = ""
        Else
            HcodSuspFGTS4 = Rst.Fields("codSuspFGTS4").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoFGTS5").Value) Then
            HnrProcessoFGTS5 = ""
        Else
            HnrProcessoFGTS5 = Rst.Fields("nrProcessoFGTS5").Value
        End If
        If IsNull6(Rst.Fields("codSuspFGTS5").Value) Then
            HcodSuspFGTS5 = ""
        Else
            HcodSuspFGTS5 = Rst.Fields("codSuspFGTS5").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoFGTS6").Value) Then
            HnrProcessoFGTS6 = ""
        Else
            HnrProcessoFGTS6 = Rst.Fields("nrProcessoFGTS6").Value
        End If
        If IsNull6(Rst.Fields("codSuspFGTS6").Value) Then
            HcodSuspFGTS6 = ""
        Else
            HcodSuspFGTS6 = Rst.Fields("codSuspFGTS6").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoFGTS7").Value) Then
            HnrProcessoFGTS7 = ""
        Else
            HnrProcessoFGTS7 = Rst.Fields("nrProcessoFGTS7").Value
        End If
        If IsNull6(Rst.Fields("codSuspFGTS7").Value) Then
            HcodSuspFGTS7 = ""
        Else
            HcodSuspFGTS7 = Rst.Fields("codSuspFGTS7").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoFGTS8").Value) Then
            HnrProcessoFGTS8 = ""
        Else
            HnrProcessoFGTS8 = Rst.Fields("nrProcessoFGTS8").Value
        End If
        If IsNull6(Rst.Fields("codSuspFGTS8").Value) Then
            HcodSuspFGTS8 = ""
        Else
            HcodSuspFGTS8 = Rst.Fields("codSuspFGTS8").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoFGTS9").Value) Then
            HnrProcessoFGTS9 = ""
        Else
            HnrProcessoFGTS9 = Rst.Fields("nrProcessoFGTS9").Value
        End If
        If IsNull6(Rst.Fields("codSuspFGTS9").Value) Then
            HcodSuspFGTS9 = ""
        Else
            HcodSuspFGTS9 = Rst.Fields("codSuspFGTS9").Value
        End If

        ' SIND slots 0 to 9 repeat the same two-field pattern and are the last process group read.
        If IsNull6(Rst.Fields("nrProcessoSIND0").Value) Then
            HnrProcessoSIND0 = ""
        Else
            HnrProcessoSIND0 = Rst.Fields("nrProcessoSIND0").Value
        End If
        If IsNull6(Rst.Fields("codSuspSIND0").Value) Then
            HcodSuspSIND0 = ""
        Else
            HcodSuspSIND0 = Rst.Fields("codSuspSIND0").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoSIND1").Value) Then
            HnrProcessoSIND1 = ""
        Else
            HnrProcessoSIND1 = Rst.Fields("nrProcessoSIND1").Value
        End If
        If IsNull6(Rst.Fields("codSuspSIND1").Value) Then
            HcodSuspSIND1 = ""
        Else
            HcodSuspSIND1 = Rst.Fields("codSuspSIND1").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoSIND2").Value) Then
            HnrProcessoSIND2 = ""
        Else
            HnrProcessoSIND2 = Rst.Fields("nrProcessoSIND2").Value
        End If
        If IsNull6(Rst.Fields("codSuspSIND2").Value) Then
            HcodSuspSIND2 = ""
        Else
            HcodSuspSIND2 = Rst.Fields("codSuspSIND2").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoSIND3").Value) Then
            HnrProcessoSIND3 = ""
        Else
            HnrProcessoSIND3 = Rst.Fields("nrProcessoSIND3").Value
        End If
        If IsNull6(Rst.Fields("codSuspSIND3").Value) Then
            HcodSuspSIND3 = ""
        Else
            HcodSuspSIND3 = Rst.Fields("codSuspSIND3").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoSIND4").Value) Then
            HnrProcessoSIND4 = ""
        Else
            HnrProcessoSIND4 = Rst.Fields("nrProcessoSIND4").Value
        End If
        If IsNull6(Rst.Fields("codSuspSIND4").Value) Then
            HcodSuspSIND4 = ""
        Else
            HcodSuspSIND4 = Rst.Fields("codSuspSIND4").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoSIND5").Value) Then
            HnrProcessoSIND5 = ""
        Else
            HnrProcessoSIND5 = Rst.Fields("nrProcessoSIND5").Value
        End If
        If IsNull6(Rst.Fields("codSuspSIND5").Value) Then
            HcodSuspSIND5 = ""
        Else
            HcodSuspSIND5 = Rst.Fields("codSuspSIND5").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoSIND6").Value) Then
            HnrProcessoSIND6 = ""
        Else
            HnrProcessoSIND6 = Rst.Fields("nrProcessoSIND6").Value
        End If
        If IsNull6(Rst.Fields("codSuspSIND6").Value) Then
            HcodSuspSIND6 = ""
        Else
            HcodSuspSIND6 = Rst.Fields("codSuspSIND6").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoSIND7").Value) Then
            HnrProcessoSIND7 = ""
        Else
            HnrProcessoSIND7 = Rst.Fields("nrProcessoSIND7").Value
        End If
        If IsNull6(Rst.Fields("codSuspSIND7").Value) Then
            HcodSuspSIND7 = ""
        Else
            HcodSuspSIND7 = Rst.Fields("codSuspSIND7").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoSIND8").Value) Then
            HnrProcessoSIND8 = ""
        Else
            HnrProcessoSIND8 = Rst.Fields("nrProcessoSIND8").Value
        End If
        If IsNull6(Rst.Fields("codSuspSIND8").Value) Then
            HcodSuspSIND8 = ""
        Else
            HcodSuspSIND8 = Rst.Fields("codSuspSIND8").Value
        End If

        If IsNull6(Rst.Fields("nrProcessoSIND9").Value) Then
            HnrProcessoSIND9 = ""
        Else
            HnrProcessoSIND9 = Rst.Fields("nrProcessoSIND9").Value
        End If
        If IsNull6(Rst.Fields("codSuspSIND9").Value) Then
            HcodSuspSIND9 = ""
        Else
            ' SIND slot 9 is the last suspension field. Only observacao remains before the normal
            ' path reaches LFIM with bHistAnterior True.
            HcodSuspSIND9 = Rst.Fields("codSuspSIND9").Value
        End If

        If IsNull6(Rst.Fields("observacao").Value) Then
            HObservacao = ""
        Else
            ' After this assignment the normal path falls straight into LFIM. No other statement
            ' runs between the last column read and the recordset close.
            HObservacao = Rst.Fields("observacao").Value
        End If

' LFIM is reached both after a full load and through Resume LFIM from the handler. Rst is Nothing
' here when the error came before Execute returned, hence the check before Close.
LFIM:
        ' Rst is set and open on the EOF exit and the "E" or "A" exit as well, so those exits and
        ' the full load all close it here.
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        ' Clearing Rst after Close drops the method's reference, so no recordset from this call is
        ' held once the method returns.
        Rst = Nothing

' Exit Sub stops the normal path after LFIM so that it does not run on into the handler at L1.
Exit Sub

L1:
        ' CR_TrataErros receives the error number and text plus the name "BuscaHistorico". Its
        ' return value picks how execution resumes below.
        Resp = oErr.CR_TrataErros(Err.Number, ErrorToString(), 0, "BuscaHistorico")

        ' Only Resp values 4 and 5 have their own Case. There is no Case Else, so every other
        ' value falls through to the statement after End Select.
        Select Case Resp

            ' Under Case 4, Rst and the H fields keep their state at the moment of the error,
            ' because Resume re-enters the body without passing through LFIM.
            Case 4

                ' Resume runs the failed statement again. As long as the handler keeps returning 4
                ' for a lasting error, that same statement keeps repeating.
                Resume

            ' Under Case 5, a failed Execute also moves on to the next statement, leaving Rst as
            ' Nothing. The Rst.EOF test then raises a new error, which comes back to L1.
            Case 5

                ' Resume Next continues with the statement after the one that failed, so the load
                ' goes on. The values set at the top stand for anything the failure skipped.
                Resume Next

        End Select

        ' Any other response jumps to LFIM. The fields already loaded keep their values and the
        ' rest stay blank.
        Resume LFIM
        Resume

    End Sub

End Class
