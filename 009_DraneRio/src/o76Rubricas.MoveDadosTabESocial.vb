' Copies the eSocial process columns of the record `mvarDset` is on into this class's `mrub*`
' members, one column at a time. Each Null becomes 0 for type codes, extinction codes and the
' branch number, or an empty string for process numbers and the company code. The columns come in
' groups: an unnumbered slot and slots 1 to 9 for INSS, IRRF, FGTS and SIND; slots 10 to 15 for
' INSS only, read when `mvarExpProc` is true; then an unnumbered slot plus slots 1 to 9 for RPPS.
' On success `mvarRetorno` is 0 and `mvarModo` is 1; any runtime error goes to
' `CR77Lib.oErr.CR_TrataErros` and leaves `mvarRetorno` at 1. `mvarDset` must already sit on the
' wanted record, and `mvarExpProc` must be set, before the call.
Imports VBLibrary

Partial Friend Class o76Rubricas : Implements System.IDisposable
    ''' <summary>
    ''' Private, so it runs only from inside `o76Rubricas`. It takes no arguments and returns
    ''' nothing: callers read the outcome from `mvarRetorno` (0 success, 1 failure) and the data
    ''' from the `mrub*` members it overwrites.
    ''' </summary>
    Private Sub sMoveDadosTabESocial()
        ' Any runtime error in the body jumps straight to `TrataErro` and skips every remaining
        ' copy. Examples are a column name the record lacks, or a value that will not convert to
        ' its member. Members before the failing column then hold the new record's values, while
        ' those after it keep whatever they held before.
        On Error GoTo TrataErro
        '****************************
        'trata variaveis de saida
        '****************************
        '---------Código da Empresa Quando Local Pagto---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubCodEmpLocal").Value) Then
            ' The Null test comes first because assigning a Null straight into a text member
            ' raises a conversion error, which would end the whole copy in `TrataErro`. The empty
            ' string stands in, so a Null code and a stored empty code end up the same here.
            mrubCodEmpLocal = ""
        Else
            ' The column is read a second time rather than reused from the test. A stored code
            ' such as "0012" reaches `mrubCodEmpLocal` as "0012", with whatever conversion VB
            ' applies for the member's declared type.
            mrubCodEmpLocal = mvarDset.Fields("rubCodEmpLocal").Value
        End If
        '---------Nro filial Quando Local Pagto---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubNroFilLocal").Value) Then
            ' Numeric default: a Null branch number becomes 0. From `mrubNroFilLocal` alone, later
            ' code cannot tell a stored 0 from a missing value.
            mrubNroFilLocal = 0
        Else
            ' A stored 3 is copied as 3. If the value cannot convert to the member's type, an
            ' error is raised and control goes to `TrataErro`, leaving this and all later members
            ' unchanged by this call.
            mrubNroFilLocal = mvarDset.Fields("rubNroFilLocal").Value
        End If
        '---------Indicativo de Tipo de Processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcessoINSS").Value) Then
            ' Start of the process slots. This is the unnumbered INSS slot, whose type code falls
            ' back to 0 on Null. Every Tipo and ExtDec column below uses the same 0 default.
            mrubESTipoProcessoINSS = 0
        Else
            ' A non-null type code, for example 1, is stored unchanged. No range check is made
            ' here, so any number the column holds reaches `mrubESTipoProcessoINSS` as is.
            mrubESTipoProcessoINSS = mvarDset.Fields("rubESTipoProcessoINSS").Value
        End If
        '---------Número do processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcessoINSS").Value) Then
            ' Process numbers default to an empty string, not 0. Code that tests for "no process
            ' in this slot" should therefore compare `mrubESNroProcesso*` members with "".
            mrubESNroProcessoINSS = ""
        Else
            ' Copied as stored. A number like "1234567" stays text, so leading zeros or
            ' punctuation in the column survive into `mrubESNroProcessoINSS`.
            mrubESNroProcessoINSS = mvarDset.Fields("rubESNroProcessoINSS").Value
        End If
        '---------Extinção da Decisão/Sentença: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcessoINSS").Value) Then
            ' Only the INSS and RPPS groups carry an ExtDec column; IRRF, FGTS and SIND slots have
            ' just a type and a number. Null here gives 0.
            mrubESExtDecProcessoINSS = 0
        Else
            ' A stored extinction code such as 2 is copied as 2 into `mrubESExtDecProcessoINSS`,
            ' completing the three values of the unnumbered INSS slot.
            mrubESExtDecProcessoINSS = mvarDset.Fields("rubESExtDecProcessoINSS").Value
        End If
        '---------Indicativo de Tipo de Processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcessoIRRF").Value) Then
            ' IRRF slot without a number: a type code and a process number only, no extinction
            ' column. Null gives 0, as for INSS.
            mrubESTipoProcessoIRRF = 0
        Else
            ' A stored type code of 1 becomes `mrubESTipoProcessoIRRF` = 1. The IRRF pair is
            ' independent of the INSS trio above; a Null in one does not affect the other.
            mrubESTipoProcessoIRRF = mvarDset.Fields("rubESTipoProcessoIRRF").Value
        End If
        '---------Número do processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcessoIRRF").Value) Then
            ' A Null IRRF process number becomes "". Together with a 0 type code, this marks the
            ' slot as unused for readers of these members.
            mrubESNroProcessoIRRF = ""
        Else
            mrubESNroProcessoIRRF = mvarDset.Fields("rubESNroProcessoIRRF").Value
        End If
        '---------Indicativo de Tipo de Processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcessoFGTS").Value) Then
            ' FGTS pair for the unnumbered slot. Same pattern as IRRF: Null type becomes 0, Null
            ' number becomes "" on the next block.
            mrubESTipoProcessoFGTS = 0
        Else
            mrubESTipoProcessoFGTS = mvarDset.Fields("rubESTipoProcessoFGTS").Value
        End If
        '---------Número do processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcessoFGTS").Value) Then
            ' With `rubESNroProcessoFGTS` Null and `rubESTipoProcessoFGTS` = 2, the members become
            ' 2 and "". The two columns are handled separately, so a type without a number is
            ' copied as such.
            mrubESNroProcessoFGTS = ""
        Else
            mrubESNroProcessoFGTS = mvarDset.Fields("rubESNroProcessoFGTS").Value
        End If
        '---------Indicativo de Tipo de Processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcessoSIND").Value) Then
            ' SIND pair closes the unnumbered slot. After it, the same INSS trio and IRRF, FGTS
            ' and SIND pairs repeat for slots 1 to 9, each slot digit placed between "Processo"
            ' and the tax suffix in the column names.
            mrubESTipoProcessoSIND = 0
        Else
            mrubESTipoProcessoSIND = mvarDset.Fields("rubESTipoProcessoSIND").Value
        End If
        '---------Número do processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcessoSIND").Value) Then
            ' Null gives "" for the SIND process number, ending the eleven column reads of the
            ' unnumbered slot: three for INSS and two each for IRRF, FGTS and SIND.
            mrubESNroProcessoSIND = ""
        Else
            ' Copied unchanged. A column name misspelt in any of these pairs would raise an error
            ' on lookup and abort the copy at that point.
            mrubESNroProcessoSIND = mvarDset.Fields("rubESNroProcessoSIND").Value
        End If
        '---------Indicativo de Tipo de Processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso1INSS").Value) Then
            ' Slot 1 begins. Column names insert the digit after "Processo", e.g.
            ' `rubESTipoProcesso1INSS`, and the member names follow the same pattern, so adding a
            ' slot means adding both the column and the member.
            mrubESTipoProcesso1INSS = 0
        Else
            mrubESTipoProcesso1INSS = mvarDset.Fields("rubESTipoProcesso1INSS").Value
        End If
        '---------Número do processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso1INSS").Value) Then
            ' Slot 1 INSS process number: Null becomes "", otherwise the stored text is kept.
            mrubESNroProcesso1INSS = ""
        Else
            mrubESNroProcesso1INSS = mvarDset.Fields("rubESNroProcesso1INSS").Value
        End If
        '---------Extinção da Decisão/Sentença: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso1INSS").Value) Then
            ' Slot 1 INSS extinction code, defaulting to 0. Each numbered INSS slot from 1 to 9
            ' reads this third column; the other taxes do not.
            mrubESExtDecProcesso1INSS = 0
        Else
            mrubESExtDecProcesso1INSS = mvarDset.Fields("rubESExtDecProcesso1INSS").Value
        End If
        '---------Indicativo de Tipo de Processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso1IRRF").Value) Then
            mrubESTipoProcesso1IRRF = 0
        Else
            mrubESTipoProcesso1IRRF = mvarDset.Fields("rubESTipoProcesso1IRRF").Value
        End If
        '---------Número do processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso1IRRF").Value) Then
            mrubESNroProcesso1IRRF = ""
        Else
            mrubESNroProcesso1IRRF = mvarDset.Fields("rubESNroProcesso1IRRF").Value
        End If
        '---------Indicativo de Tipo de Processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso1FGTS").Value) Then
            mrubESTipoProcesso1FGTS = 0
        Else
            mrubESTipoProcesso1FGTS = mvarDset.Fields("rubESTipoProcesso1FGTS").Value
        End If
        '---------Número do processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso1FGTS").Value) Then
            mrubESNroProcesso1FGTS = ""
        Else
            mrubESNroProcesso1FGTS = mvarDset.Fields("rubESNroProcesso1FGTS").Value
        End If
        '---------Indicativo de Tipo de Processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso1SIND").Value) Then
            mrubESTipoProcesso1SIND = 0
        Else
            mrubESTipoProcesso1SIND = mvarDset.Fields("rubESTipoProcesso1SIND").Value
        End If
        '---------Número do processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso1SIND").Value) Then
            mrubESNroProcesso1SIND = ""
        Else
            mrubESNroProcesso1SIND = mvarDset.Fields("rubESNroProcesso1SIND").Value
        End If
        '---------Indicativo de Tipo de Processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso2INSS").Value) Then
            ' Slot 2 repeats the slot 1 pattern exactly. For a record where only slot 1 is filled,
            ' slots 2 onward each end as 0 and "" pairs.
            mrubESTipoProcesso2INSS = 0
        Else
            mrubESTipoProcesso2INSS = mvarDset.Fields("rubESTipoProcesso2INSS").Value
        End If
        '---------Número do processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso2INSS").Value) Then
            mrubESNroProcesso2INSS = ""
        Else
            mrubESNroProcesso2INSS = mvarDset.Fields("rubESNroProcesso2INSS").Value
        End If
        '---------Extinção da Decisão/Sentença: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso2INSS").Value) Then
            ' Slot 2 INSS extinction: Null gives 0, a stored 1 gives 1.
            mrubESExtDecProcesso2INSS = 0
        Else
            mrubESExtDecProcesso2INSS = mvarDset.Fields("rubESExtDecProcesso2INSS").Value
        End If
        '---------Indicativo de Tipo de Processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso2IRRF").Value) Then
            mrubESTipoProcesso2IRRF = 0
        Else
            mrubESTipoProcesso2IRRF = mvarDset.Fields("rubESTipoProcesso2IRRF").Value
        End If
        '---------Número do processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso2IRRF").Value) Then
            mrubESNroProcesso2IRRF = ""
        Else
            mrubESNroProcesso2IRRF = mvarDset.Fields("rubESNroProcesso2IRRF").Value
        End If
        '---------Indicativo de Tipo de Processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso2FGTS").Value) Then
            mrubESTipoProcesso2FGTS = 0
        Else
            mrubESTipoProcesso2FGTS = mvarDset.Fields("rubESTipoProcesso2FGTS").Value
        End If
        '---------Número do processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso2FGTS").Value) Then
            mrubESNroProcesso2FGTS = ""
        Else
            mrubESNroProcesso2FGTS = mvarDset.Fields("rubESNroProcesso2FGTS").Value
        End If
        '---------Indicativo de Tipo de Processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso2SIND").Value) Then
            mrubESTipoProcesso2SIND = 0
        Else
            mrubESTipoProcesso2SIND = mvarDset.Fields("rubESTipoProcesso2SIND").Value
        End If
        '---------Número do processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso2SIND").Value) Then
            mrubESNroProcesso2SIND = ""
        Else
            mrubESNroProcesso2SIND = mvarDset.Fields("rubESNroProcesso2SIND").Value
        End If
        '---------Indicativo de Tipo de Processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso3INSS").Value) Then
            ' Slot 3, same eleven reads: INSS type, number and extinction, then IRRF, FGTS and
            ' SIND type and number.
            mrubESTipoProcesso3INSS = 0
        Else
            mrubESTipoProcesso3INSS = mvarDset.Fields("rubESTipoProcesso3INSS").Value
        End If
        '---------Número do processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso3INSS").Value) Then
            mrubESNroProcesso3INSS = ""
        Else
            mrubESNroProcesso3INSS = mvarDset.Fields("rubESNroProcesso3INSS").Value
        End If
        '---------Extinção da Decisão/Sentença: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso3INSS").Value) Then
            mrubESExtDecProcesso3INSS = 0
        Else
            mrubESExtDecProcesso3INSS = mvarDset.Fields("rubESExtDecProcesso3INSS").Value
        End If
        '---------Indicativo de Tipo de Processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso3IRRF").Value) Then
            mrubESTipoProcesso3IRRF = 0
        Else
            mrubESTipoProcesso3IRRF = mvarDset.Fields("rubESTipoProcesso3IRRF").Value
        End If
        '---------Número do processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso3IRRF").Value) Then
            mrubESNroProcesso3IRRF = ""
        Else
            mrubESNroProcesso3IRRF = mvarDset.Fields("rubESNroProcesso3IRRF").Value
        End If
        '---------Indicativo de Tipo de Processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso3FGTS").Value) Then
            mrubESTipoProcesso3FGTS = 0
        Else
            mrubESTipoProcesso3FGTS = mvarDset.Fields("rubESTipoProcesso3FGTS").Value
        End If
        '---------Número do processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso3FGTS").Value) Then
            mrubESNroProcesso3FGTS = ""
        Else
            mrubESNroProcesso3FGTS = mvarDset.Fields("rubESNroProcesso3FGTS").Value
        End If
        '---------Indicativo de Tipo de Processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso3SIND").Value) Then
            mrubESTipoProcesso3SIND = 0
        Else
            mrubESTipoProcesso3SIND = mvarDset.Fields("rubESTipoProcesso3SIND").Value
        End If
        '---------Número do processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso3SIND").Value) Then
            mrubESNroProcesso3SIND = ""
        Else
            mrubESNroProcesso3SIND = mvarDset.Fields("rubESNroProcesso3SIND").Value
        End If
        '---------Indicativo de Tipo de Processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso4INSS").Value) Then
            ' Slot 4 INSS type code. The order of reads does not matter for the result on success,
            ' but on an error it decides which members were already refreshed.
            mrubESTipoProcesso4INSS = 0
        Else
            mrubESTipoProcesso4INSS = mvarDset.Fields("rubESTipoProcesso4INSS").Value
        End If
        '---------Número do processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso4INSS").Value) Then
            mrubESNroProcesso4INSS = ""
        Else
            mrubESNroProcesso4INSS = mvarDset.Fields("rubESNroProcesso4INSS").Value
        End If
        '---------Extinção da Decisão/Sentença: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso4INSS").Value) Then
            mrubESExtDecProcesso4INSS = 0
        Else
            mrubESExtDecProcesso4INSS = mvarDset.Fields("rubESExtDecProcesso4INSS").Value
        End If
        '---------Indicativo de Tipo de Processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso4IRRF").Value) Then
            mrubESTipoProcesso4IRRF = 0
        Else
            mrubESTipoProcesso4IRRF = mvarDset.Fields("rubESTipoProcesso4IRRF").Value
        End If
        '---------Número do processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso4IRRF").Value) Then
            mrubESNroProcesso4IRRF = ""
        Else
            mrubESNroProcesso4IRRF = mvarDset.Fields("rubESNroProcesso4IRRF").Value
        End If
        '---------Indicativo de Tipo de Processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso4FGTS").Value) Then
            mrubESTipoProcesso4FGTS = 0
        Else
            mrubESTipoProcesso4FGTS = mvarDset.Fields("rubESTipoProcesso4FGTS").Value
        End If
        '---------Número do processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso4FGTS").Value) Then
            mrubESNroProcesso4FGTS = ""
        Else
            mrubESNroProcesso4FGTS = mvarDset.Fields("rubESNroProcesso4FGTS").Value
        End If
        '---------Indicativo de Tipo de Processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso4SIND").Value) Then
            mrubESTipoProcesso4SIND = 0
        Else
            mrubESTipoProcesso4SIND = mvarDset.Fields("rubESTipoProcesso4SIND").Value
        End If
        '---------Número do processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso4SIND").Value) Then
            mrubESNroProcesso4SIND = ""
        Else
            mrubESNroProcesso4SIND = mvarDset.Fields("rubESNroProcesso4SIND").Value
        End If
        '---------Indicativo de Tipo de Processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso5INSS").Value) Then
            ' Slot 5. Because each slot is copied whole before the next, an error in slot 5 leaves
            ' slots 1 to 4 filled from this record and slots 6 onward from the previous one.
            mrubESTipoProcesso5INSS = 0
        Else
            mrubESTipoProcesso5INSS = mvarDset.Fields("rubESTipoProcesso5INSS").Value
        End If
        '---------Número do processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso5INSS").Value) Then
            mrubESNroProcesso5INSS = ""
        Else
            mrubESNroProcesso5INSS = mvarDset.Fields("rubESNroProcesso5INSS").Value
        End If
        '---------Extinção da Decisão/Sentença: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso5INSS").Value) Then
            mrubESExtDecProcesso5INSS = 0
        Else
            mrubESExtDecProcesso5INSS = mvarDset.Fields("rubESExtDecProcesso5INSS").Value
        End If
        '---------Indicativo de Tipo de Processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso5IRRF").Value) Then
            mrubESTipoProcesso5IRRF = 0
        Else
            mrubESTipoProcesso5IRRF = mvarDset.Fields("rubESTipoProcesso5IRRF").Value
        End If
        '---------Número do processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso5IRRF").Value) Then
            mrubESNroProcesso5IRRF = ""
        Else
            mrubESNroProcesso5IRRF = mvarDset.Fields("rubESNroProcesso5IRRF").Value
        End If
        '---------Indicativo de Tipo de Processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso5FGTS").Value) Then
            mrubESTipoProcesso5FGTS = 0
        Else
            mrubESTipoProcesso5FGTS = mvarDset.Fields("rubESTipoProcesso5FGTS").Value
        End If
        '---------Número do processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso5FGTS").Value) Then
            mrubESNroProcesso5FGTS = ""
        Else
            mrubESNroProcesso5FGTS = mvarDset.Fields("rubESNroProcesso5FGTS").Value
        End If
        '---------Indicativo de Tipo de Processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso5SIND").Value) Then
            mrubESTipoProcesso5SIND = 0
        Else
            mrubESTipoProcesso5SIND = mvarDset.Fields("rubESTipoProcesso5SIND").Value
        End If
        '---------Número do processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso5SIND").Value) Then
            mrubESNroProcesso5SIND = ""
        Else
            mrubESNroProcesso5SIND = mvarDset.Fields("rubESNroProcesso5SIND").Value
        End If
        '---------Indicativo de Tipo de Processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso6INSS").Value) Then
            ' Slot 6 INSS type code, 0 on Null.
            mrubESTipoProcesso6INSS = 0
        Else
            mrubESTipoProcesso6INSS = mvarDset.Fields("rubESTipoProcesso6INSS").Value
        End If
        '---------Número do processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso6INSS").Value) Then
            mrubESNroProcesso6INSS = ""
        Else
            mrubESNroProcesso6INSS = mvarDset.Fields("rubESNroProcesso6INSS").Value
        End If
        '---------Extinção da Decisão/Sentença: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso6INSS").Value) Then
            mrubESExtDecProcesso6INSS = 0
        Else
            mrubESExtDecProcesso6INSS = mvarDset.Fields("rubESExtDecProcesso6INSS").Value
        End If
        '---------Indicativo de Tipo de Processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso6IRRF").Value) Then
            mrubESTipoProcesso6IRRF = 0
        Else
            mrubESTipoProcesso6IRRF = mvarDset.Fields("rubESTipoProcesso6IRRF").Value
        End If
        '---------Número do processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso6IRRF").Value) Then
            mrubESNroProcesso6IRRF = ""
        Else
            mrubESNroProcesso6IRRF = mvarDset.Fields("rubESNroProcesso6IRRF").Value
        End If
        '---------Indicativo de Tipo de Processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso6FGTS").Value) Then
            mrubESTipoProcesso6FGTS = 0
        Else
            mrubESTipoProcesso6FGTS = mvarDset.Fields("rubESTipoProcesso6FGTS").Value
        End If
        '---------Número do processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso6FGTS").Value) Then
            mrubESNroProcesso6FGTS = ""
        Else
            mrubESNroProcesso6FGTS = mvarDset.Fields("rubESNroProcesso6FGTS").Value
        End If
        '---------Indicativo de Tipo de Processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso6SIND").Value) Then
            mrubESTipoProcesso6SIND = 0
        Else
            mrubESTipoProcesso6SIND = mvarDset.Fields("rubESTipoProcesso6SIND").Value
        End If
        '---------Número do processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso6SIND").Value) Then
            mrubESNroProcesso6SIND = ""
        Else
            mrubESNroProcesso6SIND = mvarDset.Fields("rubESNroProcesso6SIND").Value
        End If
        '---------Indicativo de Tipo de Processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso7INSS").Value) Then
            ' Slot 7 INSS type code, 0 on Null. Unlike slots 10 to 15, these numbered slots do not
            ' depend on `mvarExpProc`.
            mrubESTipoProcesso7INSS = 0
        Else
            mrubESTipoProcesso7INSS = mvarDset.Fields("rubESTipoProcesso7INSS").Value
        End If
        '---------Número do processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso7INSS").Value) Then
            mrubESNroProcesso7INSS = ""
        Else
            mrubESNroProcesso7INSS = mvarDset.Fields("rubESNroProcesso7INSS").Value
        End If
        '---------Extinção da Decisão/Sentença: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso7INSS").Value) Then
            mrubESExtDecProcesso7INSS = 0
        Else
            mrubESExtDecProcesso7INSS = mvarDset.Fields("rubESExtDecProcesso7INSS").Value
        End If
        '---------Indicativo de Tipo de Processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso7IRRF").Value) Then
            mrubESTipoProcesso7IRRF = 0
        Else
            mrubESTipoProcesso7IRRF = mvarDset.Fields("rubESTipoProcesso7IRRF").Value
        End If
        '---------Número do processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso7IRRF").Value) Then
            mrubESNroProcesso7IRRF = ""
        Else
            mrubESNroProcesso7IRRF = mvarDset.Fields("rubESNroProcesso7IRRF").Value
        End If
        '---------Indicativo de Tipo de Processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso7FGTS").Value) Then
            mrubESTipoProcesso7FGTS = 0
        Else
            mrubESTipoProcesso7FGTS = mvarDset.Fields("rubESTipoProcesso7FGTS").Value
        End If
        '---------Número do processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso7FGTS").Value) Then
            mrubESNroProcesso7FGTS = ""
        Else
            mrubESNroProcesso7FGTS = mvarDset.Fields("rubESNroProcesso7FGTS").Value
        End If
        '---------Indicativo de Tipo de Processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso7SIND").Value) Then
            mrubESTipoProcesso7SIND = 0
        Else
            mrubESTipoProcesso7SIND = mvarDset.Fields("rubESTipoProcesso7SIND").Value
        End If
        '---------Número do processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso7SIND").Value) Then
            mrubESNroProcesso7SIND = ""
        Else
            mrubESNroProcesso7SIND = mvarDset.Fields("rubESNroProcesso7SIND").Value
        End If
        '---------Indicativo de Tipo de Processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso8INSS").Value) Then
            ' Slot 8 INSS type code, 0 on Null.
            mrubESTipoProcesso8INSS = 0
        Else
            mrubESTipoProcesso8INSS = mvarDset.Fields("rubESTipoProcesso8INSS").Value
        End If
        '---------Número do processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso8INSS").Value) Then
            mrubESNroProcesso8INSS = ""
        Else
            mrubESNroProcesso8INSS = mvarDset.Fields("rubESNroProcesso8INSS").Value
        End If
        '---------Extinção da Decisão/Sentença: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso8INSS").Value) Then
            mrubESExtDecProcesso8INSS = 0
        Else
            mrubESExtDecProcesso8INSS = mvarDset.Fields("rubESExtDecProcesso8INSS").Value
        End If
        '---------Indicativo de Tipo de Processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso8IRRF").Value) Then
            mrubESTipoProcesso8IRRF = 0
        Else
            mrubESTipoProcesso8IRRF = mvarDset.Fields("rubESTipoProcesso8IRRF").Value
        End If
        '---------Número do processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso8IRRF").Value) Then
            mrubESNroProcesso8IRRF = ""
        Else
            mrubESNroProcesso8IRRF = mvarDset.Fields("rubESNroProcesso8IRRF").Value
        End If
        '---------Indicativo de Tipo de Processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso8FGTS").Value) Then
            mrubESTipoProcesso8FGTS = 0
        Else
            mrubESTipoProcesso8FGTS = mvarDset.Fields("rubESTipoProcesso8FGTS").Value
        End If
        '---------Número do processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso8FGTS").Value) Then
            mrubESNroProcesso8FGTS = ""
        Else
            mrubESNroProcesso8FGTS = mvarDset.Fields("rubESNroProcesso8FGTS").Value
        End If
        '---------Indicativo de Tipo de Processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso8SIND").Value) Then
            mrubESTipoProcesso8SIND = 0
        Else
            mrubESTipoProcesso8SIND = mvarDset.Fields("rubESTipoProcesso8SIND").Value
        End If
        '---------Número do processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso8SIND").Value) Then
            mrubESNroProcesso8SIND = ""
        Else
            mrubESNroProcesso8SIND = mvarDset.Fields("rubESNroProcesso8SIND").Value
        End If
        '---------Indicativo de Tipo de Processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso9INSS").Value) Then
            ' Slot 9 is the last slot that carries IRRF, FGTS and SIND pairs; higher-numbered
            ' slots exist only for INSS.
            mrubESTipoProcesso9INSS = 0
        Else
            mrubESTipoProcesso9INSS = mvarDset.Fields("rubESTipoProcesso9INSS").Value
        End If
        '---------Número do processo: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso9INSS").Value) Then
            mrubESNroProcesso9INSS = ""
        Else
            mrubESNroProcesso9INSS = mvarDset.Fields("rubESNroProcesso9INSS").Value
        End If
        '---------Extinção da Decisão/Sentença: INSS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso9INSS").Value) Then
            mrubESExtDecProcesso9INSS = 0
        Else
            mrubESExtDecProcesso9INSS = mvarDset.Fields("rubESExtDecProcesso9INSS").Value
        End If
        '---------Indicativo de Tipo de Processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso9IRRF").Value) Then
            mrubESTipoProcesso9IRRF = 0
        Else
            mrubESTipoProcesso9IRRF = mvarDset.Fields("rubESTipoProcesso9IRRF").Value
        End If
        '---------Número do processo: IRRF---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso9IRRF").Value) Then
            mrubESNroProcesso9IRRF = ""
        Else
            mrubESNroProcesso9IRRF = mvarDset.Fields("rubESNroProcesso9IRRF").Value
        End If
        '---------Indicativo de Tipo de Processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso9FGTS").Value) Then
            mrubESTipoProcesso9FGTS = 0
        Else
            mrubESTipoProcesso9FGTS = mvarDset.Fields("rubESTipoProcesso9FGTS").Value
        End If
        '---------Número do processo: FGTS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso9FGTS").Value) Then
            mrubESNroProcesso9FGTS = ""
        Else
            mrubESNroProcesso9FGTS = mvarDset.Fields("rubESNroProcesso9FGTS").Value
        End If
        '---------Indicativo de Tipo de Processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso9SIND").Value) Then
            ' Slot 9 SIND type code, 0 on Null.
            mrubESTipoProcesso9SIND = 0
        Else
            mrubESTipoProcesso9SIND = mvarDset.Fields("rubESTipoProcesso9SIND").Value
        End If
        '---------Número do processo: SINDICAL---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso9SIND").Value) Then
            ' Last SIND number, "" on Null. Up to here the routine has read 110 columns: 11 per
            ' slot for the unnumbered slot and slots 1 to 9.
            mrubESNroProcesso9SIND = ""
        Else
            mrubESNroProcesso9SIND = mvarDset.Fields("rubESNroProcesso9SIND").Value
        End If

        '21/02/2017 - ALTERAÇAO 2.5.1
        If mvarExpProc Then
            '---------Indicativo de Tipo de Processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso10INSS").Value) Then
                ' Reached only when `mvarExpProc` is true. When it is false, the slot 10 to 15
                ' columns are not looked up at all, so the record need not contain them. Their
                ' members then keep whatever values they held before this call instead of being
                ' reset to 0 or "".
                mrubESTipoProcesso10INSS = 0
            Else
                mrubESTipoProcesso10INSS = mvarDset.Fields("rubESTipoProcesso10INSS").Value
            End If
            '---------Número do processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso10INSS").Value) Then
                ' Slot 10 INSS process number, "" on Null. Like the rest of this block, it covers
                ' INSS only: no IRRF, FGTS or SIND columns exist for slots 10 to 15.
                mrubESNroProcesso10INSS = ""
            Else
                mrubESNroProcesso10INSS = mvarDset.Fields("rubESNroProcesso10INSS").Value
            End If
            '---------Extinção da Decisão/Sentença: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso10INSS").Value) Then
                ' Slot 10 extinction code, 0 on Null. Each of slots 10 to 15 reads three columns,
                ' so the flag adds 18 reads.
                mrubESExtDecProcesso10INSS = 0
            Else
                mrubESExtDecProcesso10INSS = mvarDset.Fields("rubESExtDecProcesso10INSS").Value
            End If
            '---------Indicativo de Tipo de Processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso11INSS").Value) Then
                ' Slot 11 INSS trio, same defaults: type 0, number "", extinction 0.
                mrubESTipoProcesso11INSS = 0
            Else
                mrubESTipoProcesso11INSS = mvarDset.Fields("rubESTipoProcesso11INSS").Value
            End If
            '---------Número do processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso11INSS").Value) Then
                mrubESNroProcesso11INSS = ""
            Else
                mrubESNroProcesso11INSS = mvarDset.Fields("rubESNroProcesso11INSS").Value
            End If
            '---------Extinção da Decisão/Sentença: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso11INSS").Value) Then
                mrubESExtDecProcesso11INSS = 0
            Else
                mrubESExtDecProcesso11INSS = mvarDset.Fields("rubESExtDecProcesso11INSS").Value
            End If
            '---------Indicativo de Tipo de Processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso12INSS").Value) Then
                ' Slot 12 INSS type code, 0 on Null.
                mrubESTipoProcesso12INSS = 0
            Else
                mrubESTipoProcesso12INSS = mvarDset.Fields("rubESTipoProcesso12INSS").Value
            End If
            '---------Número do processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso12INSS").Value) Then
                mrubESNroProcesso12INSS = ""
            Else
                mrubESNroProcesso12INSS = mvarDset.Fields("rubESNroProcesso12INSS").Value
            End If
            '---------Extinção da Decisão/Sentença: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso12INSS").Value) Then
                mrubESExtDecProcesso12INSS = 0
            Else
                mrubESExtDecProcesso12INSS = mvarDset.Fields("rubESExtDecProcesso12INSS").Value
            End If
            '---------Indicativo de Tipo de Processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso13INSS").Value) Then
                ' Slot 13 INSS type code, 0 on Null.
                mrubESTipoProcesso13INSS = 0
            Else
                mrubESTipoProcesso13INSS = mvarDset.Fields("rubESTipoProcesso13INSS").Value
            End If
            '---------Número do processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso13INSS").Value) Then
                mrubESNroProcesso13INSS = ""
            Else
                mrubESNroProcesso13INSS = mvarDset.Fields("rubESNroProcesso13INSS").Value
            End If
            '---------Extinção da Decisão/Sentença: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso13INSS").Value) Then
                mrubESExtDecProcesso13INSS = 0
            Else
                mrubESExtDecProcesso13INSS = mvarDset.Fields("rubESExtDecProcesso13INSS").Value
            End If
            '---------Indicativo de Tipo de Processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso14INSS").Value) Then
                mrubESTipoProcesso14INSS = 0
            Else
                mrubESTipoProcesso14INSS = mvarDset.Fields("rubESTipoProcesso14INSS").Value
            End If
            '---------Número do processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso14INSS").Value) Then
                mrubESNroProcesso14INSS = ""
            Else
                mrubESNroProcesso14INSS = mvarDset.Fields("rubESNroProcesso14INSS").Value
            End If
            '---------Extinção da Decisão/Sentença: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso14INSS").Value) Then
                mrubESExtDecProcesso14INSS = 0
            Else
                mrubESExtDecProcesso14INSS = mvarDset.Fields("rubESExtDecProcesso14INSS").Value
            End If
            '---------Indicativo de Tipo de Processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso15INSS").Value) Then
                ' Slot 15 is the highest INSS slot read.
                mrubESTipoProcesso15INSS = 0
            Else
                mrubESTipoProcesso15INSS = mvarDset.Fields("rubESTipoProcesso15INSS").Value
            End If
            '---------Número do processo: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso15INSS").Value) Then
                mrubESNroProcesso15INSS = ""
            Else
                mrubESNroProcesso15INSS = mvarDset.Fields("rubESNroProcesso15INSS").Value
            End If
            '---------Extinção da Decisão/Sentença: INSS---------
            If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso15INSS").Value) Then
                ' Slot 15 extinction code. When `mvarExpProc` is true and this succeeds, all 18
                ' extra INSS members reflect the current record.
                mrubESExtDecProcesso15INSS = 0
            Else
                mrubESExtDecProcesso15INSS = mvarDset.Fields("rubESExtDecProcesso15INSS").Value
            End If
        End If

        '---------Indicativo de Tipo de Processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcessoRPPS").Value) Then
            ' RPPS group, read whatever `mvarExpProc` holds. It starts with an unnumbered slot of
            ' three columns (type, number and extinction) like the INSS trio.
            mrubESTipoProcessoRPPS = 0
        Else
            mrubESTipoProcessoRPPS = mvarDset.Fields("rubESTipoProcessoRPPS").Value
        End If
        '---------Número do processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcessoRPPS").Value) Then
            ' RPPS process number, "" on Null.
            mrubESNroProcessoRPPS = ""
        Else
            mrubESNroProcessoRPPS = mvarDset.Fields("rubESNroProcessoRPPS").Value
        End If
        '---------Extinção da Decisão/Sentença: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcessoRPPS").Value) Then
            ' RPPS extinction code, 0 on Null. RPPS keeps an extinction column in every slot, as
            ' INSS does.
            mrubESExtDecProcessoRPPS = 0
        Else
            mrubESExtDecProcessoRPPS = mvarDset.Fields("rubESExtDecProcessoRPPS").Value
        End If
        '---------Indicativo de Tipo de Processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso1RPPS").Value) Then
            ' RPPS slot 1. Slots 1 to 9 repeat the trio, giving 30 RPPS reads in all with the
            ' unnumbered slot.
            mrubESTipoProcesso1RPPS = 0
        Else
            mrubESTipoProcesso1RPPS = mvarDset.Fields("rubESTipoProcesso1RPPS").Value
        End If
        '---------Número do processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso1RPPS").Value) Then
            mrubESNroProcesso1RPPS = ""
        Else
            mrubESNroProcesso1RPPS = mvarDset.Fields("rubESNroProcesso1RPPS").Value
        End If
        '---------Extinção da Decisão/Sentença: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso1RPPS").Value) Then
            mrubESExtDecProcesso1RPPS = 0
        Else
            mrubESExtDecProcesso1RPPS = mvarDset.Fields("rubESExtDecProcesso1RPPS").Value
        End If
        '---------Indicativo de Tipo de Processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso2RPPS").Value) Then
            mrubESTipoProcesso2RPPS = 0
        Else
            mrubESTipoProcesso2RPPS = mvarDset.Fields("rubESTipoProcesso2RPPS").Value
        End If
        '---------Número do processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso2RPPS").Value) Then
            mrubESNroProcesso2RPPS = ""
        Else
            mrubESNroProcesso2RPPS = mvarDset.Fields("rubESNroProcesso2RPPS").Value
        End If
        '---------Extinção da Decisão/Sentença: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso2RPPS").Value) Then
            mrubESExtDecProcesso2RPPS = 0
        Else
            mrubESExtDecProcesso2RPPS = mvarDset.Fields("rubESExtDecProcesso2RPPS").Value
        End If
        '---------Indicativo de Tipo de Processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso3RPPS").Value) Then
            mrubESTipoProcesso3RPPS = 0
        Else
            mrubESTipoProcesso3RPPS = mvarDset.Fields("rubESTipoProcesso3RPPS").Value
        End If
        '---------Número do processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso3RPPS").Value) Then
            mrubESNroProcesso3RPPS = ""
        Else
            mrubESNroProcesso3RPPS = mvarDset.Fields("rubESNroProcesso3RPPS").Value
        End If
        '---------Extinção da Decisão/Sentença: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso3RPPS").Value) Then
            ' RPPS slot 3 extinction code, 0 on Null.
            mrubESExtDecProcesso3RPPS = 0
        Else
            mrubESExtDecProcesso3RPPS = mvarDset.Fields("rubESExtDecProcesso3RPPS").Value
        End If
        '---------Indicativo de Tipo de Processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso4RPPS").Value) Then
            mrubESTipoProcesso4RPPS = 0
        Else
            mrubESTipoProcesso4RPPS = mvarDset.Fields("rubESTipoProcesso4RPPS").Value
        End If
        '---------Número do processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso4RPPS").Value) Then
            mrubESNroProcesso4RPPS = ""
        Else
            mrubESNroProcesso4RPPS = mvarDset.Fields("rubESNroProcesso4RPPS").Value
        End If
        '---------Extinção da Decisão/Sentença: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso4RPPS").Value) Then
            mrubESExtDecProcesso4RPPS = 0
        Else
            mrubESExtDecProcesso4RPPS = mvarDset.Fields("rubESExtDecProcesso4RPPS").Value
        End If
        '---------Indicativo de Tipo de Processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso5RPPS").Value) Then
            mrubESTipoProcesso5RPPS = 0
        Else
            mrubESTipoProcesso5RPPS = mvarDset.Fields("rubESTipoProcesso5RPPS").Value
        End If
        '---------Número do processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso5RPPS").Value) Then
            mrubESNroProcesso5RPPS = ""
        Else
            mrubESNroProcesso5RPPS = mvarDset.Fields("rubESNroProcesso5RPPS").Value
        End If
        '---------Extinção da Decisão/Sentença: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso5RPPS").Value) Then
            mrubESExtDecProcesso5RPPS = 0
        Else
            mrubESExtDecProcesso5RPPS = mvarDset.Fields("rubESExtDecProcesso5RPPS").Value
        End If
        '---------Indicativo de Tipo de Processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso6RPPS").Value) Then
            mrubESTipoProcesso6RPPS = 0
        Else
            mrubESTipoProcesso6RPPS = mvarDset.Fields("rubESTipoProcesso6RPPS").Value
        End If
        '---------Número do processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso6RPPS").Value) Then
            mrubESNroProcesso6RPPS = ""
        Else
            mrubESNroProcesso6RPPS = mvarDset.Fields("rubESNroProcesso6RPPS").Value
        End If
        '---------Extinção da Decisão/Sentença: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso6RPPS").Value) Then
            ' RPPS slot 6 extinction code, 0 on Null.
            mrubESExtDecProcesso6RPPS = 0
        Else
            mrubESExtDecProcesso6RPPS = mvarDset.Fields("rubESExtDecProcesso6RPPS").Value
        End If
        '---------Indicativo de Tipo de Processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso7RPPS").Value) Then
            mrubESTipoProcesso7RPPS = 0
        Else
            mrubESTipoProcesso7RPPS = mvarDset.Fields("rubESTipoProcesso7RPPS").Value
        End If
        '---------Número do processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso7RPPS").Value) Then
            mrubESNroProcesso7RPPS = ""
        Else
            mrubESNroProcesso7RPPS = mvarDset.Fields("rubESNroProcesso7RPPS").Value
        End If
        '---------Extinção da Decisão/Sentença: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso7RPPS").Value) Then
            mrubESExtDecProcesso7RPPS = 0
        Else
            mrubESExtDecProcesso7RPPS = mvarDset.Fields("rubESExtDecProcesso7RPPS").Value
        End If
        '---------Indicativo de Tipo de Processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso8RPPS").Value) Then
            mrubESTipoProcesso8RPPS = 0
        Else
            mrubESTipoProcesso8RPPS = mvarDset.Fields("rubESTipoProcesso8RPPS").Value
        End If
        '---------Número do processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso8RPPS").Value) Then
            mrubESNroProcesso8RPPS = ""
        Else
            mrubESNroProcesso8RPPS = mvarDset.Fields("rubESNroProcesso8RPPS").Value
        End If
        '---------Extinção da Decisão/Sentença: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso8RPPS").Value) Then
            mrubESExtDecProcesso8RPPS = 0
        Else
            mrubESExtDecProcesso8RPPS = mvarDset.Fields("rubESExtDecProcesso8RPPS").Value
        End If
        '---------Indicativo de Tipo de Processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESTipoProcesso9RPPS").Value) Then
            mrubESTipoProcesso9RPPS = 0
        Else
            mrubESTipoProcesso9RPPS = mvarDset.Fields("rubESTipoProcesso9RPPS").Value
        End If
        '---------Número do processo: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESNroProcesso9RPPS").Value) Then
            mrubESNroProcesso9RPPS = ""
        Else
            mrubESNroProcesso9RPPS = mvarDset.Fields("rubESNroProcesso9RPPS").Value
        End If
        '---------Extinção da Decisão/Sentença: RPPS---------
        If VB6VariantMethods.IsNull6(mvarDset.Fields("rubESExtDecProcesso9RPPS").Value) Then
            ' Final column read: RPPS slot 9 extinction code, 0 on Null.
            mrubESExtDecProcesso9RPPS = 0
        Else
            ' A stored 1 gives `mrubESExtDecProcesso9RPPS` = 1. With `mvarExpProc` false, reaching
            ' the status lines below means 140 columns were read; with it true, 158.
            mrubESExtDecProcesso9RPPS = mvarDset.Fields("rubESExtDecProcesso9RPPS").Value
        End If
        ' Set only after every read above succeeded. The error path sets 1 instead, so callers can
        ' tell a full copy from an aborted one.
        mvarRetorno = 0
        ' Changed only on the success path. After a failure `mvarModo` keeps its earlier value.
        mvarModo = 1

        ' Leaves before the `TrataErro` label, so a successful run does not fall into the error
        ' handling and overwrite `mvarRetorno` with 1.
        Exit Sub
TrataErro:
        ' Passes the error number and text, a 0, and a fixed context label to the shared handler
        ' in `CR77Lib.oErr`. What that handler shows or logs is decided there.
        Call CR77Lib.oErr.CR_TrataErros(Err.Number, Err.Description, 0, "Busca Dados TabESocial")
        ' Marks the copy as failed. The members may now mix values from this record (those read
        ' before the error) with older ones (those after it).
        mvarRetorno = 1
        ' Returns without resuming. The failing column and everything after it are skipped, and
        ' `mvarModo` is left untouched.
        Exit Sub
        Resume
    End Sub
End Class
