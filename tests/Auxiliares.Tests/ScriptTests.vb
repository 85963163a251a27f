Imports Auxiliares
Imports Microsoft.SqlServer.TransactSql.ScriptDom
Imports Xunit

''' <summary>
''' The T-SQL generator: the builders of Auxiliares.vb and the public scripts of Script.
''' </summary>
Public Class ScriptTests

    ' The builders end their lines with Environment.NewLine; Windows gives CR LF.
    Private Shared Function ComoWindows(ByVal sSql As String) As String
        ' Collapsing every CR LF to LF and then expanding every LF makes the line endings uniform
        ' without doubling any CR. For example, "a" CR LF "b" LF "c" becomes "a" CR LF "b" CR LF
        ' "c". This lets the expected texts below be written with vbCrLf whatever ending the
        ' builders produced.
        Return sSql.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf)
    End Function

    <Fact>
    Public Sub StringCreate_TiraSoAUltimaVirgulaDaListaDeColunas()
        ' Two columns let the test check both commas: the one after COD is kept and the one after
        ' DTA, the last column, is dropped.
        Dim lsCampos As New List(Of CreateTableDefault) From {
            New CreateTableDefault("COD", "VARCHAR(2) NOT NULL"),
            New CreateTableDefault("DTA", "DATETIME")}

        ' The table name is passed lowercase and padded with spaces. The expected text has it
        ' trimmed and uppercased in the SYS.TABLES check, in CREATE TABLE and in the TB_X_PK
        ' constraint name.
        Dim sSql As String = ComoWindows(CreateTableDefault.StringCreate(" tb_x ", "COD", lsCampos))

        ' The script has two branches: CREATE TABLE when the table is missing, and after ELSE
        ' BEGIN the changes to an existing table. StartsWith pins the whole create branch,
        ' indentation included.
        Assert.StartsWith(" IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_X') " & vbCrLf &
                          " BEGIN " & vbCrLf & "    CREATE TABLE TB_X" & vbCrLf & "       ( " & vbCrLf &
                          "          COD VARCHAR(2) NOT NULL, " & vbCrLf & "          DTA DATETIME" & vbCrLf &
                          "       ) " & vbCrLf & " END " & vbCrLf & " ELSE BEGIN " & vbCrLf, sSql)
        ' In the ELSE branch each column is added on its own with ADD, and the last column of the
        ' list again has no trailing comma.
        Assert.Contains("          ADD DTA DATETIME " & vbCrLf, sSql)
        ' The key field, the second argument, closes the ELSE branch as a primary key constraint
        ' named after the table with a _PK suffix.
        Assert.EndsWith("       ADD CONSTRAINT TB_X_PK PRIMARY KEY (COD) " & vbCrLf & " END " & vbCrLf, sSql)

        ' With an empty key and an empty column list, StringCreate throws. Assert.Throws needs the
        ' exact Exception type, not a subclass, and the message has to contain the parameter
        ' warning.
        Assert.Contains("Verifique Parametros", Assert.Throws(Of Exception)(Function() CreateTableDefault.StringCreate("tb_x", "", New List(Of CreateTableDefault))).Message)
    End Sub

    <Fact>
    Public Sub Construtores_InsertDropTabelaEColuna()
        ' One record with two fields. Only the first AddRegistro call gets a third argument, the
        ' condition that decides whether the row already exists.
        Dim lsRegs As New List(Of UpdateInsertDefault) From {New UpdateInsertDefault}
        lsRegs(0).AddRegistro("COD", "'1'", "COD = '1'")
        lsRegs(0).AddRegistro("DSC", "'Um'")

        ' With True and an empty condition, the guard uses the condition stored on the record and
        ' tests it with IF NOT EXISTS(SELECT TOP 1 1 ...). The column list and the value list keep
        ' the order of the AddRegistro calls.
        Assert.Equal(" IF NOT EXISTS(SELECT TOP 1 1 FROM TB_X WHERE COD = '1') " & vbCrLf & " BEGIN " & vbCrLf &
                     "    INSERT INTO TB_X " & vbCrLf & "       ( " & vbCrLf & "          COD, DSC" & vbCrLf & "       ) " & vbCrLf &
                     "       VALUES " & vbCrLf & "       ( " & vbCrLf & "          '1', 'Um'" & vbCrLf & "       ) " & vbCrLf & " END " & vbCrLf,
                     ComoWindows(UpdateInsertDefault.StringInsert("TB_X", "", True, lsRegs)))
        ' With False and a condition given, the guard becomes a COUNT(*) = 0 test on that
        ' condition. The expected prefix has no line break, so it is compared without ComoWindows.
        Assert.StartsWith(" IF (SELECT COUNT(*) FROM TB_X WHERE COD_LOJA = @CODLOJA) = 0 ",
                          UpdateInsertDefault.StringInsert("TB_X", "COD_LOJA = @CODLOJA", False, lsRegs))

        ' The DROP TABLE text is expected in lowercase, as the name was passed. The name is not
        ' uppercased here, unlike in StringCreate.
        Assert.Contains("drop table tb_velha", DropTable.StringSQL(New List(Of DropTable) From {New DropTable("tb_velha", True)}))
        Assert.Contains("DROP COLUMN FLAG_A", DropColumnDefault.StringSQL("TB_X", New List(Of DropColumnDefault) From {New DropColumnDefault("FLAG_A")}))
    End Sub

    <Fact>
    Public Sub Script_GeralAlteracaoCargasEVisoes()
        Dim sGeral As String = ComoWindows(Script.ScriptGeral(True))
        Assert.Contains("    CREATE TABLE TB_ECOMD" & vbCrLf, sGeral)
        ' Inside TB_ECOMD, the NOT NULL columns carry DEFAULT '' and the last column,
        ' DTA_ULT_ALTERACAO, has neither a comma nor a default.
        Assert.Contains("          STATUS_ECOMMERCE VARCHAR(1) NOT NULL DEFAULT '', " & vbCrLf & "          COD_LOJA VARCHAR(10) NOT NULL DEFAULT '', " & vbCrLf &
                        "          DTA_ULT_ALTERACAO DATETIME" & vbCrLf & "       ) " & vbCrLf, sGeral)

        ' One settings row per online-store platform, for the store bound to @CODLOJA.
        Dim sCargas As String = Script.Alimenta_Tabelas()
        ' The loop runs over every value of enumeCommerce, so a platform added to the enum without
        ' a seed row fails this test. Each value must appear by its description in the WHERE
        ' clause and by its uppercased name as a quoted literal.
        For Each eLoja As Publicas.enumeCommerce In [Enum].GetValues(GetType(Publicas.enumeCommerce))
            Assert.Contains("WHERE COD_LOJA = @CODLOJA AND COD_ECOMMERCE = '" & Publicas.EnumDescription(eLoja) & "'", sCargas)
            Assert.Contains("'" & eLoja.ToString().ToUpper() & "'", sCargas)
        Next

        ' Called without arguments, BiRenvotra yields twelve CREATE VIEW statements, counted
        ' without regard to case.
        Assert.Equal(12, Text.RegularExpressions.Regex.Matches(Script.BiRenvotra(), "CREATE VIEW", Text.RegularExpressions.RegexOptions.IgnoreCase).Count)
        ' Given a database, a login and a password, the script also creates that login with the
        ' database as its default and adds it to the db_datareader role.
        Dim sVisoes As String = Script.BiRenvotra("LOJA", "bi", "s3nha")
        Assert.Contains("create login [bi] with password ='s3nha', DEFAULT_DATABASE = [LOJA]", sVisoes)
        Assert.Contains("EXEC sp_addrolemember N'db_datareader', N'bi'", sVisoes)
    End Sub

    <Fact>
    Public Sub Script_CadaTextoELidoPeloSqlServerEAsColunasNovasTemDefault()
        ' Each text is one batch that SQL Server's own parser reads without an error.
        Dim oParser As New TSql160Parser(False)
        For Each sSql As String In {Script.ScriptGeral(True), Script.Alteracao(), Script.Alimenta_Tabelas(), Script.Alimenta_Tef(),
                                    Script.BiRenvotra(), Script.BiRenvotra("LOJA", "bi", "s3nha")}
            Dim lsErros As IList(Of ParseError) = Nothing
            ' The False argument turns quoted identifiers off, so double quotes are read as string
            ' delimiters. Parse returns its errors through the ByRef list.
            oParser.Parse(New IO.StringReader(ComoWindows(sSql)), lsErros)
            ' On failure, the message lists every parse error as its line number and text, one per
            ' line.
            Assert.True(lsErros.Count = 0, String.Join(vbLf, lsErros.Select(Function(e) e.Line & ": " & e.Message)))
        Next

        ' A NOT NULL column added to a table that holds rows needs a default. The one without is
        ' COD_UNIDADE_MEDIDA, which AltUnidadeMedida may drop and add again.
        Dim asSemDefault = Text.RegularExpressions.Regex.Matches(Script.ScriptGeral(True), "\bADD\s+(\w+)\s+\w+(\s*\([\d, ]+\))?\s+NOT\s+NULL(?!\s+(DEFAULT|IDENTITY))",
                                                                 Text.RegularExpressions.RegexOptions.IgnoreCase).Cast(Of Text.RegularExpressions.Match).Select(Function(m) m.Groups(1).Value.ToUpper()).Distinct()
        ' The pattern captures the column after ADD when a type, with an optional size list, is
        ' followed by NOT NULL and not by DEFAULT or IDENTITY. "ADD QTD NUMERIC(15, 2) NOT NULL
        ' DEFAULT 0" is skipped, but "ADD X INT NOT NULL" would yield X and fail this exact
        ' one-name check.
        Assert.Equal({"COD_UNIDADE_MEDIDA"}, asSemDefault)

        ' Both loyalty types are seeded.
        Assert.Contains("WHERE COD_TIPO_FIDELIDADE = 'C'", Script.Alimenta_Tabelas())
        ' Both seeded rows are guarded by their own loyalty type code, so a missing one shows up
        ' as a missing WHERE text.
        Assert.Contains("WHERE COD_TIPO_FIDELIDADE = 'E'", Script.Alimenta_Tabelas())
    End Sub

End Class
