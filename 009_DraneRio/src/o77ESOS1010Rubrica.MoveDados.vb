' Copies the row under the cursor of the ADO recordset mDset into this class's member fields, one
' column at a time, and reports the outcome through mRetorno. Each column is first tested with
' IsNull6, so a null becomes an empty string or 0 before it reaches its member. The method never
' moves the cursor. The caller positions mDset on a row, calls sMoveDados, and reads mRetorno: 0
' means the row was copied, 1 means there was no recordset or no current row, and 2 means an error
' was raised and passed to oErr. The columns of the CP8 to CP15 groups are read only when oModObj
' reports that the table has the extDecisaoCP8 column.
Option Strict Off
Option Explicit On
Imports ADODB
Imports VBLibrary.VB6VariantMethods

Partial Friend Class o77ESOS1010Rubrica

    ''' <summary>
    ''' Fills the members from the row under the cursor of mDset. It reads the recordset but never
    ''' advances it, so two calls without a move in between copy the same row twice.
    ''' </summary>
    Private Sub sMoveDados()
        ' Any runtime error from here on jumps to Trata_Erro. Examples are a column name the
        ' recordset lacks or a value that cannot be converted to its member's type. Members
        ' assigned before the failing column keep their new values, and later ones keep what they
        ' held before.
        On Error GoTo Trata_Erro

        ' The Nothing test comes before the EOF test because reading EOF on a missing recordset
        ' would raise an error. That error would end in the handler with mRetorno 2 instead of 1.
        If mDset Is Nothing Then
            mRetorno = 1
            Exit Sub
        End If

        ' EOF is True when there is no current row, as with an empty result or after the caller
        ' moved past the last record. The sub then leaves with 1 and touches no member, so every
        ' field still holds the values from the previous successful call.
        If mDset.EOF Then
            mRetorno = 1
            Exit Sub
        End If


        ' Every block below follows one pattern: the column is read once for the null test and
        ' again for the value. For example, a null DataGeracao sets mDataGeracao to an empty
        ' string, while a non-null value is assigned as the recordset returns it.
        If IsNull6(mDset.Fields("DataGeracao").Value) Then
            mDataGeracao = ""
        Else
            mDataGeracao = mDset.Fields("DataGeracao").Value
        End If

        ' HoraGeracao follows the same rule as DataGeracao, so a row with a date but no time gives
        ' a filled mDataGeracao and an empty mHoraGeracao.
        If IsNull6(mDset.Fields("HoraGeracao").Value) Then
            mHoraGeracao = ""
        Else
            mHoraGeracao = mDset.Fields("HoraGeracao").Value
        End If

        ' CodEmpresa falls back to an empty string, but NroFilial just below falls back to 0. Each
        ' column's null default follows the kind of value its member receives, and a new column
        ' should follow the same choice.
        If IsNull6(mDset.Fields("CodEmpresa").Value) Then
            mCodEmpresa = ""
        Else
            mCodEmpresa = mDset.Fields("CodEmpresa").Value
        End If

        ' Example: a row with a null NroFilial gives mNroFilial 0, and a row with NroFilial 3
        ' gives 3. After the copy, 0 cannot tell a null apart from a stored zero.
        If IsNull6(mDset.Fields("NroFilial").Value) Then
            mNroFilial = 0
        Else
            mNroFilial = mDset.Fields("NroFilial").Value
        End If

        ' CodRubrica also defaults to 0 on null, so the same ambiguity between a null and a stored
        ' zero holds for mCodRubrica.
        If IsNull6(mDset.Fields("CodRubrica").Value) Then
            mCodRubrica = 0
        Else
            mCodRubrica = mDset.Fields("CodRubrica").Value
        End If

        ' Operacao, IndExportacao and Exportado all default to an empty string, so a caller
        ' testing them sees "" for both a null and an empty stored text.
        If IsNull6(mDset.Fields("Operacao").Value) Then
            mOperacao = ""
        Else
            mOperacao = mDset.Fields("Operacao").Value
        End If

        If IsNull6(mDset.Fields("IndExportacao").Value) Then
            mIndExportacao = ""
        Else
            mIndExportacao = mDset.Fields("IndExportacao").Value
        End If

        If IsNull6(mDset.Fields("Exportado").Value) Then
            mExportado = ""
        Else
            mExportado = mDset.Fields("Exportado").Value
        End If

        ' Evento and the columns after it are looked up by name string. Each name here must exist
        ' among the columns the query returned, or the lookup raises an error and the copy stops
        ' with mRetorno 2.
        If IsNull6(mDset.Fields("Evento").Value) Then
            mEvento = ""
        Else
            mEvento = mDset.Fields("Evento").Value
        End If

        If IsNull6(mDset.Fields("versao").Value) Then
            mversao = ""
        Else
            mversao = mDset.Fields("versao").Value
        End If

        ' idEvento defaults to an empty string when null, like the other text-valued columns in
        ' this stretch.
        If IsNull6(mDset.Fields("idEvento").Value) Then
            midEvento = ""
        Else
            midEvento = mDset.Fields("idEvento").Value
        End If

        ' tpAmb and procEmi default to 0 when null, while verProc between the numeric ones
        ' defaults to an empty string.
        If IsNull6(mDset.Fields("tpAmb").Value) Then
            mtpAmb = 0
        Else
            mtpAmb = mDset.Fields("tpAmb").Value
        End If

        If IsNull6(mDset.Fields("procEmi").Value) Then
            mprocEmi = 0
        Else
            mprocEmi = mDset.Fields("procEmi").Value
        End If

        If IsNull6(mDset.Fields("verProc").Value) Then
            mverProc = ""
        Else
            mverProc = mDset.Fields("verProc").Value
        End If

        ' tpInscricao defaults to 0 and nrInscricao to an empty string, so a row missing both
        ' leaves mtpInscricao 0 and mnrInscricao "".
        If IsNull6(mDset.Fields("tpInscricao").Value) Then
            mtpInscricao = 0
        Else
            mtpInscricao = mDset.Fields("tpInscricao").Value
        End If

        If IsNull6(mDset.Fields("nrInscricao").Value) Then
            mnrInscricao = ""
        Else
            mnrInscricao = mDset.Fields("nrInscricao").Value
        End If

        ' dtIniValidade and dtFimValidade default to an empty string, so a null end date becomes
        ' "" in mdtFimValidade rather than any date value.
        If IsNull6(mDset.Fields("dtIniValidade").Value) Then
            mdtIniValidade = ""
        Else
            mdtIniValidade = mDset.Fields("dtIniValidade").Value
        End If

        If IsNull6(mDset.Fields("dtFimValidade").Value) Then
            mdtFimValidade = ""
        Else
            mdtFimValidade = mDset.Fields("dtFimValidade").Value
        End If

        ' ideTabRubr and descRubrica are text columns with the empty-string default.
        If IsNull6(mDset.Fields("ideTabRubr").Value) Then
            mideTabRubr = ""
        Else
            mideTabRubr = mDset.Fields("ideTabRubr").Value
        End If

        If IsNull6(mDset.Fields("descRubrica").Value) Then
            mdescRubrica = ""
        Else
            mdescRubrica = mDset.Fields("descRubrica").Value
        End If

        ' natRubrica is the only column of this stretch that defaults to 0 on null. indProvDesc
        ' right after it goes back to the empty-string default.
        If IsNull6(mDset.Fields("natRubrica").Value) Then
            mnatRubrica = 0
        Else
            mnatRubrica = mDset.Fields("natRubrica").Value
        End If

        If IsNull6(mDset.Fields("indProvDesc").Value) Then
            mindProvDesc = ""
        Else
            mindProvDesc = mDset.Fields("indProvDesc").Value
        End If

        ' The four codIncid columns, CP, IRRF, FGTS and SIND, each default to 0 when null and are
        ' read on every call.
        If IsNull6(mDset.Fields("codIncidCP").Value) Then
            mcodIncidCP = 0
        Else
            mcodIncidCP = mDset.Fields("codIncidCP").Value
        End If

        If IsNull6(mDset.Fields("codIncidIRRF").Value) Then
            mcodIncidIRRF = 0
        Else
            mcodIncidIRRF = mDset.Fields("codIncidIRRF").Value
        End If

        If IsNull6(mDset.Fields("codIncidFGTS").Value) Then
            mcodIncidFGTS = 0
        Else
            mcodIncidFGTS = mDset.Fields("codIncidFGTS").Value
        End If

        If IsNull6(mDset.Fields("codIncidSIND").Value) Then
            mcodIncidSIND = 0
        Else
            mcodIncidSIND = mDset.Fields("codIncidSIND").Value
        End If

        ' The four rep columns default to an empty string, so a null in any of them leaves its
        ' member "", not 0.
        If IsNull6(mDset.Fields("repDSR").Value) Then
            mrepDSR = ""
        Else
            mrepDSR = mDset.Fields("repDSR").Value
        End If

        If IsNull6(mDset.Fields("repDecTerceiro").Value) Then
            mrepDecTerceiro = ""
        Else
            mrepDecTerceiro = mDset.Fields("repDecTerceiro").Value
        End If

        If IsNull6(mDset.Fields("repFerias").Value) Then
            mrepFerias = ""
        Else
            mrepFerias = mDset.Fields("repFerias").Value
        End If

        If IsNull6(mDset.Fields("repRescisao").Value) Then
            mrepRescisao = ""
        Else
            mrepRescisao = mDset.Fields("repRescisao").Value
        End If

        ' observacao is the last single column before the numbered groups, and it defaults to an
        ' empty string.
        If IsNull6(mDset.Fields("observacao").Value) Then
            mobservacao = ""
        Else
            mobservacao = mDset.Fields("observacao").Value
        End If

        ' From here the CP groups repeat four columns with a numeric suffix. tpProcessoCPn,
        ' nrProcessoCPn and codSuspCPn default to an empty string, and extDecisaoCPn defaults to
        ' 0. Groups 0 to 7 are read unconditionally, so the recordset must always include these 32
        ' columns.
        If IsNull6(mDset.Fields("tpProcessoCP0").Value) Then
            mtpProcessoCP0 = ""
        Else
            mtpProcessoCP0 = mDset.Fields("tpProcessoCP0").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoCP0").Value) Then
            mnrProcessoCP0 = ""
        Else
            mnrProcessoCP0 = mDset.Fields("nrProcessoCP0").Value
        End If

        If IsNull6(mDset.Fields("codSuspCP0").Value) Then
            mcodSuspCP0 = ""
        Else
            mcodSuspCP0 = mDset.Fields("codSuspCP0").Value
        End If

        ' extDecisaoCP0 closes group 0 and is the only column of the group with a numeric default.
        If IsNull6(mDset.Fields("extDecisaoCP0").Value) Then
            mextDecisaoCP0 = 0
        Else
            mextDecisaoCP0 = mDset.Fields("extDecisaoCP0").Value
        End If


        ' Group 1 repeats group 0 with suffix 1. Its members are independent of group 0, so a null
        ' in one group never clears another.
        If IsNull6(mDset.Fields("tpProcessoCP1").Value) Then
            mtpProcessoCP1 = ""
        Else
            mtpProcessoCP1 = mDset.Fields("tpProcessoCP1").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoCP1").Value) Then
            mnrProcessoCP1 = ""
        Else
            mnrProcessoCP1 = mDset.Fields("nrProcessoCP1").Value
        End If

        If IsNull6(mDset.Fields("codSuspCP1").Value) Then
            mcodSuspCP1 = ""
        Else
            mcodSuspCP1 = mDset.Fields("codSuspCP1").Value
        End If

        If IsNull6(mDset.Fields("extDecisaoCP1").Value) Then
            mextDecisaoCP1 = 0
        Else
            mextDecisaoCP1 = mDset.Fields("extDecisaoCP1").Value
        End If


        ' Group 2 has the same four columns and defaults as groups 0 and 1.
        If IsNull6(mDset.Fields("tpProcessoCP2").Value) Then
            mtpProcessoCP2 = ""
        Else
            mtpProcessoCP2 = mDset.Fields("tpProcessoCP2").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoCP2").Value) Then
            mnrProcessoCP2 = ""
        Else
            mnrProcessoCP2 = mDset.Fields("nrProcessoCP2").Value
        End If

        If IsNull6(mDset.Fields("codSuspCP2").Value) Then
            mcodSuspCP2 = ""
        Else
            mcodSuspCP2 = mDset.Fields("codSuspCP2").Value
        End If

        If IsNull6(mDset.Fields("extDecisaoCP2").Value) Then
            mextDecisaoCP2 = 0
        Else
            mextDecisaoCP2 = mDset.Fields("extDecisaoCP2").Value
        End If

        ' Group 3 has the same four columns and defaults.
        If IsNull6(mDset.Fields("tpProcessoCP3").Value) Then
            mtpProcessoCP3 = ""
        Else
            mtpProcessoCP3 = mDset.Fields("tpProcessoCP3").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoCP3").Value) Then
            mnrProcessoCP3 = ""
        Else
            mnrProcessoCP3 = mDset.Fields("nrProcessoCP3").Value
        End If

        If IsNull6(mDset.Fields("codSuspCP3").Value) Then
            mcodSuspCP3 = ""
        Else
            mcodSuspCP3 = mDset.Fields("codSuspCP3").Value
        End If

        If IsNull6(mDset.Fields("extDecisaoCP3").Value) Then
            mextDecisaoCP3 = 0
        Else
            mextDecisaoCP3 = mDset.Fields("extDecisaoCP3").Value
        End If


        ' Group 4 has the same four columns and defaults.
        If IsNull6(mDset.Fields("tpProcessoCP4").Value) Then
            mtpProcessoCP4 = ""
        Else
            mtpProcessoCP4 = mDset.Fields("tpProcessoCP4").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoCP4").Value) Then
            mnrProcessoCP4 = ""
        Else
            mnrProcessoCP4 = mDset.Fields("nrProcessoCP4").Value
        End If

        If IsNull6(mDset.Fields("codSuspCP4").Value) Then
            mcodSuspCP4 = ""
        Else
            mcodSuspCP4 = mDset.Fields("codSuspCP4").Value
        End If

        If IsNull6(mDset.Fields("extDecisaoCP4").Value) Then
            mextDecisaoCP4 = 0
        Else
            mextDecisaoCP4 = mDset.Fields("extDecisaoCP4").Value
        End If


        ' Group 5 has the same four columns and defaults.
        If IsNull6(mDset.Fields("tpProcessoCP5").Value) Then
            mtpProcessoCP5 = ""
        Else
            mtpProcessoCP5 = mDset.Fields("tpProcessoCP5").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoCP5").Value) Then
            mnrProcessoCP5 = ""
        Else
            mnrProcessoCP5 = mDset.Fields("nrProcessoCP5").Value
        End If

        If IsNull6(mDset.Fields("codSuspCP5").Value) Then
            mcodSuspCP5 = ""
        Else
            mcodSuspCP5 = mDset.Fields("codSuspCP5").Value
        End If

        If IsNull6(mDset.Fields("extDecisaoCP5").Value) Then
            mextDecisaoCP5 = 0
        Else
            mextDecisaoCP5 = mDset.Fields("extDecisaoCP5").Value
        End If

        ' Group 6 has the same four columns and defaults.
        If IsNull6(mDset.Fields("tpProcessoCP6").Value) Then
            mtpProcessoCP6 = ""
        Else
            mtpProcessoCP6 = mDset.Fields("tpProcessoCP6").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoCP6").Value) Then
            mnrProcessoCP6 = ""
        Else
            mnrProcessoCP6 = mDset.Fields("nrProcessoCP6").Value
        End If

        If IsNull6(mDset.Fields("codSuspCP6").Value) Then
            mcodSuspCP6 = ""
        Else
            mcodSuspCP6 = mDset.Fields("codSuspCP6").Value
        End If

        If IsNull6(mDset.Fields("extDecisaoCP6").Value) Then
            mextDecisaoCP6 = 0
        Else
            mextDecisaoCP6 = mDset.Fields("extDecisaoCP6").Value
        End If


        ' Group 7 is the last CP group read on every call. Groups 8 and up depend on the column
        ' check below.
        If IsNull6(mDset.Fields("tpProcessoCP7").Value) Then
            mtpProcessoCP7 = ""
        Else
            mtpProcessoCP7 = mDset.Fields("tpProcessoCP7").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoCP7").Value) Then
            mnrProcessoCP7 = ""
        Else
            mnrProcessoCP7 = mDset.Fields("nrProcessoCP7").Value
        End If

        If IsNull6(mDset.Fields("codSuspCP7").Value) Then
            mcodSuspCP7 = ""
        Else
            mcodSuspCP7 = mDset.Fields("codSuspCP7").Value
        End If

        If IsNull6(mDset.Fields("extDecisaoCP7").Value) Then
            mextDecisaoCP7 = 0
        Else
            mextDecisaoCP7 = mDset.Fields("extDecisaoCP7").Value
        End If



        ' The check looks only for extDecisaoCP8 in table ESO_S1010_TAB_RUBRICA, and its result
        ' decides whether all 32 columns of groups 8 to 15 are read. When it returns False, none
        ' of those members is assigned, so they keep what they held before rather than becoming
        ' empty strings or 0. When it returns True, the recordset must carry every one of those
        ' columns, or the first missing one raises an error and the sub ends with mRetorno 2. The
        ' check runs on every call, once per copied row.
        If oModObj.CR_f77ExisteColunaTabela("ESO_S1010_TAB_RUBRICA", "extDecisaoCP8") Then

            ' Group 8 uses the same four-column pattern and defaults as groups 0 to 7.
            If IsNull6(mDset.Fields("tpProcessoCP8").Value) Then
                mtpProcessoCP8 = ""
            Else
                mtpProcessoCP8 = mDset.Fields("tpProcessoCP8").Value
            End If


            If IsNull6(mDset.Fields("nrProcessoCP8").Value) Then
                mnrProcessoCP8 = ""
            Else
                mnrProcessoCP8 = mDset.Fields("nrProcessoCP8").Value
            End If

            If IsNull6(mDset.Fields("codSuspCP8").Value) Then
                mcodSuspCP8 = ""
            Else
                mcodSuspCP8 = mDset.Fields("codSuspCP8").Value
            End If

            ' extDecisaoCP8 is the column the check above tested for, and it defaults to 0 like
            ' the other extDecisao columns.
            If IsNull6(mDset.Fields("extDecisaoCP8").Value) Then
                mextDecisaoCP8 = 0
            Else
                mextDecisaoCP8 = mDset.Fields("extDecisaoCP8").Value
            End If


            ' Group 9 has the same four columns and defaults.
            If IsNull6(mDset.Fields("tpProcessoCP9").Value) Then
                mtpProcessoCP9 = ""
            Else
                mtpProcessoCP9 = mDset.Fields("tpProcessoCP9").Value
            End If


            If IsNull6(mDset.Fields("nrProcessoCP9").Value) Then
                mnrProcessoCP9 = ""
            Else
                mnrProcessoCP9 = mDset.Fields("nrProcessoCP9").Value
            End If

            If IsNull6(mDset.Fields("codSuspCP9").Value) Then
                mcodSuspCP9 = ""
            Else
                mcodSuspCP9 = mDset.Fields("codSuspCP9").Value
            End If

            If IsNull6(mDset.Fields("extDecisaoCP9").Value) Then
                mextDecisaoCP9 = 0
            Else
                mextDecisaoCP9 = mDset.Fields("extDecisaoCP9").Value
            End If

            ' Group 10 has the same four columns and defaults. The two-digit suffix is part of the
            ' column name, as in tpProcessoCP10.
            If IsNull6(mDset.Fields("tpProcessoCP10").Value) Then
                mtpProcessoCP10 = ""
            Else
                mtpProcessoCP10 = mDset.Fields("tpProcessoCP10").Value
            End If


            If IsNull6(mDset.Fields("nrProcessoCP10").Value) Then
                mnrProcessoCP10 = ""
            Else
                mnrProcessoCP10 = mDset.Fields("nrProcessoCP10").Value
            End If

            If IsNull6(mDset.Fields("codSuspCP10").Value) Then
                mcodSuspCP10 = ""
            Else
                mcodSuspCP10 = mDset.Fields("codSuspCP10").Value
            End If

            If IsNull6(mDset.Fields("extDecisaoCP10").Value) Then
                mextDecisaoCP10 = 0
            Else
                mextDecisaoCP10 = mDset.Fields("extDecisaoCP10").Value
            End If


            ' Group 11 has the same four columns and defaults.
            If IsNull6(mDset.Fields("tpProcessoCP11").Value) Then
                mtpProcessoCP11 = ""
            Else
                mtpProcessoCP11 = mDset.Fields("tpProcessoCP11").Value
            End If


            If IsNull6(mDset.Fields("nrProcessoCP11").Value) Then
                mnrProcessoCP11 = ""
            Else
                mnrProcessoCP11 = mDset.Fields("nrProcessoCP11").Value
            End If

            If IsNull6(mDset.Fields("codSuspCP11").Value) Then
                mcodSuspCP11 = ""
            Else
                mcodSuspCP11 = mDset.Fields("codSuspCP11").Value
            End If

            If IsNull6(mDset.Fields("extDecisaoCP11").Value) Then
                mextDecisaoCP11 = 0
            Else
                mextDecisaoCP11 = mDset.Fields("extDecisaoCP11").Value
            End If


            ' Group 12 has the same four columns and defaults.
            If IsNull6(mDset.Fields("tpProcessoCP12").Value) Then
                mtpProcessoCP12 = ""
            Else
                mtpProcessoCP12 = mDset.Fields("tpProcessoCP12").Value
            End If


            If IsNull6(mDset.Fields("nrProcessoCP12").Value) Then
                mnrProcessoCP12 = ""
            Else
                mnrProcessoCP12 = mDset.Fields("nrProcessoCP12").Value
            End If

            If IsNull6(mDset.Fields("codSuspCP12").Value) Then
                mcodSuspCP12 = ""
            Else
                mcodSuspCP12 = mDset.Fields("codSuspCP12").Value
            End If

            If IsNull6(mDset.Fields("extDecisaoCP12").Value) Then
                mextDecisaoCP12 = 0
            Else
                mextDecisaoCP12 = mDset.Fields("extDecisaoCP12").Value
            End If


            ' Group 13 has the same four columns and defaults.
            If IsNull6(mDset.Fields("tpProcessoCP13").Value) Then
                mtpProcessoCP13 = ""
            Else
                mtpProcessoCP13 = mDset.Fields("tpProcessoCP13").Value
            End If


            If IsNull6(mDset.Fields("nrProcessoCP13").Value) Then
                mnrProcessoCP13 = ""
            Else
                mnrProcessoCP13 = mDset.Fields("nrProcessoCP13").Value
            End If

            If IsNull6(mDset.Fields("codSuspCP13").Value) Then
                mcodSuspCP13 = ""
            Else
                mcodSuspCP13 = mDset.Fields("codSuspCP13").Value
            End If

            If IsNull6(mDset.Fields("extDecisaoCP13").Value) Then
                mextDecisaoCP13 = 0
            Else
                mextDecisaoCP13 = mDset.Fields("extDecisaoCP13").Value
            End If


            ' Group 14 has the same four columns and defaults.
            If IsNull6(mDset.Fields("tpProcessoCP14").Value) Then
                mtpProcessoCP14 = ""
            Else
                mtpProcessoCP14 = mDset.Fields("tpProcessoCP14").Value
            End If


            If IsNull6(mDset.Fields("nrProcessoCP14").Value) Then
                mnrProcessoCP14 = ""
            Else
                mnrProcessoCP14 = mDset.Fields("nrProcessoCP14").Value
            End If

            If IsNull6(mDset.Fields("codSuspCP14").Value) Then
                mcodSuspCP14 = ""
            Else
                mcodSuspCP14 = mDset.Fields("codSuspCP14").Value
            End If

            If IsNull6(mDset.Fields("extDecisaoCP14").Value) Then
                mextDecisaoCP14 = 0
            Else
                mextDecisaoCP14 = mDset.Fields("extDecisaoCP14").Value
            End If


            ' Group 15 is the last CP group and the last block inside the column check. Adding a
            ' group 16 would need its columns and members, and it would sit under the same single
            ' check on extDecisaoCP8.
            If IsNull6(mDset.Fields("tpProcessoCP15").Value) Then
                mtpProcessoCP15 = ""
            Else
                mtpProcessoCP15 = mDset.Fields("tpProcessoCP15").Value
            End If


            If IsNull6(mDset.Fields("nrProcessoCP15").Value) Then
                mnrProcessoCP15 = ""
            Else
                mnrProcessoCP15 = mDset.Fields("nrProcessoCP15").Value
            End If

            If IsNull6(mDset.Fields("codSuspCP15").Value) Then
                mcodSuspCP15 = ""
            Else
                mcodSuspCP15 = mDset.Fields("codSuspCP15").Value
            End If

            If IsNull6(mDset.Fields("extDecisaoCP15").Value) Then
                mextDecisaoCP15 = 0
            Else
                mextDecisaoCP15 = mDset.Fields("extDecisaoCP15").Value
            End If
        End If

        ' The IRRF, FGTS and SIND groups have only two columns each, nrProcesso and codSusp, and
        ' both default to an empty string. Their suffixes run from 0 to 9, and all 60 columns are
        ' read on every call regardless of the column check above.
        If IsNull6(mDset.Fields("nrProcessoIRRF0").Value) Then
            mnrProcessoIRRF0 = ""
        Else
            mnrProcessoIRRF0 = mDset.Fields("nrProcessoIRRF0").Value
        End If

        If IsNull6(mDset.Fields("codSuspIRRF0").Value) Then
            mcodSuspIRRF0 = ""
        Else
            mcodSuspIRRF0 = mDset.Fields("codSuspIRRF0").Value
        End If


        ' IRRF group 1 has the same two columns and defaults as group 0.
        If IsNull6(mDset.Fields("nrProcessoIRRF1").Value) Then
            mnrProcessoIRRF1 = ""
        Else
            mnrProcessoIRRF1 = mDset.Fields("nrProcessoIRRF1").Value
        End If

        If IsNull6(mDset.Fields("codSuspIRRF1").Value) Then
            mcodSuspIRRF1 = ""
        Else
            mcodSuspIRRF1 = mDset.Fields("codSuspIRRF1").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoIRRF2").Value) Then
            mnrProcessoIRRF2 = ""
        Else
            mnrProcessoIRRF2 = mDset.Fields("nrProcessoIRRF2").Value
        End If

        If IsNull6(mDset.Fields("codSuspIRRF2").Value) Then
            mcodSuspIRRF2 = ""
        Else
            mcodSuspIRRF2 = mDset.Fields("codSuspIRRF2").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoIRRF3").Value) Then
            mnrProcessoIRRF3 = ""
        Else
            mnrProcessoIRRF3 = mDset.Fields("nrProcessoIRRF3").Value
        End If

        If IsNull6(mDset.Fields("codSuspIRRF3").Value) Then
            mcodSuspIRRF3 = ""
        Else
            mcodSuspIRRF3 = mDset.Fields("codSuspIRRF3").Value
        End If


        ' IRRF groups 4 to 9 continue the same two-column pattern, so the recordset must carry
        ' nrProcessoIRRFn and codSuspIRRFn for every suffix from 0 to 9.
        If IsNull6(mDset.Fields("nrProcessoIRRF4").Value) Then
            mnrProcessoIRRF4 = ""
        Else
            mnrProcessoIRRF4 = mDset.Fields("nrProcessoIRRF4").Value
        End If

        If IsNull6(mDset.Fields("codSuspIRRF4").Value) Then
            mcodSuspIRRF4 = ""
        Else
            mcodSuspIRRF4 = mDset.Fields("codSuspIRRF4").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoIRRF5").Value) Then
            mnrProcessoIRRF5 = ""
        Else
            mnrProcessoIRRF5 = mDset.Fields("nrProcessoIRRF5").Value
        End If

        If IsNull6(mDset.Fields("codSuspIRRF5").Value) Then
            mcodSuspIRRF5 = ""
        Else
            mcodSuspIRRF5 = mDset.Fields("codSuspIRRF5").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoIRRF6").Value) Then
            mnrProcessoIRRF6 = ""
        Else
            mnrProcessoIRRF6 = mDset.Fields("nrProcessoIRRF6").Value
        End If

        If IsNull6(mDset.Fields("codSuspIRRF6").Value) Then
            mcodSuspIRRF6 = ""
        Else
            mcodSuspIRRF6 = mDset.Fields("codSuspIRRF6").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoIRRF7").Value) Then
            mnrProcessoIRRF7 = ""
        Else
            mnrProcessoIRRF7 = mDset.Fields("nrProcessoIRRF7").Value
        End If

        If IsNull6(mDset.Fields("codSuspIRRF7").Value) Then
            mcodSuspIRRF7 = ""
        Else
            mcodSuspIRRF7 = mDset.Fields("codSuspIRRF7").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoIRRF8").Value) Then
            mnrProcessoIRRF8 = ""
        Else
            mnrProcessoIRRF8 = mDset.Fields("nrProcessoIRRF8").Value
        End If

        If IsNull6(mDset.Fields("codSuspIRRF8").Value) Then
            mcodSuspIRRF8 = ""
        Else
            mcodSuspIRRF8 = mDset.Fields("codSuspIRRF8").Value
        End If

        ' IRRF group 9 is the last IRRF pair, and there is no conditional section for IRRF as
        ' there is for CP.
        If IsNull6(mDset.Fields("nrProcessoIRRF9").Value) Then
            mnrProcessoIRRF9 = ""
        Else
            mnrProcessoIRRF9 = mDset.Fields("nrProcessoIRRF9").Value
        End If

        If IsNull6(mDset.Fields("codSuspIRRF9").Value) Then
            mcodSuspIRRF9 = ""
        Else
            mcodSuspIRRF9 = mDset.Fields("codSuspIRRF9").Value
        End If


        ' The FGTS pairs start here, with the same two columns, empty-string defaults and suffixes
        ' 0 to 9 as IRRF.
        If IsNull6(mDset.Fields("nrProcessoFGTS0").Value) Then
            mnrProcessoFGTS0 = ""
        Else
            mnrProcessoFGTS0 = mDset.Fields("nrProcessoFGTS0").Value
        End If

        If IsNull6(mDset.Fields("codSuspFGTS0").Value) Then
            mcodSuspFGTS0 = ""
        Else
            mcodSuspFGTS0 = mDset.Fields("codSuspFGTS0").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoFGTS1").Value) Then
            mnrProcessoFGTS1 = ""
        Else
            mnrProcessoFGTS1 = mDset.Fields("nrProcessoFGTS1").Value
        End If

        If IsNull6(mDset.Fields("codSuspFGTS1").Value) Then
            mcodSuspFGTS1 = ""
        Else
            mcodSuspFGTS1 = mDset.Fields("codSuspFGTS1").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoFGTS2").Value) Then
            mnrProcessoFGTS2 = ""
        Else
            mnrProcessoFGTS2 = mDset.Fields("nrProcessoFGTS2").Value
        End If

        If IsNull6(mDset.Fields("codSuspFGTS2").Value) Then
            mcodSuspFGTS2 = ""
        Else
            mcodSuspFGTS2 = mDset.Fields("codSuspFGTS2").Value
        End If


        ' FGTS group 3 has the same two columns and defaults.
        If IsNull6(mDset.Fields("nrProcessoFGTS3").Value) Then
            mnrProcessoFGTS3 = ""
        Else
            mnrProcessoFGTS3 = mDset.Fields("nrProcessoFGTS3").Value
        End If

        If IsNull6(mDset.Fields("codSuspFGTS3").Value) Then
            mcodSuspFGTS3 = ""
        Else
            mcodSuspFGTS3 = mDset.Fields("codSuspFGTS3").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoFGTS4").Value) Then
            mnrProcessoFGTS4 = ""
        Else
            mnrProcessoFGTS4 = mDset.Fields("nrProcessoFGTS4").Value
        End If

        If IsNull6(mDset.Fields("codSuspFGTS4").Value) Then
            mcodSuspFGTS4 = ""
        Else
            mcodSuspFGTS4 = mDset.Fields("codSuspFGTS4").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoFGTS5").Value) Then
            mnrProcessoFGTS5 = ""
        Else
            mnrProcessoFGTS5 = mDset.Fields("nrProcessoFGTS5").Value
        End If

        If IsNull6(mDset.Fields("codSuspFGTS5").Value) Then
            mcodSuspFGTS5 = ""
        Else
            mcodSuspFGTS5 = mDset.Fields("codSuspFGTS5").Value
        End If

        ' FGTS groups 6 to 9 repeat the pattern unchanged.
        If IsNull6(mDset.Fields("nrProcessoFGTS6").Value) Then
            mnrProcessoFGTS6 = ""
        Else
            mnrProcessoFGTS6 = mDset.Fields("nrProcessoFGTS6").Value
        End If

        If IsNull6(mDset.Fields("codSuspFGTS6").Value) Then
            mcodSuspFGTS6 = ""
        Else
            mcodSuspFGTS6 = mDset.Fields("codSuspFGTS6").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoFGTS7").Value) Then
            mnrProcessoFGTS7 = ""
        Else
            mnrProcessoFGTS7 = mDset.Fields("nrProcessoFGTS7").Value
        End If

        If IsNull6(mDset.Fields("codSuspFGTS7").Value) Then
            mcodSuspFGTS7 = ""
        Else
            mcodSuspFGTS7 = mDset.Fields("codSuspFGTS7").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoFGTS8").Value) Then
            mnrProcessoFGTS8 = ""
        Else
            mnrProcessoFGTS8 = mDset.Fields("nrProcessoFGTS8").Value
        End If

        If IsNull6(mDset.Fields("codSuspFGTS8").Value) Then
            mcodSuspFGTS8 = ""
        Else
            mcodSuspFGTS8 = mDset.Fields("codSuspFGTS8").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoFGTS9").Value) Then
            mnrProcessoFGTS9 = ""
        Else
            mnrProcessoFGTS9 = mDset.Fields("nrProcessoFGTS9").Value
        End If

        If IsNull6(mDset.Fields("codSuspFGTS9").Value) Then
            mcodSuspFGTS9 = ""
        Else
            mcodSuspFGTS9 = mDset.Fields("codSuspFGTS9").Value
        End If


        ' The SIND pairs start here, again two columns per suffix from 0 to 9 with empty-string
        ' defaults.
        If IsNull6(mDset.Fields("nrProcessoSIND0").Value) Then
            mnrProcessoSIND0 = ""
        Else
            mnrProcessoSIND0 = mDset.Fields("nrProcessoSIND0").Value
        End If

        If IsNull6(mDset.Fields("codSuspSIND0").Value) Then
            mcodSuspSIND0 = ""
        Else
            mcodSuspSIND0 = mDset.Fields("codSuspSIND0").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoSIND1").Value) Then
            mnrProcessoSIND1 = ""
        Else
            mnrProcessoSIND1 = mDset.Fields("nrProcessoSIND1").Value
        End If

        If IsNull6(mDset.Fields("codSuspSIND1").Value) Then
            mcodSuspSIND1 = ""
        Else
            mcodSuspSIND1 = mDset.Fields("codSuspSIND1").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoSIND2").Value) Then
            mnrProcessoSIND2 = ""
        Else
            mnrProcessoSIND2 = mDset.Fields("nrProcessoSIND2").Value
        End If

        If IsNull6(mDset.Fields("codSuspSIND2").Value) Then
            mcodSuspSIND2 = ""
        Else
            mcodSuspSIND2 = mDset.Fields("codSuspSIND2").Value
        End If


        ' SIND group 3 has the same two columns and defaults.
        If IsNull6(mDset.Fields("nrProcessoSIND3").Value) Then
            mnrProcessoSIND3 = ""
        Else
            mnrProcessoSIND3 = mDset.Fields("nrProcessoSIND3").Value
        End If

        If IsNull6(mDset.Fields("codSuspSIND3").Value) Then
            mcodSuspSIND3 = ""
        Else
            mcodSuspSIND3 = mDset.Fields("codSuspSIND3").Value
        End If


        If IsNull6(mDset.Fields("nrProcessoSIND4").Value) Then
            mnrProcessoSIND4 = ""
        Else
            mnrProcessoSIND4 = mDset.Fields("nrProcessoSIND4").Value
        End If

        If IsNull6(mDset.Fields("codSuspSIND4").Value) Then
            mcodSuspSIND4 = ""
        Else
            mcodSuspSIND4 = mDset.Fields("codSuspSIND4").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoSIND5").Value) Then
            mnrProcessoSIND5 = ""
        Else
            mnrProcessoSIND5 = mDset.Fields("nrProcessoSIND5").Value
        End If

        If IsNull6(mDset.Fields("codSuspSIND5").Value) Then
            mcodSuspSIND5 = ""
        Else
            mcodSuspSIND5 = mDset.Fields("codSuspSIND5").Value
        End If


        ' SIND groups 6 to 9 repeat the pattern unchanged, and group 9 is the last numbered column
        ' read.
        If IsNull6(mDset.Fields("nrProcessoSIND6").Value) Then
            mnrProcessoSIND6 = ""
        Else
            mnrProcessoSIND6 = mDset.Fields("nrProcessoSIND6").Value
        End If

        If IsNull6(mDset.Fields("codSuspSIND6").Value) Then
            mcodSuspSIND6 = ""
        Else
            mcodSuspSIND6 = mDset.Fields("codSuspSIND6").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoSIND7").Value) Then
            mnrProcessoSIND7 = ""
        Else
            mnrProcessoSIND7 = mDset.Fields("nrProcessoSIND7").Value
        End If

        If IsNull6(mDset.Fields("codSuspSIND7").Value) Then
            mcodSuspSIND7 = ""
        Else
            mcodSuspSIND7 = mDset.Fields("codSuspSIND7").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoSIND8").Value) Then
            mnrProcessoSIND8 = ""
        Else
            mnrProcessoSIND8 = mDset.Fields("nrProcessoSIND8").Value
        End If

        If IsNull6(mDset.Fields("codSuspSIND8").Value) Then
            mcodSuspSIND8 = ""
        Else
            mcodSuspSIND8 = mDset.Fields("codSuspSIND8").Value
        End If

        If IsNull6(mDset.Fields("nrProcessoSIND9").Value) Then
            mnrProcessoSIND9 = ""
        Else
            mnrProcessoSIND9 = mDset.Fields("nrProcessoSIND9").Value
        End If

        If IsNull6(mDset.Fields("codSuspSIND9").Value) Then
            mcodSuspSIND9 = ""
        Else
            mcodSuspSIND9 = mDset.Fields("codSuspSIND9").Value
        End If

        ' nroRecibo and the columns after it are single columns read on every call, each
        ' defaulting to an empty string when null.
        If IsNull6(mDset.Fields("nroRecibo").Value) Then
            mnroRecibo = ""
        Else
            mnroRecibo = mDset.Fields("nroRecibo").Value
        End If

        ' The two NovaValidadeAlt dates default to an empty string like dtIniValidade and
        ' dtFimValidade, so the caller sees "" for an absent date in both pairs.
        If IsNull6(mDset.Fields("dtIniNovaValidadeAlt").Value) Then
            mdtIniNovaValidadeAlt = ""
        Else
            mdtIniNovaValidadeAlt = mDset.Fields("dtIniNovaValidadeAlt").Value
        End If

        If IsNull6(mDset.Fields("dtFimNovaValidadeAlt").Value) Then
            mdtFimNovaValidadeAlt = ""
        Else
            mdtFimNovaValidadeAlt = mDset.Fields("dtFimNovaValidadeAlt").Value
        End If

        ' ChaveAlteracao is the last column copied. Any column added to the table needs its own
        ' block above this line, before success is reported.
        If IsNull6(mDset.Fields("ChaveAlteracao").Value) Then
            mChaveAlteracao = ""
        Else
            mChaveAlteracao = mDset.Fields("ChaveAlteracao").Value
        End If


        ' mRetorno is set to 0 only after every column above was copied without error. A caller
        ' that sees 0 knows the whole row reached the members, including groups 8 to 15 when the
        ' column check allowed them.
        mRetorno = 0

        ' Exit Sub keeps the success path from falling into Trata_Erro, which would report an
        ' error with no cause and overwrite mRetorno with 2.
        Exit Sub

' The handler has no Resume, so after reporting, control leaves the sub and no later column is
' copied.
Trata_Erro:
        ' The error number and description are taken from Err at the moment of failure. The
        ' literal arguments are passed to CR_ExibeErros unchanged, and their effect lies in that
        ' method.
        Call oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: MoveDados", 0)

        ' A value of 2 tells the caller the copy failed partway. The handler does not clear any
        ' member, so some members hold this row's values and the rest hold earlier ones.
        mRetorno = 2

    End Sub

End Class
