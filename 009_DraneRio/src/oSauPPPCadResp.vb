Option Strict Off
Option Explicit On

''' <summary>
''' The professionals responsible for the environmental records of the PPP (table
''' SAU_PERFIL_PROF_RESP): per company and branch, a responsible of a type (1 = environmental
''' records, 2 = biological monitoring) from a start date. MontaSet reads the company's responsibles
''' of TipoResponsavel, of all branches (TotalSet True) or of NroFilial, latest start first. The
''' professional's council number comes from the row or, without one, from the doctors' register
''' (SAU_MEDICO of the company that keeps the exams).
''' </summary>
Friend Class oSauPPPCadResp
    Inherits o76DadosSet

    Public Property CodEmpresa As String = ""
    Public Property NroFilial As Short
    Public Property TipoResponsavel As Short
    Public Property DataInicio As String = ""
    Public Property NIT As String = ""
    Public Property CRMCREA As String = ""

    Public Sub MontaSet()
        Dim mSQL As String = "SELECT * FROM SAU_PERFIL_PROF_RESP LEFT JOIN SAU_MEDICO ON smdCodempresa = ? AND smdCodMedico = scrCodMedico"
        mSQL = mSQL & " WHERE scrCodEmpresa = ? AND scrTipoResponsavel = ?"
        If mTotalSet Then
            AbreSet("MontaSet", mSQL & " ORDER BY scrDataInicio DESC, scrNroFilial", CStr(CR77Lib.P_EmpExMed), CodEmpresa, CInt(TipoResponsavel))
        Else
            AbreSet("MontaSet", mSQL & " AND scrNroFilial = ? ORDER BY scrDataInicio DESC", CStr(CR77Lib.P_EmpExMed), CodEmpresa, CInt(TipoResponsavel), CInt(NroFilial))
        End If
    End Sub

    Protected Overrides Sub sMoveDados()
        NroFilial = Num("scrNroFilial")
        DataInicio = Dat("scrDataInicio")
        NIT = Txt("scrNIT")
        CRMCREA = Txt("scrCRMCREA")
        If CRMCREA = "" Then CRMCREA = Txt("smdNroCRM")
    End Sub

End Class
