' Holds one chefia record as plain get/set properties and gathers records in a typed collection.
' The fields fall into three groups, as the comments mark: values of rdgh_Chefia_AutoOrg, values
' of RPES_DET_PESSOA_GERENC, and values carried only for display. No property checks or derives
' anything, so each one returns exactly what the caller last set. HRegistrosChefia keeps records
' in the order they were added and hands them back by a zero-based Short index.
Option Strict Off
Option Explicit On

Namespace HChefias

    ''' <summary>
    ''' Every field starts at its type default (0 for numbers, Nothing for strings) until a caller
    ''' sets it. Nothing in this class loads or saves the values.
    ''' </summary>
    Public Class HRegistroChefia

        'tabela rdgh_Chefia_AutoOrg
        Private mCodPessoa As Long
        Private mEstrutEspecifica As String
        Private mEstrutNavegacao As String
        Private mNivelChefia As Integer

        'tabela RPES_DET_PESSOA_GERENC
        Private mCodEmpresa As String
        Private mNroFilial As Integer
        Private mCodEmpLotac As String
        Private mCodLotacao As String
        Private mCodEmpCargo As String
        Private mCodCargo As String
        Private mCodGPS As Integer

        'campos para uso em interface
        Private mEstrutBase As Integer
        Private mMatricula As Integer
        Private mNome As String
        Private mCodSupervisor As Integer
        Private mLotacaoDenominacao As String
        Private mCargoDenominacao As String
        Private mCodAgrup As String
        Private mTipoPessoa As String
        Private mNomeEmpresa As String
        Private mNomeFilial As String

        'tabela rdgh_Chefia_AutoOrg
        Public Property CodPessoa() As Long
            Get
                CodPessoa = mCodPessoa
            End Get
            Set(ByVal value As Long)
                mCodPessoa = value
            End Set
        End Property

        Public Property EstrutEspecifica() As String
            Get
                EstrutEspecifica = mEstrutEspecifica
            End Get
            Set(ByVal value As String)
                mEstrutEspecifica = value
            End Set
        End Property

        Public Property EstrutNavegacao() As String
            Get
                EstrutNavegacao = mEstrutNavegacao
            End Get
            Set(ByVal value As String)
                mEstrutNavegacao = value
            End Set
        End Property

        Public Property NivelChefia() As Integer
            Get
                NivelChefia = mNivelChefia
            End Get
            Set(ByVal value As Integer)
                mNivelChefia = value
            End Set
        End Property

        'tabela RPES_DET_PESSOA_GERENC
        Public Property CodEmpresa() As String
            Get
                CodEmpresa = mCodEmpresa
            End Get
            Set(ByVal value As String)
                mCodEmpresa = value
            End Set
        End Property

        Public Property NroFilial() As Integer
            Get
                NroFilial = mNroFilial
            End Get
            Set(ByVal value As Integer)
                mNroFilial = value
            End Set
        End Property

        Public Property CodEmpLotac() As String
            Get
                CodEmpLotac = mCodEmpLotac
            End Get
            Set(ByVal value As String)
                mCodEmpLotac = value
            End Set
        End Property

        ''' <summary>
        ''' The property name CodLotac differs from its backing field mCodLotacao, so a rename or
        ''' search must cover both names.
        ''' </summary>
        Public Property CodLotac() As String
            Get
                CodLotac = mCodLotacao
            End Get
            Set(ByVal value As String)
                mCodLotacao = value
            End Set
        End Property

        Public Property CodEmpCargo() As String
            Get
                CodEmpCargo = mCodEmpCargo
            End Get
            Set(ByVal value As String)
                mCodEmpCargo = value
            End Set
        End Property

        Public Property CodCargo() As String
            Get
                CodCargo = mCodCargo
            End Get
            Set(ByVal value As String)
                mCodCargo = value
            End Set
        End Property

        ''' <summary>
        ''' CodGPS is numeric, while the company, lotação and cargo codes next to it are strings.
        ''' </summary>
        Public Property CodGPS() As Integer
            Get
                CodGPS = mCodGPS
            End Get
            Set(ByVal value As Integer)
                mCodGPS = value
            End Set
        End Property

        'campos para uso em interface
        Public Property EstrutBase() As Integer
            Get
                EstrutBase = mEstrutBase
            End Get
            Set(ByVal value As Integer)
                mEstrutBase = value
            End Set
        End Property
        Public Property Matricula() As Integer
            Get
                Matricula = mMatricula
            End Get
            Set(ByVal value As Integer)
                mMatricula = value
            End Set
        End Property
        Public Property Nome() As String
            Get
                Nome = mNome
            End Get
            Set(ByVal value As String)
                mNome = value
            End Set
        End Property
        Public Property CodSupervisor() As Integer
            Get
                CodSupervisor = mCodSupervisor
            End Get
            Set(ByVal value As Integer)
                mCodSupervisor = value
            End Set
        End Property
        Public Property LotacaoDenominacao() As String
            Get
                LotacaoDenominacao = mLotacaoDenominacao
            End Get
            Set(ByVal value As String)
                mLotacaoDenominacao = value
            End Set
        End Property
        Public Property CargoDenominacao() As String
            Get
                CargoDenominacao = mCargoDenominacao
            End Get
            Set(ByVal value As String)
                mCargoDenominacao = value
            End Set
        End Property
        Public Property CodAgrup() As String
            Get
                CodAgrup = mCodAgrup
            End Get
            Set(ByVal value As String)
                mCodAgrup = value
            End Set
        End Property
        Public Property TipoPessoa() As String
            Get
                TipoPessoa = mTipoPessoa
            End Get
            Set(ByVal value As String)
                mTipoPessoa = value
            End Set
        End Property
        Public Property NomeEmpresa() As String
            Get
                NomeEmpresa = mNomeEmpresa
            End Get
            Set(ByVal value As String)
                mNomeEmpresa = value
            End Set
        End Property
        Public Property NomeFilial() As String
            Get
                NomeFilial = mNomeFilial
            End Get
            Set(ByVal value As String)
                mNomeFilial = value
            End Set
        End Property
    End Class

    '' Classe implementada
    'Collection - HRegistroChefia
    Public Class HRegistrosChefia
        Inherits CollectionBase
        ''' <summary>
        ''' Appends at the end with no duplicate check, so the same record can appear twice. The new
        ''' record's index is the count before the call; for example, after three calls the third
        ''' record is Item(2).
        ''' </summary>
        Sub Inclui(ByVal Chefia As HRegistroChefia)
            List.Add(Chefia)
        End Sub

        ''' <summary>
        ''' An index outside the range returns Nothing instead of throwing. With 3 records, Item(0)
        ''' to Item(2) return records, while Item(3) and Item(-1) return Nothing, so callers must
        ''' test the result for Nothing.
        ''' </summary>
        Public Function Item(ByVal Indice As Short) As HRegistroChefia
            If (Indice >= 0 And Indice <= List.Count - 1) Then
                Item = CType(List.Item(Indice), HRegistroChefia)
            Else
                Item = Nothing
            End If
        End Function

        ''' <summary>
        ''' List.Count is narrowed to Short. Above 32767 records the implicit conversion throws an
        ''' OverflowException, and the Short index of Item cannot reach past that point either.
        ''' </summary>
        Public Function Contador() As Short
            Contador = List.Count
        End Function
        ''' <summary>
        ''' Only runs the base constructor, so the collection starts empty.
        ''' </summary>
        Public Sub New()
            MyBase.New()

        End Sub
    End Class

End Namespace
