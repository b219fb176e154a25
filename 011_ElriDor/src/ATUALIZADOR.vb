Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods

Module ATUALIZADOR
    Public gobjSvcPck As CRSvcPack.CRServicePack

    ''' <summary>
    ''' Maps a generic type code to a column definition for the destination database, then appends
    ''' the nullability suffix and the separating comma. For example, on SQL Server, pTipo 10, pTam
    ''' 40, pNotNULL True and pVirg 0 give "VARCHAR(40) NOT NULL,".
    ''' </summary>
    Public Function CR_fTpDado( _
                          ByVal pTipo As Short, _
                          ByVal pTam As Short, _
                          Optional ByVal pNotNULL As Boolean = False, _
                          Optional ByVal pVirg As Short = 0) As String


        'Recebe o tipo de dado genérico e retorna o tipo de dado a ser usado na criação das tabelas

        'Variável para receber o tipo de dado retornado
        Dim lsTipo As String

        'Variável para receber o sufixo 'NOT NULL' quando o dado possuir essa propriedade
        Dim lsNotNULL As String

        'Variável para receber a virgula a ser usada como separador de campos no comando CREATE TABLE
        Dim lsVirg As String

        ' On any runtime error the type becomes "<desconhecido>", and the suffix and comma already
        ' set are still appended.
        On Error GoTo CnTpDado_err

        'Atribui em lsNotNULL o sufixo quando pNotNULL = true
        'Quando False atribui NULL
        If pNotNULL Then

            'Atribui o sufixo 'NOT NULL' para ser aplicado no comando CREATE TABLE
            lsNotNULL = " NOT NULL"

        Else

            lsNotNULL = " NULL"

        End If

        'Determina a virgula que será aplicada no comando CREATE TABLE
        If pVirg = 0 Then

            'Atribui a virgula quando é zero
            lsVirg = ","

        ElseIf pVirg = 1 Then

            'Atribui a virgula quando pVirg = 1
            lsVirg = ","
            ' With pVirg 1 the comma stays but the nullability suffix is dropped, even when
            ' pNotNULL is True.
            lsNotNULL = ""

        Else

            'Não existe virgula a ser separada
            lsVirg = ""

            ' Any pVirg other than 0 or 1 gives neither a comma nor a suffix, so the result is the
            ' bare type.
            lsNotNULL = ""

        End If

        'Escolhe o tipo genérico
        If CRLibCnx.DEST.BDTipo = 0 Then

            'Atribui em lsTipo o tipo correspondente ao dado genérico para ACCESS
            Select Case pTipo


                ' Only codes 3, 4, 6, 7, 8, 10, 11 and 12 to 14 are mapped. Any other code yields
                ' an empty type, which leaves only the suffix and comma in the result.
                Case 3

                    lsTipo = "INTEGER"

                Case 4

                    lsTipo = "LONG"

                Case 6

                    lsTipo = "SINGLE"

                Case 7

                    lsTipo = "DOUBLE"

                Case 8

                    lsTipo = "DATETIME"

                Case 10

                    lsTipo = "TEXT" & "(" & CStr(CInt(pTam)) & ")"

                Case 11

                    lsTipo = "OLEOBJECT"

                Case 12, 13, 14

                    lsTipo = "MEMO"
                Case Else

                    lsTipo = ""


            End Select

        ElseIf CRLibCnx.DEST.BDTipo = 1 Then


            'Tipos do dado para o Oracle
            Select Case pTipo

                Case 3
                    ' INTEGER : Grandeza aproximadamente 10 elevado a 4.
                    lsTipo = "NUMBER(5)"

                Case 4
                    ' LONG : Grandeza aproximadamente 10 elevado a 8.
                    lsTipo = "NUMBER(10)"

                Case 6, 7
                    ' SINGLE : Grandeza aproximadamente 10 elevado a 8.
                    ' DOUBLE, CURRENCY : Grandeza aproximadamente 10 elevado a 15.
                    lsTipo = "NUMBER(18,6)"

                Case 8
                    ' DATETIME
                    lsTipo = "DATE"

                Case 10

                    lsTipo = "VARCHAR2" & "(" & CStr(CInt(pTam)) & ")"

                Case 11
                    lsTipo = "LONG RAW"

                ' Unlike the other databases, Oracle gives codes 12, 13 and 14 three different
                ' types.
                Case 12

                    lsTipo = "LONG"

                Case 13

                    lsTipo = "VARCHAR(2000)"

                Case 14

                    lsTipo = "VARCHAR(1000)"


                Case Else

                    'O tipo não foi identificado, portanto é atribuída string 'nula' para o tipo
                    lsTipo = ""

            End Select

        ElseIf CRLibCnx.DEST.BDTipo = 2 Then


            Select Case pTipo
                    'Tipos em SQL Server
                Case 3 'SHORT
                    lsTipo = "SMALLINT"
                Case 4 'LONG
                    lsTipo = "INT"
                Case 6, 7 'SINGLE, DOUBLE

                    lsTipo = "NUMERIC(18,6)"

                Case 8 'DATETIME
                    lsTipo = "DATETIME"
                Case 10 'TEXT (STRING)

                    lsTipo = "VARCHAR" & "(" & CStr(CInt(pTam)) & ")"

                Case 11 'IMAGE

                    lsTipo = "IMAGE"

                Case 12, 13, 14 'TEXT (VARCHAR)

                    lsTipo = "TEXT"

                Case Else
                    lsTipo = ""

            End Select
            '-----------------------------------------------------------------------------
            ' Banco PostgreSQL
            '-----------------------------------------------------------------------------
        ElseIf CRLibCnx.DEST.BDTipo = 3 Then


            Select Case pTipo

                Case 3

                    lsTipo = "SMALLINT"

                Case 4 ' LONG

                    lsTipo = "INTEGER"

                Case 6, 7 ' SINGLE, DOUBLE

                    lsTipo = "DECIMAL(18,6)"

                Case 8 ' DATETIME

                    lsTipo = "DATE"

                Case 10 ' TEXT

                    lsTipo = "VARCHAR(" & pTam & ")"

                Case 11

                    lsTipo = "ByteA"

                Case 12, 13, 14 'TEXT (VARCHAR)

                    lsTipo = "TEXT"
                Case Else

                    lsTipo = ""

            End Select

            '-----------------------------------------------------------------------------
            ' Banco Informix
        ElseIf CRLibCnx.DEST.BDTipo = 4 Then

            Select Case pTipo

                Case 3

                    lsTipo = "SMALLINT"

                Case 4 ' LONG

                    lsTipo = "INTEGER"

                Case 6, 7 ' SINGLE, DOUBLE

                    lsTipo = "DECIMAL(18,6)"

                Case 8 ' DATETIME

                    lsTipo = "DATETIME"

                Case 10 ' TEXT

                    lsTipo = "NVARCHAR" & "(" & CStr(CInt(pTam)) & ")"
                Case 11

                    lsTipo = "BLOB"

                Case 12, 13, 14 'TEXT (VARCHAR)

                    lsTipo = "NVARCHAR(2000)"
                Case Else

                    ' Informix is the only branch that emits a visible marker for an unknown code
                    ' instead of an empty type.
                    lsTipo = "<<tipo ilegal>>"

            End Select

        End If

' When BDTipo is not 0 to 4, lsTipo is never assigned. Concatenating Nothing acts as an empty
' string, so only the suffix and comma are returned.
CnTpDado_exit:

        'Retorna o tipo de dado e o sufixo 'NOT NULL' e virgula a ser usada como separador de campos
        CR_fTpDado = lsTipo & lsNotNULL & lsVirg

        Exit Function


CnTpDado_err:

        lsTipo = "<desconhecido>"
        Resume CnTpDado_exit


    End Function

    ''' <summary>
    ''' Builds the primary-key clause as the last item of a CREATE TABLE. The closing ")" added here
    ''' ends the column list, so callers must not close it themselves. For example, "PK_X" and "A,B"
    ''' on a non-Oracle base give "CONSTRAINT PK_X Primary Key(A,B))".
    ''' </summary>
    Public Function CR_fConstraint(ByVal pIdxNome As String, ByVal pPK As String) As String

        'Comando para a criação da constraint - Chave Primária
        'Variável para receber o comando completo
        Dim lsPK As String
        'Atribui em lsPK o comando completo para a criação da constraint
        lsPK = "CONSTRAINT " & pIdxNome


        'Inclui o comando para a chave primária
        lsPK = lsPK & " Primary Key(" & pPK & ")"



        ' The choice is made on the HDIC connection's BDTipo, whereas CR_fTpDado decides on DEST.
        If CRLibCnx.HDIC.BDTipo = 1 Then

            lsPK = lsPK & " USING INDEX TABLESPACE " & CRLibDicion.gsTSINDEX

            ' On Oracle the table tablespace follows the closing parenthesis directly, with no
            ' space between them.
            lsPK = lsPK & ")" & "TABLESPACE " & CRLibDicion.gsTSDADOS

        Else


            lsPK = lsPK & ")"

        End If

        'Retorna o comando completo.
        CR_fConstraint = lsPK

    End Function

End Module
