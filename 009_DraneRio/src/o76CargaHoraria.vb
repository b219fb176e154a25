' Loads the working-hours figures for one schedule code. CR_Busca joins RGL_HORARIO to its
' RGL_GRUPO_HORARIO row for the company in the shared CR77Lib.P_EmpHorar. It stores the group's
' monthly, weekly and daily hours, the DiasValeTransporte and DiasValeRefeicao counts and the
' schedule's TipoJornada in private fields. The read-only properties only expose those fields, so
' they keep the last search's values until the next CR_Busca.
Option Strict Off
Option Explicit On

Friend Class o76CargaHoraria

    Private mQHMensal As Double
    Private mQHSemanal As Double
    Private mQHDiaria As Double
    Private mDiasVT As Short
    Private mDiasVR As Short
    Private mTipoJornada As Short

    Public ReadOnly Property CR_QHMensal() As Double
        Get
            CR_QHMensal = mQHMensal
        End Get
    End Property

    Public ReadOnly Property CR_QHSemanal() As Double
        Get
            CR_QHSemanal = mQHSemanal
        End Get
    End Property

    Public ReadOnly Property CR_QHDiaria() As Double
        Get
            CR_QHDiaria = mQHDiaria
        End Get
    End Property
    Public ReadOnly Property CR_DiasValeTransporte() As Short
        Get
            CR_DiasValeTransporte = mDiasVT
        End Get
    End Property
    Public ReadOnly Property CR_DiasValeRefeicao() As Short
        Get
            CR_DiasValeRefeicao = mDiasVR
        End Get
    End Property
    Public ReadOnly Property CR_TipoJornada() As Short
        Get
            CR_TipoJornada = mTipoJornada
        End Get
    End Property
    Public Function CR_Busca(ByVal pCnx As ADODB.Connection, pHorario As String) As Boolean
        Dim pDset As ADODB.Recordset
        Dim pLinha As String
        On Error GoTo Trata_Erro

        pLinha = "SELECT GH.*,H.TipoJornada FROM RGL_HORARIO H, RGL_GRUPO_HORARIO GH"

        ' The result and all fields are reset first, so a search that finds no row leaves every
        ' property at zero rather than the previous schedule's values.
        CR_Busca = False

        mQHMensal = 0
        mQHSemanal = 0
        mQHDiaria = 0
        mDiasVT = 0
        mDiasVR = 0
        mTipoJornada = 0

        pLinha = pLinha & " WHERE H.CodEmpresa=GH.CodEmpresa"
        pLinha = pLinha & " AND H.CodGrupo=GH.CodGrupo"
        ' Both filter values have single quotes doubled so they stay inside the SQL string
        ' literals; the company comes from the shared CR77Lib.P_EmpHorar, not from a parameter.
        pLinha = pLinha & " AND H.CodEmpresa='" & Replace(CR77Lib.P_EmpHorar, "'", "''") & "'"
        pLinha = pLinha & " AND H.CodHorario='" & Replace(pHorario, "'", "''") & "'"
        pDset = pCnx.Execute(pLinha)

        ' Only the first returned row is read; any further matching rows are ignored.
        If Not pDset.EOF Then
            mQHMensal = CR77Lib.oLib.CR_fFormataValor(pDset.Fields("CHMensal").Value)
            mQHSemanal = CR77Lib.oLib.CR_fFormataValor(pDset.Fields("CHSemanal").Value)
            mQHDiaria = CR77Lib.oLib.CR_fFormataValor(pDset.Fields("CHDiaria").Value)
            ' Prefixing "0" makes a null field concatenate to "0", which converts to 0; a stored
            ' 22 becomes "022" and converts back to 22.
            mDiasVT = 0 & pDset.Fields("DiasValeTransporte").Value
            mDiasVR = 0 & pDset.Fields("DiasValeRefeicao").Value
            mTipoJornada = 0 & pDset.Fields("TipoJornada").Value

            CR_Busca = True
        End If

' Reached on both success and error; errors while closing are ignored so this cleanup always runs
' to the end.
SAI_BUSCA:
        On Error Resume Next
        FechaRecordset(pDset)

        pDset = Nothing
        Exit Function
Trata_Erro:
        ' After reporting, the function returns False, because True is only assigned once every
        ' field has been read.
        CR77Lib.oErr.CR_ExibeErros(Err.Number, Err.Description, 16, "Método: Busca", 0)
        Resume SAI_BUSCA
    End Function
End Class
