Option Strict Off
Option Explicit On

''' <summary>
''' Branches of a company (table FILIAL). MontaSet reads one branch (TotalSet False: CodEmpresa and
''' NroFilial) or all of the company's (TotalSet True), in branch order. Habilitado 1 keeps only the
''' branches in use (filHabilitado 0 or NULL); 9, or any other value, reads them all.
''' </summary>
Friend Class o76Filial
    Inherits o76DadosSet

    Public Property CodEmpresa As String = ""
    Public Property NroFilial As Short
    Public Property Habilitado As Short = 9
    Public Property CGCCompleto As String = ""
    Public Property CPFNumero As String = ""
    Public Property CAEPFNumero As String = ""

    Public Sub MontaSet()
        Dim mSQL As String = "SELECT * FROM FILIAL WHERE filCodEmpresa = ?"
        If Not mTotalSet Then mSQL = mSQL & " AND filNroFilial = ?"
        If Habilitado = 1 Then mSQL = mSQL & " AND (filHabilitado = 0 OR filHabilitado IS NULL)"
        mSQL = mSQL & " ORDER BY filNroFilial"
        If mTotalSet Then
            AbreSet("MontaSet", mSQL, CodEmpresa)
        Else
            AbreSet("MontaSet", mSQL, CodEmpresa, CInt(NroFilial))
        End If
    End Sub

    Protected Overrides Sub sMoveDados()
        CodEmpresa = Txt("filCodEmpresa")
        NroFilial = Num("filNroFilial")
        CGCCompleto = Txt("filCGCCompleto")
        CPFNumero = Txt("filCPFNumero")
        CAEPFNumero = Txt("filCAEPFNumero")
    End Sub

End Class
