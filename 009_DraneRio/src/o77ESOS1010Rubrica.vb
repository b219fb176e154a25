' Holds one record's values as private fields, each reached through a property that stores and
' returns the value unchanged, along with an ADODB connection and recordset and a few control
' settings. Three fields sit under the key heading: a date kept as Object and two Short numbers.
' Repeated process slots are flattened into numbered properties: sixteen four-member slots
' suffixed CP0 to CP15, and ten two-member slots each for IRRF, FGTS and SIND. The control members
' share state, so call order matters: assigning BDConexao turns mTotalSet on, so a TotalSet write
' meant to last must come after it. BDClasse with value 1 restarts SqlDr, so it must be set before
' any dynamic SQL text is built.
Partial Friend Class o77ESOS1010Rubrica
    '----------------------------------------------------------
    'Classe: o77ESOS1010Rubrica
    'Tabela: ESOS1010
    '----------------------------------------------------------

    Implements IDisposable

    'VARIÁVEIS DE USO INTERNO

    Private Const ctObj As String = "o77ESOS1010Rubrica"

    'VARIÁVEIS PARA USO DO SQL DINÂMICO


    'Rotina de Insert SQL Dinamico
    Private mControleQuebra As Integer
    ''' <summary>
    ''' These six fields have the same names and types as the key fields declared below but are a
    ''' separate copy. The key property setters in this class write only the m-prefixed fields and
    ''' never touch these.
    ''' </summary>
    Private HmDataGeracao As Object
    ''' <summary>
    ''' A branch number outside the Short range cannot be stored here, for example 40000.
    ''' </summary>
    Private HmNroFilial As Short
    ''' <summary>
    ''' Same Short type as mCodRubrica, so it is 0 on a new instance and holds only -32768 to 32767.
    ''' Assigning CodRubrica leaves this value as it was.
    ''' </summary>
    Private HmCodRubrica As Short


    'Definição do comportamento da chave

    'Atributos de banco de dados
    Private mCnx As ADODB.Connection
    ''' <summary>
    ''' Nothing on a new instance. None of the properties here return or assign it, so a caller
    ''' cannot hand in or read back a recordset through them.
    ''' </summary>
    Private mDset As ADODB.Recordset

    ''' <summary>
    ''' Starts at 0. The Retorno property only reads it.
    ''' </summary>
    Private mRetorno As Short
    ''' <summary>
    ''' True once BDConexao is assigned. It can also be changed through the write-only TotalSet
    ''' property.
    ''' </summary>
    Private mTotalSet As Boolean
    ''' <summary>
    ''' Any Short is stored as given. Values other than 1 and 2 are not rejected.
    ''' </summary>
    Private mOrdemSet As Short

    'Atributos de classe para acesso a dados


    'Definição da coleção de campos
            'Compor a chave
            Private mDataGeracao As Object
            ''' <summary>
            ''' Defaults to 0, and 0 is also a value a caller can assign. Reading 0 through
            ''' NroFilial therefore does not show whether the property was ever set.
            ''' </summary>
            Private mNroFilial As Short
            ''' <summary>
            ''' Behaves like mNroFilial: among these members only the CodRubrica setter writes it,
            ''' and an untouched instance reads 0 through CodRubrica.
            ''' </summary>
            Private mCodRubrica As Short


    'Campos complementares
    ''' <summary>
    ''' Short fields default to 0 until assigned, so an unset code reads as 0.
    ''' </summary>
    Private mtpAmb As Short
    ''' <summary>
    ''' Like mtpAmb, this reads as 0 through its property until assigned, and no bound check is
    ''' applied to any of these Short codes.
    ''' </summary>
    Private mprocEmi As Short
    Private mindSegmento As Short
    Private mtpInscricao As Short
    Private mnatRubrica As Short
    ''' <summary>
    ''' The four codIncid fields share their suffixes, CP, IRRF, FGTS and SIND, with the four
    ''' families of numbered process properties further down. Each holds a single Short code.
    ''' </summary>
    Private mcodIncidCP As Short
    Private mcodIncidIRRF As Short
    Private mcodIncidFGTS As Short
    Private mcodIncidSIND As Short
    ''' <summary>
    ''' First of sixteen Short fields, suffixes 0 to 15. Each is the Short member of a CP slot whose
    ''' other three members are strings, and a new instance has all sixteen at 0.
    ''' </summary>
    Private mextDecisaoCP0 As Short
    Private mextDecisaoCP1 As Short
    Private mextDecisaoCP2 As Short
    Private mextDecisaoCP3 As Short
    Private mextDecisaoCP4 As Short
    Private mextDecisaoCP5 As Short
    Private mextDecisaoCP6 As Short
    Private mextDecisaoCP7 As Short
    Private mextDecisaoCP8 As Short
    Private mextDecisaoCP9 As Short
    Private mextDecisaoCP10 As Short
    Private mextDecisaoCP11 As Short
    Private mextDecisaoCP12 As Short
    Private mextDecisaoCP13 As Short
    Private mextDecisaoCP14 As Short
    ''' <summary>
    ''' Last CP Short field. A seventeenth slot would need its own field here plus four properties,
    ''' because there is no array or collection to grow.
    ''' </summary>
    Private mextDecisaoCP15 As Short

    ''' <summary>
    ''' Being Object, this accepts any value, including Nothing, a Date, a string or DBNull.Value,
    ''' with no conversion or check. Code that reads it must test the actual type before use.
    ''' </summary>
    Public Property DataGeracao As Object
        Get
            ' Returns the stored object reference itself. For a boxed Date the caller gets that
            ' box, and for Nothing it gets Nothing.
            DataGeracao = mDataGeracao
        End Get
        Set(value As Object)
            ' A value type such as a Date is boxed on assignment, so later changes to the caller's
            ' own variable do not reach this field.
            mDataGeracao = value
        End Set
    End Property
    ''' <summary>
    ''' Hands back the same string reference it was given. Strings are immutable, so sharing the
    ''' reference cannot let a caller alter the stored text.
    ''' </summary>
    Public Property HoraGeracao As String
        Get
            HoraGeracao = mHoraGeracao
        End Get
        Set(value As String)
            mHoraGeracao = value
        End Set
    End Property
    ''' <summary>
    ''' Its backing field is not one of the three declared under the key heading beside
    ''' mDataGeracao, mNroFilial and mCodRubrica. This property therefore gives it no key treatment
    ''' of any kind.
    ''' </summary>
    Public Property CodEmpresa As String
        Get
            CodEmpresa = mCodEmpresa
        End Get
        Set(value As String)
            mCodEmpresa = value
        End Set
    End Property
    ''' <summary>
    ''' Stores the Short bit for bit, so setting 7 reads back 7 and a negative value such as -1 also
    ''' comes back unchanged.
    ''' </summary>
    Public Property NroFilial As Short
        Get
            NroFilial = mNroFilial
        End Get
        Set(value As Short)
            ' The only line among these members that writes mNroFilial. HmNroFilial does not
            ' change here.
            mNroFilial = value
        End Set
    End Property
    ''' <summary>
    ''' Held as Short, so only -32768 to 32767 fit. An Integer such as 40000 fails at conversion
    ''' before the setter runs. The same range applies to NroFilial.
    ''' </summary>
    Public Property CodRubrica As Short
        Get
            CodRubrica = mCodRubrica
        End Get
        Set(value As Short)
            ' The only writer of mCodRubrica among these members. Setting CodRubrica = 12 leaves
            ' HmCodRubrica at whatever it held before, which is 0 on a new instance.
            mCodRubrica = value
        End Set
    End Property
    ''' <summary>
    ''' Free text with no allowed-value list, so any string, including Nothing, is kept and returned
    ''' as is.
    ''' </summary>
    Public Property Operacao As String
        Get
            Operacao = mOperacao
        End Get
        Set(value As String)
            mOperacao = value
        End Set
    End Property


    ''' <summary>
    ''' These properties pass values straight through. There is no trimming, length check or range
    ''' check, so exactly what is stored is returned.
    ''' </summary>
    Public Property IndExportacao As String
        Get
            IndExportacao = mIndExportacao
        End Get
        Set(value As String)
            mIndExportacao = value
        End Set
    End Property
    ''' <summary>
    ''' Independent of IndExportacao: writing one never changes the other, so keeping the two
    ''' consistent is the caller's job.
    ''' </summary>
    Public Property Exportado As String
        Get
            Exportado = mExportado
        End Get
        Set(value As String)
            mExportado = value
        End Set
    End Property
    ''' <summary>
    ''' Evento, versao and idEvento are three separate strings. A caller that changes one and wants
    ''' the others to match must set them as well.
    ''' </summary>
    Public Property Evento As String
        Get
            Evento = mEvento
        End Get
        Set(value As String)
            mEvento = value
        End Set
    End Property
    Public Property versao As String
        Get
            versao = mversao
        End Get
        Set(value As String)
            mversao = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as text, so an identifier with leading zeros keeps them. Nothing here generates or
    ''' checks it.
    ''' </summary>
    Public Property idEvento As String
        Get
            idEvento = midEvento
        End Get
        Set(value As String)
            midEvento = value
        End Set
    End Property
    Public Property tpAmb As Short
        Get
            tpAmb = mtpAmb
        End Get
        Set(value As Short)
            ' Any Short is accepted, including negative numbers and 0.
            mtpAmb = value
        End Set
    End Property
    ''' <summary>
    ''' Because the type is Short, a value supplied as text must convert before the setter runs. A
    ''' non-numeric string fails at that conversion, not inside this property.
    ''' </summary>
    Public Property procEmi As Short
        Get
            procEmi = mprocEmi
        End Get
        Set(value As Short)
            mprocEmi = value
        End Set
    End Property
    Public Property indSegmento As Short
        Get
            indSegmento = mindSegmento
        End Get
        Set(value As Short)
            mindSegmento = value
        End Set
    End Property
    ''' <summary>
    ''' Text rather than a number, so a value written as "1.10" keeps its trailing zero instead of
    ''' becoming 1.1.
    ''' </summary>
    Public Property verProc As String
        Get
            verProc = mverProc
        End Get
        Set(value As String)
            mverProc = value
        End Set
    End Property
    Public Property tpInscricao As Short
        Get
            tpInscricao = mtpInscricao
        End Get
        Set(value As Short)
            mtpInscricao = value
        End Set
    End Property
    ''' <summary>
    ''' The Short type code in tpInscricao and this String number are stored separately and never
    ''' cross-checked. A number of any length is accepted whatever tpInscricao holds.
    ''' </summary>
    Public Property nrInscricao As String
        Get
            nrInscricao = mnrInscricao
        End Get
        Set(value As String)
            mnrInscricao = value
        End Set
    End Property
    ''' <summary>
    ''' Dates here are held as String, unlike DataGeracao, which is Object. No date parsing or
    ''' culture-dependent conversion happens on assignment or read.
    ''' </summary>
    Public Property dtIniValidade As String
        Get
            dtIniValidade = mdtIniValidade
        End Get
        Set(value As String)
            mdtIniValidade = value
        End Set
    End Property
    ''' <summary>
    ''' Nothing checks that this falls on or after dtIniValidade, so an end earlier than the start
    ''' is stored as given.
    ''' </summary>
    Public Property dtFimValidade As String
        Get
            dtFimValidade = mdtFimValidade
        End Get
        Set(value As String)
            mdtFimValidade = value
        End Set
    End Property
    Public Property ideTabRubr As String
        Get
            ideTabRubr = mideTabRubr
        End Get
        Set(value As String)
            mideTabRubr = value
        End Set
    End Property
    ''' <summary>
    ''' No maximum length is enforced here, so a long description is kept whole in memory.
    ''' </summary>
    Public Property descRubrica As String
        Get
            descRubrica = mdescRubrica
        End Get
        Set(value As String)
            mdescRubrica = value
        End Set
    End Property
    Public Property natRubrica As Short
        Get
            natRubrica = mnatRubrica
        End Get
        Set(value As Short)
            mnatRubrica = value
        End Set
    End Property
    ''' <summary>
    ''' Held as String rather than Boolean or Short, so the exact text assigned, including letter
    ''' case, is what comes back.
    ''' </summary>
    Public Property indProvDesc As String
        Get
            indProvDesc = mindProvDesc
        End Get
        Set(value As String)
            mindProvDesc = value
        End Set
    End Property
    ''' <summary>
    ''' Independent of the CP process slots below. Setting a code here neither requires nor fills
    ''' any tpProcessoCP, nrProcessoCP, codSuspCP or extDecisaoCP value.
    ''' </summary>
    Public Property codIncidCP As Short
        Get
            codIncidCP = mcodIncidCP
        End Get
        Set(value As Short)
            mcodIncidCP = value
        End Set
    End Property
    Public Property codIncidIRRF As Short
        Get
            codIncidIRRF = mcodIncidIRRF
        End Get
        Set(value As Short)
            mcodIncidIRRF = value
        End Set
    End Property
    Public Property codIncidFGTS As Short
        Get
            codIncidFGTS = mcodIncidFGTS
        End Get
        Set(value As Short)
            mcodIncidFGTS = value
        End Set
    End Property
    ''' <summary>
    ''' Last of the four codIncid codes. Like the others it takes any Short, so an unset field and
    ''' an assigned 0 read the same.
    ''' </summary>
    Public Property codIncidSIND As Short
        Get
            codIncidSIND = mcodIncidSIND
        End Get
        Set(value As Short)
            mcodIncidSIND = value
        End Set
    End Property
    ''' <summary>
    ''' repDSR, repDecTerceiro, repFerias and repRescisao are four separate strings, each set
    ''' without reference to the others.
    ''' </summary>
    Public Property repDSR As String
        Get
            repDSR = mrepDSR
        End Get
        Set(value As String)
            mrepDSR = value
        End Set
    End Property
    Public Property repDecTerceiro As String
        Get
            repDecTerceiro = mrepDecTerceiro
        End Get
        Set(value As String)
            mrepDecTerceiro = value
        End Set
    End Property
    Public Property repFerias As String
        Get
            repFerias = mrepFerias
        End Get
        Set(value As String)
            mrepFerias = value
        End Set
    End Property
    Public Property repRescisao As String
        Get
            repRescisao = mrepRescisao
        End Get
        Set(value As String)
            mrepRescisao = value
        End Set
    End Property
    ''' <summary>
    ''' Free text with no length limit in this class.
    ''' </summary>
    Public Property observacao As String
        Get
            observacao = mobservacao
        End Get
        Set(value As String)
            mobservacao = value
        End Set
    End Property
    ''' <summary>
    ''' The four properties of a slot share only the numeric suffix. Adding a slot means adding four
    ''' fields and four properties by hand, with the same suffix on each.
    ''' </summary>
    Public Property tpProcessoCP0 As String
        Get
            tpProcessoCP0 = mtpProcessoCP0
        End Get
        Set(value As String)
            ' Stored as String even though extDecisaoCP0 in the same slot is Short. A numeric type
            ' code assigned here is kept in its text form.
            mtpProcessoCP0 = value
        End Set
    End Property
    Public Property nrProcessoCP0 As String
        Get
            nrProcessoCP0 = mnrProcessoCP0
        End Get
        Set(value As String)
            ' Kept as text, so a process number with separators, or longer than any numeric type
            ' could hold, is preserved exactly.
            mnrProcessoCP0 = value
        End Set
    End Property
    Public Property codSuspCP0 As String
        Get
            codSuspCP0 = mcodSuspCP0
        End Get
        Set(value As String)
            ' As a String, a code such as "007" keeps its leading zeros, which a numeric field
            ' would drop.
            mcodSuspCP0 = value
        End Set
    End Property
    ''' <summary>
    ''' The Short member of slot 0. Its field defaults to 0, so an unused slot still reports 0 here
    ''' while its three string members report whatever their fields hold.
    ''' </summary>
    Public Property extDecisaoCP0 As Short
        Get
            extDecisaoCP0 = mextDecisaoCP0
        End Get
        Set(value As Short)
            mextDecisaoCP0 = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 1 repeats slot 0's four-property shape, and with sixteen such slots the CP family alone
    ''' has sixty-four properties. Nothing links the slots, so filling slot 1 while slot 0 is empty
    ''' is accepted.
    ''' </summary>
    Public Property tpProcessoCP1 As String
        Get
            tpProcessoCP1 = mtpProcessoCP1
        End Get
        Set(value As String)
            mtpProcessoCP1 = value
        End Set
    End Property
    Public Property nrProcessoCP1 As String
        Get
            nrProcessoCP1 = mnrProcessoCP1
        End Get
        Set(value As String)
            mnrProcessoCP1 = value
        End Set
    End Property
    Public Property codSuspCP1 As String
        Get
            codSuspCP1 = mcodSuspCP1
        End Get
        Set(value As String)
            mcodSuspCP1 = value
        End Set
    End Property
    Public Property extDecisaoCP1 As Short
        Get
            extDecisaoCP1 = mextDecisaoCP1
        End Get
        Set(value As Short)
            mextDecisaoCP1 = value
        End Set
    End Property
    Public Property tpProcessoCP2 As String
        Get
            tpProcessoCP2 = mtpProcessoCP2
        End Get
        Set(value As String)
            mtpProcessoCP2 = value
        End Set
    End Property
    Public Property nrProcessoCP2 As String
        Get
            nrProcessoCP2 = mnrProcessoCP2
        End Get
        Set(value As String)
            mnrProcessoCP2 = value
        End Set
    End Property
    Public Property codSuspCP2 As String
        Get
            codSuspCP2 = mcodSuspCP2
        End Get
        Set(value As String)
            mcodSuspCP2 = value
        End Set
    End Property
    Public Property extDecisaoCP2 As Short
        Get
            extDecisaoCP2 = mextDecisaoCP2
        End Get
        Set(value As Short)
            mextDecisaoCP2 = value
        End Set
    End Property
    Public Property tpProcessoCP3 As String
        Get
            tpProcessoCP3 = mtpProcessoCP3
        End Get
        Set(value As String)
            mtpProcessoCP3 = value
        End Set
    End Property
    Public Property nrProcessoCP3 As String
        Get
            nrProcessoCP3 = mnrProcessoCP3
        End Get
        Set(value As String)
            mnrProcessoCP3 = value
        End Set
    End Property
    Public Property codSuspCP3 As String
        Get
            codSuspCP3 = mcodSuspCP3
        End Get
        Set(value As String)
            mcodSuspCP3 = value
        End Set
    End Property
    Public Property extDecisaoCP3 As Short
        Get
            extDecisaoCP3 = mextDecisaoCP3
        End Get
        Set(value As Short)
            mextDecisaoCP3 = value
        End Set
    End Property
    Public Property tpProcessoCP4 As String
        Get
            tpProcessoCP4 = mtpProcessoCP4
        End Get
        Set(value As String)
            mtpProcessoCP4 = value
        End Set
    End Property
    Public Property nrProcessoCP4 As String
        Get
            nrProcessoCP4 = mnrProcessoCP4
        End Get
        Set(value As String)
            mnrProcessoCP4 = value
        End Set
    End Property
    Public Property codSuspCP4 As String
        Get
            codSuspCP4 = mcodSuspCP4
        End Get
        Set(value As String)
            mcodSuspCP4 = value
        End Set
    End Property
    Public Property extDecisaoCP4 As Short
        Get
            extDecisaoCP4 = mextDecisaoCP4
        End Get
        Set(value As Short)
            mextDecisaoCP4 = value
        End Set
    End Property
    Public Property tpProcessoCP5 As String
        Get
            tpProcessoCP5 = mtpProcessoCP5
        End Get
        Set(value As String)
            mtpProcessoCP5 = value
        End Set
    End Property
    Public Property nrProcessoCP5 As String
        Get
            nrProcessoCP5 = mnrProcessoCP5
        End Get
        Set(value As String)
            mnrProcessoCP5 = value
        End Set
    End Property
    Public Property codSuspCP5 As String
        Get
            codSuspCP5 = mcodSuspCP5
        End Get
        Set(value As String)
            mcodSuspCP5 = value
        End Set
    End Property
    Public Property extDecisaoCP5 As Short
        Get
            extDecisaoCP5 = mextDecisaoCP5
        End Get
        Set(value As Short)
            mextDecisaoCP5 = value
        End Set
    End Property
    Public Property tpProcessoCP6 As String
        Get
            tpProcessoCP6 = mtpProcessoCP6
        End Get
        Set(value As String)
            mtpProcessoCP6 = value
        End Set
    End Property
    Public Property nrProcessoCP6 As String
        Get
            nrProcessoCP6 = mnrProcessoCP6
        End Get
        Set(value As String)
            mnrProcessoCP6 = value
        End Set
    End Property
    Public Property codSuspCP6 As String
        Get
            codSuspCP6 = mcodSuspCP6
        End Get
        Set(value As String)
            mcodSuspCP6 = value
        End Set
    End Property
    Public Property extDecisaoCP6 As Short
        Get
            extDecisaoCP6 = mextDecisaoCP6
        End Get
        Set(value As Short)
            mextDecisaoCP6 = value
        End Set
    End Property
    Public Property tpProcessoCP7 As String
        Get
            tpProcessoCP7 = mtpProcessoCP7
        End Get
        Set(value As String)
            mtpProcessoCP7 = value
        End Set
    End Property
    Public Property nrProcessoCP7 As String
        Get
            nrProcessoCP7 = mnrProcessoCP7
        End Get
        Set(value As String)
            mnrProcessoCP7 = value
        End Set
    End Property
    Public Property codSuspCP7 As String
        Get
            codSuspCP7 = mcodSuspCP7
        End Get
        Set(value As String)
            mcodSuspCP7 = value
        End Set
    End Property
    Public Property extDecisaoCP7 As Short
        Get
            extDecisaoCP7 = mextDecisaoCP7
        End Get
        Set(value As Short)
            mextDecisaoCP7 = value
        End Set
    End Property
    Public Property tpProcessoCP8 As String
        Get
            tpProcessoCP8 = mtpProcessoCP8
        End Get
        Set(value As String)
            mtpProcessoCP8 = value
        End Set
    End Property
    Public Property nrProcessoCP8 As String
        Get
            nrProcessoCP8 = mnrProcessoCP8
        End Get
        Set(value As String)
            mnrProcessoCP8 = value
        End Set
    End Property
    Public Property codSuspCP8 As String
        Get
            codSuspCP8 = mcodSuspCP8
        End Get
        Set(value As String)
            mcodSuspCP8 = value
        End Set
    End Property
    Public Property extDecisaoCP8 As Short
        Get
            extDecisaoCP8 = mextDecisaoCP8
        End Get
        Set(value As Short)
            mextDecisaoCP8 = value
        End Set
    End Property
    Public Property tpProcessoCP9 As String
        Get
            tpProcessoCP9 = mtpProcessoCP9
        End Get
        Set(value As String)
            mtpProcessoCP9 = value
        End Set
    End Property
    Public Property nrProcessoCP9 As String
        Get
            nrProcessoCP9 = mnrProcessoCP9
        End Get
        Set(value As String)
            mnrProcessoCP9 = value
        End Set
    End Property
    Public Property codSuspCP9 As String
        Get
            codSuspCP9 = mcodSuspCP9
        End Get
        Set(value As String)
            mcodSuspCP9 = value
        End Set
    End Property
    Public Property extDecisaoCP9 As Short
        Get
            extDecisaoCP9 = mextDecisaoCP9
        End Get
        Set(value As Short)
            mextDecisaoCP9 = value
        End Set
    End Property
    ''' <summary>
    ''' Two-digit suffixes start here. The property name is the only index and no property takes a
    ''' slot number, so code that reaches slot 10 must spell out the name.
    ''' </summary>
    Public Property tpProcessoCP10 As String
        Get
            tpProcessoCP10 = mtpProcessoCP10
        End Get
        Set(value As String)
            mtpProcessoCP10 = value
        End Set
    End Property
    Public Property nrProcessoCP10 As String
        Get
            nrProcessoCP10 = mnrProcessoCP10
        End Get
        Set(value As String)
            mnrProcessoCP10 = value
        End Set
    End Property
    Public Property codSuspCP10 As String
        Get
            codSuspCP10 = mcodSuspCP10
        End Get
        Set(value As String)
            mcodSuspCP10 = value
        End Set
    End Property
    Public Property extDecisaoCP10 As Short
        Get
            extDecisaoCP10 = mextDecisaoCP10
        End Get
        Set(value As Short)
            mextDecisaoCP10 = value
        End Set
    End Property
    Public Property tpProcessoCP11 As String
        Get
            tpProcessoCP11 = mtpProcessoCP11
        End Get
        Set(value As String)
            mtpProcessoCP11 = value
        End Set
    End Property
    Public Property nrProcessoCP11 As String
        Get
            nrProcessoCP11 = mnrProcessoCP11
        End Get
        Set(value As String)
            mnrProcessoCP11 = value
        End Set
    End Property
    Public Property codSuspCP11 As String
        Get
            codSuspCP11 = mcodSuspCP11
        End Get
        Set(value As String)
            mcodSuspCP11 = value
        End Set
    End Property
    Public Property extDecisaoCP11 As Short
        Get
            extDecisaoCP11 = mextDecisaoCP11
        End Get
        Set(value As Short)
            mextDecisaoCP11 = value
        End Set
    End Property
    Public Property tpProcessoCP12 As String
        Get
            tpProcessoCP12 = mtpProcessoCP12
        End Get
        Set(value As String)
            mtpProcessoCP12 = value
        End Set
    End Property
    Public Property nrProcessoCP12 As String
        Get
            nrProcessoCP12 = mnrProcessoCP12
        End Get
        Set(value As String)
            mnrProcessoCP12 = value
        End Set
    End Property
    Public Property codSuspCP12 As String
        Get
            codSuspCP12 = mcodSuspCP12
        End Get
        Set(value As String)
            mcodSuspCP12 = value
        End Set
    End Property
    Public Property extDecisaoCP12 As Short
        Get
            extDecisaoCP12 = mextDecisaoCP12
        End Get
        Set(value As Short)
            mextDecisaoCP12 = value
        End Set
    End Property
    Public Property tpProcessoCP13 As String
        Get
            tpProcessoCP13 = mtpProcessoCP13
        End Get
        Set(value As String)
            mtpProcessoCP13 = value
        End Set
    End Property
    Public Property nrProcessoCP13 As String
        Get
            nrProcessoCP13 = mnrProcessoCP13
        End Get
        Set(value As String)
            mnrProcessoCP13 = value
        End Set
    End Property
    Public Property codSuspCP13 As String
        Get
            codSuspCP13 = mcodSuspCP13
        End Get
        Set(value As String)
            mcodSuspCP13 = value
        End Set
    End Property
    Public Property extDecisaoCP13 As Short
        Get
            extDecisaoCP13 = mextDecisaoCP13
        End Get
        Set(value As Short)
            mextDecisaoCP13 = value
        End Set
    End Property
    Public Property tpProcessoCP14 As String
        Get
            tpProcessoCP14 = mtpProcessoCP14
        End Get
        Set(value As String)
            mtpProcessoCP14 = value
        End Set
    End Property
    Public Property nrProcessoCP14 As String
        Get
            nrProcessoCP14 = mnrProcessoCP14
        End Get
        Set(value As String)
            mnrProcessoCP14 = value
        End Set
    End Property
    Public Property codSuspCP14 As String
        Get
            codSuspCP14 = mcodSuspCP14
        End Get
        Set(value As String)
            mcodSuspCP14 = value
        End Set
    End Property
    Public Property extDecisaoCP14 As Short
        Get
            extDecisaoCP14 = mextDecisaoCP14
        End Get
        Set(value As Short)
            mextDecisaoCP14 = value
        End Set
    End Property
    ''' <summary>
    ''' Slot 15 is the last CP slot, giving sixteen in all with suffixes 0 to 15.
    ''' </summary>
    Public Property tpProcessoCP15 As String
        Get
            tpProcessoCP15 = mtpProcessoCP15
        End Get
        Set(value As String)
            mtpProcessoCP15 = value
        End Set
    End Property
    Public Property nrProcessoCP15 As String
        Get
            nrProcessoCP15 = mnrProcessoCP15
        End Get
        Set(value As String)
            mnrProcessoCP15 = value
        End Set
    End Property
    Public Property codSuspCP15 As String
        Get
            codSuspCP15 = mcodSuspCP15
        End Get
        Set(value As String)
            mcodSuspCP15 = value
        End Set
    End Property
    ''' <summary>
    ''' Backed by mextDecisaoCP15, the last of the Short fields declared near the top of the class.
    ''' </summary>
    Public Property extDecisaoCP15 As Short
        Get
            extDecisaoCP15 = mextDecisaoCP15
        End Get
        Set(value As Short)
            mextDecisaoCP15 = value
        End Set
    End Property
    ''' <summary>
    ''' Slot properties here come in pairs, number and suspension code, with suffixes 0 to 9.
    ''' </summary>
    Public Property nrProcessoIRRF0 As String
        Get
            nrProcessoIRRF0 = mnrProcessoIRRF0
        End Get
        Set(value As String)
            mnrProcessoIRRF0 = value
        End Set
    End Property
    Public Property codSuspIRRF0 As String
        Get
            codSuspIRRF0 = mcodSuspIRRF0
        End Get
        Set(value As String)
            mcodSuspIRRF0 = value
        End Set
    End Property
    ''' <summary>
    ''' IRRF slots have no type member and no Short decision member, unlike the CP slots, so each
    ''' holds just two strings.
    ''' </summary>
    Public Property nrProcessoIRRF1 As String
        Get
            nrProcessoIRRF1 = mnrProcessoIRRF1
        End Get
        Set(value As String)
            mnrProcessoIRRF1 = value
        End Set
    End Property
    Public Property codSuspIRRF1 As String
        Get
            codSuspIRRF1 = mcodSuspIRRF1
        End Get
        Set(value As String)
            mcodSuspIRRF1 = value
        End Set
    End Property
    Public Property nrProcessoIRRF2 As String
        Get
            nrProcessoIRRF2 = mnrProcessoIRRF2
        End Get
        Set(value As String)
            mnrProcessoIRRF2 = value
        End Set
    End Property
    Public Property codSuspIRRF2 As String
        Get
            codSuspIRRF2 = mcodSuspIRRF2
        End Get
        Set(value As String)
            mcodSuspIRRF2 = value
        End Set
    End Property
    Public Property nrProcessoIRRF3 As String
        Get
            nrProcessoIRRF3 = mnrProcessoIRRF3
        End Get
        Set(value As String)
            mnrProcessoIRRF3 = value
        End Set
    End Property
    Public Property codSuspIRRF3 As String
        Get
            codSuspIRRF3 = mcodSuspIRRF3
        End Get
        Set(value As String)
            mcodSuspIRRF3 = value
        End Set
    End Property
    Public Property nrProcessoIRRF4 As String
        Get
            nrProcessoIRRF4 = mnrProcessoIRRF4
        End Get
        Set(value As String)
            mnrProcessoIRRF4 = value
        End Set
    End Property
    Public Property codSuspIRRF4 As String
        Get
            codSuspIRRF4 = mcodSuspIRRF4
        End Get
        Set(value As String)
            mcodSuspIRRF4 = value
        End Set
    End Property
    Public Property nrProcessoIRRF5 As String
        Get
            nrProcessoIRRF5 = mnrProcessoIRRF5
        End Get
        Set(value As String)
            mnrProcessoIRRF5 = value
        End Set
    End Property
    Public Property codSuspIRRF5 As String
        Get
            codSuspIRRF5 = mcodSuspIRRF5
        End Get
        Set(value As String)
            mcodSuspIRRF5 = value
        End Set
    End Property
    Public Property nrProcessoIRRF6 As String
        Get
            nrProcessoIRRF6 = mnrProcessoIRRF6
        End Get
        Set(value As String)
            mnrProcessoIRRF6 = value
        End Set
    End Property
    Public Property codSuspIRRF6 As String
        Get
            codSuspIRRF6 = mcodSuspIRRF6
        End Get
        Set(value As String)
            mcodSuspIRRF6 = value
        End Set
    End Property
    Public Property nrProcessoIRRF7 As String
        Get
            nrProcessoIRRF7 = mnrProcessoIRRF7
        End Get
        Set(value As String)
            mnrProcessoIRRF7 = value
        End Set
    End Property
    Public Property codSuspIRRF7 As String
        Get
            codSuspIRRF7 = mcodSuspIRRF7
        End Get
        Set(value As String)
            mcodSuspIRRF7 = value
        End Set
    End Property
    Public Property nrProcessoIRRF8 As String
        Get
            nrProcessoIRRF8 = mnrProcessoIRRF8
        End Get
        Set(value As String)
            mnrProcessoIRRF8 = value
        End Set
    End Property
    Public Property codSuspIRRF8 As String
        Get
            codSuspIRRF8 = mcodSuspIRRF8
        End Get
        Set(value As String)
            mcodSuspIRRF8 = value
        End Set
    End Property
    ''' <summary>
    ''' Last IRRF slot, making ten in all with suffixes 0 to 9.
    ''' </summary>
    Public Property nrProcessoIRRF9 As String
        Get
            nrProcessoIRRF9 = mnrProcessoIRRF9
        End Get
        Set(value As String)
            mnrProcessoIRRF9 = value
        End Set
    End Property
    Public Property codSuspIRRF9 As String
        Get
            codSuspIRRF9 = mcodSuspIRRF9
        End Get
        Set(value As String)
            mcodSuspIRRF9 = value
        End Set
    End Property
    ''' <summary>
    ''' FGTS slots follow the same two-string pattern as the IRRF ones, also with suffixes 0 to 9,
    ''' and use fields of their own. A number set in nrProcessoIRRF0 does not appear in
    ''' nrProcessoFGTS0.
    ''' </summary>
    Public Property nrProcessoFGTS0 As String
        Get
            nrProcessoFGTS0 = mnrProcessoFGTS0
        End Get
        Set(value As String)
            mnrProcessoFGTS0 = value
        End Set
    End Property
    Public Property codSuspFGTS0 As String
        Get
            codSuspFGTS0 = mcodSuspFGTS0
        End Get
        Set(value As String)
            mcodSuspFGTS0 = value
        End Set
    End Property
    Public Property nrProcessoFGTS1 As String
        Get
            nrProcessoFGTS1 = mnrProcessoFGTS1
        End Get
        Set(value As String)
            mnrProcessoFGTS1 = value
        End Set
    End Property
    Public Property codSuspFGTS1 As String
        Get
            codSuspFGTS1 = mcodSuspFGTS1
        End Get
        Set(value As String)
            mcodSuspFGTS1 = value
        End Set
    End Property
    Public Property nrProcessoFGTS2 As String
        Get
            nrProcessoFGTS2 = mnrProcessoFGTS2
        End Get
        Set(value As String)
            mnrProcessoFGTS2 = value
        End Set
    End Property
    Public Property codSuspFGTS2 As String
        Get
            codSuspFGTS2 = mcodSuspFGTS2
        End Get
        Set(value As String)
            mcodSuspFGTS2 = value
        End Set
    End Property
    Public Property nrProcessoFGTS3 As String
        Get
            nrProcessoFGTS3 = mnrProcessoFGTS3
        End Get
        Set(value As String)
            mnrProcessoFGTS3 = value
        End Set
    End Property
    Public Property codSuspFGTS3 As String
        Get
            codSuspFGTS3 = mcodSuspFGTS3
        End Get
        Set(value As String)
            mcodSuspFGTS3 = value
        End Set
    End Property
    Public Property nrProcessoFGTS4 As String
        Get
            nrProcessoFGTS4 = mnrProcessoFGTS4
        End Get
        Set(value As String)
            mnrProcessoFGTS4 = value
        End Set
    End Property
    Public Property codSuspFGTS4 As String
        Get
            codSuspFGTS4 = mcodSuspFGTS4
        End Get
        Set(value As String)
            mcodSuspFGTS4 = value
        End Set
    End Property
    Public Property nrProcessoFGTS5 As String
        Get
            nrProcessoFGTS5 = mnrProcessoFGTS5
        End Get
        Set(value As String)
            mnrProcessoFGTS5 = value
        End Set
    End Property
    Public Property codSuspFGTS5 As String
        Get
            codSuspFGTS5 = mcodSuspFGTS5
        End Get
        Set(value As String)
            mcodSuspFGTS5 = value
        End Set
    End Property
    Public Property nrProcessoFGTS6 As String
        Get
            nrProcessoFGTS6 = mnrProcessoFGTS6
        End Get
        Set(value As String)
            mnrProcessoFGTS6 = value
        End Set
    End Property
    Public Property codSuspFGTS6 As String
        Get
            codSuspFGTS6 = mcodSuspFGTS6
        End Get
        Set(value As String)
            mcodSuspFGTS6 = value
        End Set
    End Property
    Public Property nrProcessoFGTS7 As String
        Get
            nrProcessoFGTS7 = mnrProcessoFGTS7
        End Get
        Set(value As String)
            mnrProcessoFGTS7 = value
        End Set
    End Property
    Public Property codSuspFGTS7 As String
        Get
            codSuspFGTS7 = mcodSuspFGTS7
        End Get
        Set(value As String)
            mcodSuspFGTS7 = value
        End Set
    End Property
    Public Property nrProcessoFGTS8 As String
        Get
            nrProcessoFGTS8 = mnrProcessoFGTS8
        End Get
        Set(value As String)
            mnrProcessoFGTS8 = value
        End Set
    End Property
    Public Property codSuspFGTS8 As String
        Get
            codSuspFGTS8 = mcodSuspFGTS8
        End Get
        Set(value As String)
            mcodSuspFGTS8 = value
        End Set
    End Property
    ''' <summary>
    ''' Last FGTS slot, making ten in all, like IRRF.
    ''' </summary>
    Public Property nrProcessoFGTS9 As String
        Get
            nrProcessoFGTS9 = mnrProcessoFGTS9
        End Get
        Set(value As String)
            mnrProcessoFGTS9 = value
        End Set
    End Property
    Public Property codSuspFGTS9 As String
        Get
            codSuspFGTS9 = mcodSuspFGTS9
        End Get
        Set(value As String)
            mcodSuspFGTS9 = value
        End Set
    End Property
    ''' <summary>
    ''' SIND slots have the same pair shape. With ten slots each for IRRF, FGTS and SIND, these
    ''' three families add sixty string properties, twenty each.
    ''' </summary>
    Public Property nrProcessoSIND0 As String
        Get
            nrProcessoSIND0 = mnrProcessoSIND0
        End Get
        Set(value As String)
            mnrProcessoSIND0 = value
        End Set
    End Property
    Public Property codSuspSIND0 As String
        Get
            codSuspSIND0 = mcodSuspSIND0
        End Get
        Set(value As String)
            mcodSuspSIND0 = value
        End Set
    End Property
    Public Property nrProcessoSIND1 As String
        Get
            nrProcessoSIND1 = mnrProcessoSIND1
        End Get
        Set(value As String)
            mnrProcessoSIND1 = value
        End Set
    End Property
    Public Property codSuspSIND1 As String
        Get
            codSuspSIND1 = mcodSuspSIND1
        End Get
        Set(value As String)
            mcodSuspSIND1 = value
        End Set
    End Property
    Public Property nrProcessoSIND2 As String
        Get
            nrProcessoSIND2 = mnrProcessoSIND2
        End Get
        Set(value As String)
            mnrProcessoSIND2 = value
        End Set
    End Property
    Public Property codSuspSIND2 As String
        Get
            codSuspSIND2 = mcodSuspSIND2
        End Get
        Set(value As String)
            mcodSuspSIND2 = value
        End Set
    End Property
    Public Property nrProcessoSIND3 As String
        Get
            nrProcessoSIND3 = mnrProcessoSIND3
        End Get
        Set(value As String)
            mnrProcessoSIND3 = value
        End Set
    End Property
    Public Property codSuspSIND3 As String
        Get
            codSuspSIND3 = mcodSuspSIND3
        End Get
        Set(value As String)
            mcodSuspSIND3 = value
        End Set
    End Property
    Public Property nrProcessoSIND4 As String
        Get
            nrProcessoSIND4 = mnrProcessoSIND4
        End Get
        Set(value As String)
            mnrProcessoSIND4 = value
        End Set
    End Property
    Public Property codSuspSIND4 As String
        Get
            codSuspSIND4 = mcodSuspSIND4
        End Get
        Set(value As String)
            mcodSuspSIND4 = value
        End Set
    End Property
    Public Property nrProcessoSIND5 As String
        Get
            nrProcessoSIND5 = mnrProcessoSIND5
        End Get
        Set(value As String)
            mnrProcessoSIND5 = value
        End Set
    End Property
    Public Property codSuspSIND5 As String
        Get
            codSuspSIND5 = mcodSuspSIND5
        End Get
        Set(value As String)
            mcodSuspSIND5 = value
        End Set
    End Property
    Public Property nrProcessoSIND6 As String
        Get
            nrProcessoSIND6 = mnrProcessoSIND6
        End Get
        Set(value As String)
            mnrProcessoSIND6 = value
        End Set
    End Property
    Public Property codSuspSIND6 As String
        Get
            codSuspSIND6 = mcodSuspSIND6
        End Get
        Set(value As String)
            mcodSuspSIND6 = value
        End Set
    End Property
    Public Property nrProcessoSIND7 As String
        Get
            nrProcessoSIND7 = mnrProcessoSIND7
        End Get
        Set(value As String)
            mnrProcessoSIND7 = value
        End Set
    End Property
    Public Property codSuspSIND7 As String
        Get
            codSuspSIND7 = mcodSuspSIND7
        End Get
        Set(value As String)
            mcodSuspSIND7 = value
        End Set
    End Property
    Public Property nrProcessoSIND8 As String
        Get
            nrProcessoSIND8 = mnrProcessoSIND8
        End Get
        Set(value As String)
            mnrProcessoSIND8 = value
        End Set
    End Property
    Public Property codSuspSIND8 As String
        Get
            codSuspSIND8 = mcodSuspSIND8
        End Get
        Set(value As String)
            mcodSuspSIND8 = value
        End Set
    End Property
    Public Property nrProcessoSIND9 As String
        Get
            nrProcessoSIND9 = mnrProcessoSIND9
        End Get
        Set(value As String)
            mnrProcessoSIND9 = value
        End Set
    End Property
    ''' <summary>
    ''' Last of the numbered slot properties. The properties after it are single values, not slots.
    ''' </summary>
    Public Property codSuspSIND9 As String
        Get
            codSuspSIND9 = mcodSuspSIND9
        End Get
        Set(value As String)
            mcodSuspSIND9 = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as given, with no format check. It stays Nothing until assigned.
    ''' </summary>
    Public Property nroRecibo As String
        Get
            nroRecibo = mnroRecibo
        End Get
        Set(value As String)
            mnroRecibo = value
        End Set
    End Property
    ''' <summary>
    ''' Kept apart from dtIniValidade, so setting this does not change the current start. The
    ''' current start and the new one can be held at the same time.
    ''' </summary>
    Public Property dtIniNovaValidadeAlt As String
        Get
            dtIniNovaValidadeAlt = mdtIniNovaValidadeAlt
        End Get
        Set(value As String)
            mdtIniNovaValidadeAlt = value
        End Set
    End Property
    ''' <summary>
    ''' No check against dtIniNovaValidadeAlt or dtFimValidade, so any text is kept.
    ''' </summary>
    Public Property dtFimNovaValidadeAlt As String
        Get
            dtFimNovaValidadeAlt = mdtFimNovaValidadeAlt
        End Get
        Set(value As String)
            mdtFimNovaValidadeAlt = value
        End Set
    End Property
    ''' <summary>
    ''' A String that is independent of the three key fields. Setting it does not change
    ''' DataGeracao, NroFilial or CodRubrica.
    ''' </summary>
    Public Property ChaveAlteracao As String
        Get
            ChaveAlteracao = mChaveAlteracao
        End Get
        Set(value As String)
            mChaveAlteracao = value
        End Set
    End Property
    ''' <summary>
    ''' The getter hands back the stored connection reference itself, so closing or reconfiguring it
    ''' through this property affects the caller's connection too.
    ''' </summary>
    Public Property BDConexao() As ADODB.Connection
        Get
            ' Returns Nothing until the setter has run, because mCnx is declared without an
            ' initializer.
            BDConexao = mCnx
        End Get
        Set(value As ADODB.Connection)
            mCnx = New ADODB.ConnectionClass
            ' The field ends up holding the caller's own connection object. Whatever it held
            ' before is dropped from this field but is not closed here.
            mCnx = value

            ' Assigning a connection also switches mTotalSet on. A caller that wants it off must
            ' write TotalSet = False after setting BDConexao, not before, or this line undoes it.
            mTotalSet = True
        End Set
    End Property
    ''' <summary>
    ''' Read-only from outside. Callers can see this value but cannot reset it.
    ''' </summary>
    Public ReadOnly Property Retorno() As Short
        Get
            Retorno = mRetorno
        End Get
    End Property
    ''' <summary>
    ''' Writes the same flag that the BDConexao setter sets to True, so whichever of the two is
    ''' written last decides its value.
    ''' </summary>
    Public WriteOnly Property TotalSet() As Boolean
        Set(value As Boolean)
            ' There is no getter, so a caller cannot check the current value. It must track what
            ' it wrote and remember that assigning BDConexao forces the flag to True.
            mTotalSet = value
        End Set
    End Property
    ''' <summary>
    ''' The type code is stored first, and the same value then decides whether SqlDr is reset.
    ''' </summary>
    Public WriteOnly Property BDClasse() As Short
        Set(value As Short)
            ' Example: BDClasse = 1 leaves SqlDr holding "Begin " even if it held earlier text.
            ' BDClasse = 2 stores 2 in mTipoBanco and leaves SqlDr untouched.
            mTipoBanco = value

            'SQL Dinamico - Preparar inicio do bloco
            If mTipoBanco = 1 Then
                ' Only type 1 resets SqlDr to the block opener "Begin ". Any text already built up
                ' in SqlDr is thrown away, so BDClasse must be set before dynamic SQL is composed.
                ' Any other value leaves SqlDr as it was, which is Nothing on a new instance.
                SqlDr = "Begin "
            End If
        End Set
    End Property
    ''' <summary>
    ''' No range check is made, so a value such as 0 or 3 is kept exactly as passed.
    ''' </summary>
    Public WriteOnly Property OrdemSet() As Short
        Set(value As Short)
            ' A second write simply replaces the first; writing 2 after 1 changes no other field.
            ' With no getter, callers cannot read the value back.
            mOrdemSet = value '1-campos chave, 2-demais campos
        End Set
    End Property


End Class
