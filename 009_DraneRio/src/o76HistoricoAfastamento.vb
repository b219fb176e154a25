' Reads a person's leave records of one type from HIST_AFASTAMENTO into properties, using the set
' handling of o76DadosSet. The caller sets CodPessoa, TipoAfastamento and, for a single leave,
' DataInicioAfast, then calls MontaSet. For the full list, the caller then calls LeProximo while
' Retorno stays 0. No method here writes to the table.
Option Strict Off
Option Explicit On

''' <summary>
''' A person's leave history (table HIST_AFASTAMENTO). MontaSet reads the leave of a type that
''' starts on DataInicioAfast (TotalSet False), or all the person's leaves of that type, in date
''' order (TotalSet True).
''' </summary>
Friend Class o76HistoricoAfastamento
    Inherits o76DadosSet

    Public Property CodPessoa As Integer
    ''' <summary>
    ''' This is an Object so a form can pass text or a Date. ParData turns a blank or non-date value
    ''' into DBNull, which the "= ?" filter matches to no row, giving Retorno 1.
    ''' </summary>
    Public Property DataInicioAfast As Object = ""
    Public Property TipoAfastamento As String = ""
    Public Property DataRetorno As String = ""
    Public Property Observacao As String = ""
    Public Property ESTpAcidenteTransito As Short
    Public Property ESCessaoCNPJCessionario As String = ""
    Public Property ESCessaoInfoOnus As Short
    Public Property ESMSindCNPJSindicato As String = ""
    Public Property ESMSindInfoOnus As Short
    Public Property ESOrigemAltMotivo As Short
    Public Property ESNroProcessoAlt As String = ""

    Public Sub MontaSet()
        Dim mSQL As String = "SELECT * FROM HIST_AFASTAMENTO WHERE hafCodPessoa = ? AND hafTipoAfastamento = ?"
        If mTotalSet Then
            AbreSet("MontaSet", mSQL & " ORDER BY hafDataInicioAfast", CodPessoa, CStr(TipoAfastamento))
        Else
            AbreSet("MontaSet", mSQL & " AND hafDataInicioAfast = ?", CodPessoa, CStr(TipoAfastamento), ParData(DataInicioAfast))
        End If
    End Sub

    Protected Overrides Sub sMoveDados()
        ' The start date is rewritten as dd/MM/yyyy text. CodPessoa and TipoAfastamento are not
        ' read back and keep the caller's values.
        DataInicioAfast = Dat("hafDataInicioAfast")
        DataRetorno = Dat("hafDataRetorno")
        Observacao = Txt("hafObservacao")
        ESTpAcidenteTransito = Num("hafESTpAcidenteTransito")
        ESCessaoCNPJCessionario = Txt("hafESCessaoCNPJCessionario")
        ESCessaoInfoOnus = Num("hafESCessaoInfoOnus")
        ESMSindCNPJSindicato = Txt("hafESMSindCNPJSindicato")
        ESMSindInfoOnus = Num("hafESMSindInfoOnus")
        ESOrigemAltMotivo = Num("hafESOrigemAltMotivo")
        ESNroProcessoAlt = Txt("hafESNroProcessoAlt")
    End Sub

End Class
