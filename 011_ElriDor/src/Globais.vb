' Declares the value types the program shares: connection settings holding an ADODB connection,
' resource and privilege pairs, property and import-column descriptions, and a two-field input
' record. Booleans marked with MarshalAs are marshaled as VARIANT_BOOL when passed to unmanaged
' code, and the Imports supplies that attribute.
Imports System.Runtime.InteropServices

''' <summary>
''' Cnx is a reference type, so copying this structure copies only the reference, and every copy
''' drives the same connection.
''' </summary>
Structure TD_Conexao
    Dim Cnx As ADODB.Connection
    Dim DSN As String
    Dim BDTipo As Short
    Dim BDModelo As String
    Dim BDNome As String
    Dim BDPath As String
    Dim BDCnxStr As String
    ''' <summary>
    ''' VARIANT_BOOL takes 2 bytes, with -1 for True.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim BDAberto As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim BDFixaTipo As Boolean
    Dim UsrID As String
    Dim UsrPWD As String
    Dim PrivilegioPadrao As String
    Dim UsrBD As String
End Structure

' Código Grupo = TipoRecurso (CRSegMgr.mdl)
Structure TD_Recurso
    Dim CodRecurso As String
    Dim Privilegio As String
End Structure  ' Recurso (CRCfgMgr.mdl)

Structure TD_Prop
    Dim Nome As String
    Dim Tipo As String
    Dim Tam As Short
    <MarshalAs(UnmanagedType.VariantBool)> Dim Chave As Boolean
    Dim Tratam As Short
    <MarshalAs(UnmanagedType.VariantBool)> Dim Teste As Boolean
End Structure

Structure TD_RegImport
    Dim Tabela As String
    Dim Nome As String
    Dim Descricao As String
    Dim Tipo As Short
    Dim Tam As Single
    Dim Valor As String
    <MarshalAs(UnmanagedType.VariantBool)> Dim Pk As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim FK As Boolean
    <MarshalAs(UnmanagedType.VariantBool)> Dim Obrig As Boolean
    Dim FK_Tab As String
End Structure

Structure LASTINPUTINFO

    ''' <summary>
    ''' Two Int32 fields in declaration order give an 8-byte layout.
    ''' </summary>
    Dim cbSize As Int32
    Dim dwTime As Int32
End Structure
