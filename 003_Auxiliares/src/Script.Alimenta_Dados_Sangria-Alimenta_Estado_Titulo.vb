' Builds T-SQL seed scripts as strings and returns them without running anything, so the caller
' executes the text and must bind @CODLOJA wherever it appears. Alimenta_Dados_Sangria,
' Alimenta_Down and Alimenta_Estado_Titulo write their INSERT statements inline, each behind an IF
' guard, so running a script again adds no duplicate rows. Alimenta_eCommerce_Config builds one
' UpdateInsertDefault per member of Publicas.enumeCommerce and leaves the SQL text to
' UpdateInsertDefault.StringInsert. The guards differ: the sangria rows are checked per code and
' store, TB_DOWN per store, and TB_ESTADO_TITULO only by whether the whole table is empty. The
' four scripts share no state, so they can be built in any order.
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports System.Security.Cryptography

Imports System.Web.Script.Serialization
Imports System.Web

Partial Public Class Script
    Public Shared Function Alimenta_Dados_Sangria() As String

        ' The guard matches on FLG_RELACIONADO, empty COD_RELACIONADO and COD_LOJA, not on
        ' COD_PLANO_CONTAS. A store row with FLG_RELACIONADO 'CA' and COD_RELACIONADO '' therefore
        ' blocks this insert even if its COD_PLANO_CONTAS has been changed to something other than
        ' 'CA'. The SYS.TABLES test makes the insert depend on TB_DADOS_SANGRIA being present in
        ' the target database.
        Dim Retorno As String = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND " & vbNewLine &
                              "    NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_DADOS_SANGRIA  " & vbNewLine &
                              " 									  WHERE  " & vbNewLine &
                              " 									  COD_RELACIONADO = '' AND " & vbNewLine &
                              " 									  FLG_RELACIONADO = 'CA' AND " & vbNewLine &
                              "                              COD_LOJA = @CODLOJA) " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		INSERT INTO TB_DADOS_SANGRIA( " & vbNewLine &
                              " 					COD_PLANO_CONTAS, " & vbNewLine &
                              " 					COD_RELACIONADO, " & vbNewLine &
                              " 					FLG_RELACIONADO, " & vbNewLine &
                              " 					COD_LOJA, " & vbNewLine &
                              " 					FLG_PRINCIPAL) " & vbNewLine &
                              " 					VALUES( " & vbNewLine &
                              " 					'CA', " & vbNewLine &
                              " 					'', " & vbNewLine &
                              " 					'CA', " & vbNewLine &
                              " 					@CODLOJA, " & vbNewLine &
                              " 					'S') " & vbNewLine &
                              " END " & vbNewLine

        ' Same guarded pattern for 'CC'. Only the code literal differs between blocks, so any
        ' column change must be repeated in all eight blocks to keep them consistent.
        Retorno &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND " & vbNewLine &
                              "    NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_DADOS_SANGRIA  " & vbNewLine &
                              " 									  WHERE  " & vbNewLine &
                              " 									  COD_RELACIONADO = '' AND " & vbNewLine &
                              " 									  FLG_RELACIONADO = 'CC' AND " & vbNewLine &
                              "                              COD_LOJA = @CODLOJA) " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		INSERT INTO TB_DADOS_SANGRIA( " & vbNewLine &
                              " 					COD_PLANO_CONTAS, " & vbNewLine &
                              " 					COD_RELACIONADO, " & vbNewLine &
                              " 					FLG_RELACIONADO, " & vbNewLine &
                              " 					COD_LOJA, " & vbNewLine &
                              " 					FLG_PRINCIPAL) " & vbNewLine &
                              " 					VALUES( " & vbNewLine &
                              " 					'CC', " & vbNewLine &
                              " 					'', " & vbNewLine &
                              " 					'CC', " & vbNewLine &
                              " 					@CODLOJA, " & vbNewLine &
                              " 					'S') " & vbNewLine &
                              " END " & vbNewLine

        ' Block for 'CH'. Its guard checks the same three columns as the other blocks, so a store
        ' can hold at most one empty-COD_RELACIONADO row per flag that this script created.
        Retorno &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND " & vbNewLine &
                              "    NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_DADOS_SANGRIA  " & vbNewLine &
                              " 									  WHERE  " & vbNewLine &
                              " 									  COD_RELACIONADO = '' AND " & vbNewLine &
                              " 									  FLG_RELACIONADO = 'CH' AND " & vbNewLine &
                              "                             COD_LOJA = @CODLOJA) " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		INSERT INTO TB_DADOS_SANGRIA( " & vbNewLine &
                              " 					COD_PLANO_CONTAS, " & vbNewLine &
                              " 					COD_RELACIONADO, " & vbNewLine &
                              " 					FLG_RELACIONADO, " & vbNewLine &
                              " 					COD_LOJA, " & vbNewLine &
                              " 					FLG_PRINCIPAL) " & vbNewLine &
                              " 					VALUES( " & vbNewLine &
                              " 					'CH', " & vbNewLine &
                              " 					'', " & vbNewLine &
                              " 					'CH', " & vbNewLine &
                              " 					@CODLOJA, " & vbNewLine &
                              " 					'S') " & vbNewLine &
                              " END " & vbNewLine

        ' Block for 'CN'. The code appears three times, once in the guard and twice in VALUES, and
        ' all three must be edited together.
        Retorno &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND " & vbNewLine &
                              "    NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_DADOS_SANGRIA  " & vbNewLine &
                              " 									  WHERE  " & vbNewLine &
                              " 									  COD_RELACIONADO = '' AND " & vbNewLine &
                              " 									  FLG_RELACIONADO = 'CN' AND " & vbNewLine &
                              "                              COD_LOJA = @CODLOJA) " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		INSERT INTO TB_DADOS_SANGRIA( " & vbNewLine &
                              " 					COD_PLANO_CONTAS, " & vbNewLine &
                              " 					COD_RELACIONADO, " & vbNewLine &
                              " 					FLG_RELACIONADO, " & vbNewLine &
                              " 					COD_LOJA, " & vbNewLine &
                              " 					FLG_PRINCIPAL) " & vbNewLine &
                              " 					VALUES( " & vbNewLine &
                              " 					'CN', " & vbNewLine &
                              " 					'', " & vbNewLine &
                              " 					'CN', " & vbNewLine &
                              " 					@CODLOJA, " & vbNewLine &
                              " 					'S') " & vbNewLine &
                              " END " & vbNewLine

        ' Block for 'DN'. FLG_PRINCIPAL is 'S' here as in every other block, so the script never
        ' inserts a non-principal row.
        Retorno &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND " & vbNewLine &
                              "    NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_DADOS_SANGRIA  " & vbNewLine &
                              " 									  WHERE  " & vbNewLine &
                              " 									  COD_RELACIONADO = '' AND " & vbNewLine &
                              " 									  FLG_RELACIONADO = 'DN' AND " & vbNewLine &
                              "                             COD_LOJA = @CODLOJA) " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		INSERT INTO TB_DADOS_SANGRIA( " & vbNewLine &
                              " 					COD_PLANO_CONTAS, " & vbNewLine &
                              " 					COD_RELACIONADO, " & vbNewLine &
                              " 					FLG_RELACIONADO, " & vbNewLine &
                              " 					COD_LOJA, " & vbNewLine &
                              " 					FLG_PRINCIPAL) " & vbNewLine &
                              " 					VALUES( " & vbNewLine &
                              " 					'DN', " & vbNewLine &
                              " 					'', " & vbNewLine &
                              " 					'DN', " & vbNewLine &
                              " 					@CODLOJA, " & vbNewLine &
                              " 					'S') " & vbNewLine &
                              " END " & vbNewLine

        ' Block for 'TK'. It is appended with &= after the earlier blocks, so the script runs the
        ' inserts in the same order as the codes are listed.
        Retorno &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND " & vbNewLine &
                              "    NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_DADOS_SANGRIA  " & vbNewLine &
                              " 									  WHERE  " & vbNewLine &
                              " 									  COD_RELACIONADO = '' AND " & vbNewLine &
                              " 									  FLG_RELACIONADO = 'TK' AND " & vbNewLine &
                              "                             COD_LOJA = @CODLOJA) " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		INSERT INTO TB_DADOS_SANGRIA( " & vbNewLine &
                              " 					COD_PLANO_CONTAS, " & vbNewLine &
                              " 					COD_RELACIONADO, " & vbNewLine &
                              " 					FLG_RELACIONADO, " & vbNewLine &
                              " 					COD_LOJA, " & vbNewLine &
                              " 					FLG_PRINCIPAL) " & vbNewLine &
                              " 					VALUES( " & vbNewLine &
                              " 					'TK', " & vbNewLine &
                              " 					'', " & vbNewLine &
                              " 					'TK', " & vbNewLine &
                              " 					@CODLOJA, " & vbNewLine &
                              " 					'S') " & vbNewLine &
                              " END " & vbNewLine

        ' Block for 'RE'. Its guard, like every other, depends on @CODLOJA, so one parameter value
        ' scopes all eight checks and inserts to a single store.
        Retorno &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND " & vbNewLine &
                              "    NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_DADOS_SANGRIA  " & vbNewLine &
                              " 									  WHERE  " & vbNewLine &
                              " 									  COD_RELACIONADO = '' AND " & vbNewLine &
                              " 									  FLG_RELACIONADO = 'RE' AND " & vbNewLine &
                              "                              COD_LOJA = @CODLOJA) " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		INSERT INTO TB_DADOS_SANGRIA( " & vbNewLine &
                              " 					COD_PLANO_CONTAS, " & vbNewLine &
                              " 					COD_RELACIONADO, " & vbNewLine &
                              " 					FLG_RELACIONADO, " & vbNewLine &
                              " 					COD_LOJA, " & vbNewLine &
                              " 					FLG_PRINCIPAL) " & vbNewLine &
                              " 					VALUES( " & vbNewLine &
                              " 					'RE', " & vbNewLine &
                              " 					'', " & vbNewLine &
                              " 					'RE', " & vbNewLine &
                              " 					@CODLOJA, " & vbNewLine &
                              " 					'S') " & vbNewLine &
                              " END " & vbNewLine

        ' Block for 'CR', the last one. A new code needs a whole new block appended here with the
        ' same guard shape.
        Retorno &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND " & vbNewLine &
                              "    NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_DADOS_SANGRIA  " & vbNewLine &
                              " 									  WHERE  " & vbNewLine &
                              " 									  COD_RELACIONADO = '' AND " & vbNewLine &
                              " 									  FLG_RELACIONADO = 'CR' AND " & vbNewLine &
                              "                              COD_LOJA = @CODLOJA) " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		INSERT INTO TB_DADOS_SANGRIA( " & vbNewLine &
                              " 					COD_PLANO_CONTAS, " & vbNewLine &
                              " 					COD_RELACIONADO, " & vbNewLine &
                              " 					FLG_RELACIONADO, " & vbNewLine &
                              " 					COD_LOJA, " & vbNewLine &
                              " 					FLG_PRINCIPAL) " & vbNewLine &
                              " 					VALUES( " & vbNewLine &
                              " 					'CR', " & vbNewLine &
                              " 					'', " & vbNewLine &
                              " 					'CR', " & vbNewLine &
                              " 					@CODLOJA, " & vbNewLine &
                              " 					'S') " & vbNewLine &
                              " END " & vbNewLine

        ' The result holds only @CODLOJA as a placeholder and is unusable until the caller
        ' supplies that parameter. For one store it inserts between zero and eight rows, depending
        ' on which flags already exist.
        Return Retorno

    End Function

    ''' <summary>
    ''' Produces a script that registers the store in TB_DOWN once. Unlike the sangria blocks, it
    ''' does not check that the table exists first.
    ''' </summary>
    Public Shared Function Alimenta_Down() As String
        Try
            Dim Retorno As String

            ' The @CODLOJA <> '' condition means an empty store code inserts nothing. Any other
            ' code is inserted only when TB_DOWN has no row with that COD_LOJA, so running it
            ' twice for store '01' leaves one row.
            Retorno = " IF NOT EXISTS(SELECT COD_LOJA FROM TB_DOWN WHERE COD_LOJA = @CODLOJA) AND @CODLOJA <> '' " & vbNewLine &
                            " BEGIN " & vbNewLine &
                            "       INSERT INTO TB_DOWN(COD_LOJA) VALUES (@CODLOJA) " & vbNewLine &
                            " END " & vbNewLine

            Return Retorno
        Catch ex As Exception
            ' If an exception occurs, the caller receives an empty string instead of an error, and
            ' executing that string changes nothing.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds one record description per enum member, in the numeric order that [Enum].GetValues
    ''' returns. Every record starts with status 'I' and the current store. The enum's description
    ''' text becomes the COD_ECOMMERCE value, and its member name, uppercased, becomes
    ''' DSC_ECOMMERCE.
    ''' </summary>
    Public Shared Function Alimenta_eCommerce_Config() As String
        Dim Retorno As String
        Dim Registros As New List(Of UpdateInsertDefault)
        For Each e As Publicas.enumeCommerce In [Enum].GetValues(GetType(Publicas.enumeCommerce))
            ' Each new UpdateInsertDefault is added first and then filled through
            ' Registros(Registros.Count - 1), which is always the entry just added. With three
            ' enum members, the list ends with three entries, each filled in its own iteration.
            Registros.Add(New UpdateInsertDefault)
            ' COD_ECOMMERCE gets the quoted enum description and a third argument: a condition
            ' text that pairs the store filter with that same quoted code. One store and one
            ' e-commerce code therefore identify each record.
            Registros(Registros.Count - 1).AddRegistro("COD_ECOMMERCE", Publicas.objSTR.QuotedStr(Publicas.EnumDescription(e), True), "COD_LOJA = @CODLOJA AND COD_ECOMMERCE = " + Publicas.objSTR.QuotedStr(Publicas.EnumDescription(e), True))
            Registros(Registros.Count - 1).AddRegistro("DSC_ECOMMERCE", "'" + e.ToString.ToUpper() + "'")
            Registros(Registros.Count - 1).AddRegistro("STATUS_ECOMMERCE", "'I'")
            ' @CODLOJA and GETDATE() on the next line are passed as SQL text. The parameter is
            ' bound and the date is taken by SQL Server when the script runs, not when this method
            ' runs.
            Registros(Registros.Count - 1).AddRegistro("COD_LOJA", "@CODLOJA")
            Registros(Registros.Count - 1).AddRegistro("DTA_ULT_ALTERACAO", "GETDATE()")
        Next

        ' StringInsert receives the table name, the store condition, True and the records, and
        ' decides how they become SQL. This method only chooses the table, the store scope and the
        ' order of the records.
        Retorno = UpdateInsertDefault.StringInsert("TB_ECOMMERCE_CONFIG", "COD_LOJA = @CODLOJA", True, Registros)

        Return Retorno
    End Function

    ''' <summary>
    ''' Seeds the three title states E (Encargo), S (Saldo) and T (Titulo). The guard is table-wide,
    ''' not per store, and the script uses no parameter.
    ''' </summary>
    Public Shared Function Alimenta_Estado_Titulo() As String
        Try
            Dim Retorno As String

            ' The COUNT(*) = 0 test is all or nothing. If the table holds any row, for example
            ' only 'E', then 'S' and 'T' are not added, and the three inserts run only on an empty
            ' table.
            Retorno = " IF ((SELECT COUNT(*) FROM TB_ESTADO_TITULO) = 0 ) " & vbNewLine &
                            " BEGIN " & vbNewLine &
                            "	         insert into TB_ESTADO_TITULO( " & vbNewLine &
                            "	         COD_ESTADO_TITULO, " & vbNewLine &
                            "	         DSC_ESTADO_TITULO) " & vbNewLine &
                            "            VALUES " & vbNewLine &
                            "	         ('E',  " & vbNewLine &
                            "          'Encargo') " & vbNewLine &
                            " " & vbNewLine &
                            "	         insert into TB_ESTADO_TITULO( " & vbNewLine &
                            "	         COD_ESTADO_TITULO, " & vbNewLine &
                            "	         DSC_ESTADO_TITULO) " & vbNewLine &
                            "                VALUES " & vbNewLine &
                            "	         ('S',  " & vbNewLine &
                            "          'Saldo') " & vbNewLine &
                            " " & vbNewLine &
                            "	         insert into TB_ESTADO_TITULO( " & vbNewLine &
                            "	         COD_ESTADO_TITULO, " & vbNewLine &
                            "	         DSC_ESTADO_TITULO) " & vbNewLine &
                            "	               VALUES( " & vbNewLine &
                            "         'T',  " & vbNewLine &
                            "         'Titulo') " & vbNewLine &
                            " END " & vbNewLine

            ' The script can run without parameters, so the caller can execute it once per
            ' database rather than once per store.
            Return Retorno
        Catch ex As Exception
            ' As in Alimenta_Down, a failure yields an empty string, and executing it inserts
            ' nothing.
            Return String.Empty
        End Try
    End Function


End Class
