' Builds one T-SQL script for the TB_PRODUTO_ESTOQUE table that works whether or not the table
' exists. If the table is absent, the script creates it with all its columns. If it exists, the
' script checks each column in sys.columns and adds only the missing ones. In both cases it then
' adds a composite primary key, unless an object of that name already exists. The segments are
' appended in a fixed order and depend on each other, because the BEGIN of the ELSE branch is
' closed only by the last column block; any exception yields an empty string instead.
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Web.Script.Serialization
Imports Auxiliares.EXTERIOR
Imports Auxiliares.Constantes
Imports Auxiliares.ExportadorGIA

Partial Public Class Script

    ''' <summary>
    ''' Private Shared, so only members of the partial Script class can call it. It runs no SQL
    ''' itself and only returns text for a caller to execute. The result is built in the implicit
    ''' function-name variable, so each &amp;= below appends to what the earlier statements
    ''' produced. A second run of the returned script changes nothing, because every statement is
    ''' guarded by an existence test that the first run has already satisfied.
    ''' </summary>
    Private Shared Function Produto_Estoque() As String
        ' Everything inside the Try is concatenation of literals and the vbTab and vbNewLine
        ' constants. No database is opened or queried while the text is built; the tabs, spaces
        ' and blank lines only lay out the SQL and do not change what it does.
        Try
            ' Fresh-install path: if sys.tables lists no table of this name in any schema, the
            ' whole table is created in one statement with its final set of columns. COD_PRODUTO
            ' and COD_LOJA are NOT NULL, which the primary key added at the end of the script
            ' needs. Most other columns are declared NULL explicitly. PER_SITUACAO, FLG_MARGEM,
            ' FLG_CONCILIACAO, FLG_EXCLUSAO and QTD_CONCILIACAO have no nullability clause, so
            ' they follow the session's ANSI null default setting. If a type changes here, its
            ' matching ADD below must change too, or new and upgraded databases will differ.
            Produto_Estoque = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE')  " & vbNewLine &
                              "BEGIN " & vbNewLine &
                              " " & vbNewLine &
                              "CREATE TABLE TB_PRODUTO_ESTOQUE( " & vbNewLine &
                              vbTab & vbTab & vbTab & " COD_PRODUTO VARCHAR(14) NOT NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " COD_LOJA VARCHAR(10) NOT NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " DTA_COMPRA DATETIME NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " DTA_ATUAL DATETIME NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " DTA_VALIDADE DATETIME NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " FLAG_MAXIMO CHAR(1) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " PORCENTO_DESCONTO DECIMAL(5, 2) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " DESCONTO_MAXIMO DECIMAL(5, 2) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " VALOR_PRECO_ANTERIOR DECIMAL(12, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " VALOR_VENDA DECIMAL(12, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " VALOR_DESCONTO_1 DECIMAL(12, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " VALOR_COMPRA DECIMAL(12, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " COD_ENDERECO_PRODUTO VARCHAR(10) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " COD_SITUACAO VARCHAR(10) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " CURVA_ABCQ CHAR(1) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " CURVA_ABCV CHAR(1) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " CURVA_RANKQ VARCHAR(6) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " CURVA_RANKV VARCHAR(6) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " DTA_ESTOQUE_ZERADO DATETIME NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " DTA_ULTIMA_COMPRA DATETIME NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " DTA_ULTIMA_ENTRADA DATETIME NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " DTA_ULTIMA_VENDA DATETIME NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " COD_TRIBUTACAO CHAR(1) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " TRIBUTACAO DECIMAL(5,2) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " FLAG_ENDERECO CHAR(1) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " QTA_DEMANDA_CALCULADA DECIMAL(11, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " QTA_DEMANDA_INFORMADA DECIMAL(11, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " QTA_EMPE DECIMAL(11, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " QTA_FALTA DECIMAL(11, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " QTA_ESTOQUE DECIMAL(11, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " QTA_ESTOQUE_MINIMO DECIMAL(11, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " QTA_PENDENTE DECIMAL(11, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " VALOR_PMU DECIMAL(18, 8) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " VALOR_IPI DECIMAL(7, 3) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " COD_LOTE VARCHAR(15) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " FLAG_ETIQUETA CHAR(1) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " DTA_ALTERACAO_VALOR DATETIME NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " DTA_ULT_ALTERACAO DATETIME NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " QTA_EMBALAGEM DECIMAL(11, 2) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " PER_MARGEM DECIMAL(8, 4) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " PER_CONVERSOR DECIMAL(6, 2) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " STATUS_PRODUTO CHAR(1) NULL," & vbNewLine &
                              vbTab & vbTab & vbTab & " FLAG_CONTROLE CHAR(1) NULL," & vbNewLine &
                              "         PER_SITUACAO DECIMAL(6,3), " & vbNewLine &
                              "         FLG_MARGEM VARCHAR(2), " & vbNewLine &
                              "         FLG_CONCILIACAO VARCHAR(2), " & vbNewLine &
                              "         FLG_EXCLUSAO VARCHAR(2), " & vbNewLine &
                              vbTab & vbTab & vbTab & " FLAG_KIT CHAR(1) NULL," & vbNewLine &
                              "         QTD_CONCILIACAO DECIMAL(12,4))" & vbNewLine &
                              vbNewLine &
                              "END" & vbNewLine

            ' Upgrade path, run when the table already exists. The BEGIN opened here stays open
            ' across all the appended segments below and is closed only by the END after the
            ' QTD_CONCILIACAO block, so no segment can be dropped or reordered without moving that
            ' END. If a key column is missing, it is added NOT NULL with DEFAULT (''), because SQL
            ' Server fills every existing row with the default when a NOT NULL column is added.
            ' For example, a 3-row table without COD_LOJA ends with that column set to the default
            ' in all 3 rows.
            Produto_Estoque &= "ELSE" & vbNewLine &
                                "BEGIN" & vbNewLine & vbNewLine &
                                    vbTab & "IF Not EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_PRODUTO') " & vbNewLine &
                                        vbTab & vbTab & "BEGIN   " & vbNewLine &
                                            vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & "ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbNewLine & vbNewLine &
                                        vbTab & vbTab & "END   " & vbNewLine &
                                    vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_LOJA') " & vbNewLine &
                                        vbTab & vbTab & "BEGIN   " & vbNewLine &
                                            vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & "ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine & vbNewLine &
                                        vbTab & vbTab & "END   " & vbNewLine &
                                    vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_COMPRA') " & vbNewLine &
                                        vbTab & vbTab & "BEGIN   " & vbNewLine &
                                            vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & "ADD  DTA_COMPRA DATETIME NULL " & vbNewLine & vbNewLine &
                                        vbTab & vbTab & "END   " & vbNewLine &
                                    vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ATUAL') " & vbNewLine &
                                        vbTab & vbTab & "BEGIN   " & vbNewLine &
                                            vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ATUAL DATETIME NULL " & vbNewLine & vbNewLine &
                                        vbTab & vbTab & "END   " & vbNewLine &
                                    vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_VALIDADE') " & vbNewLine &
                                        vbTab & vbTab & "BEGIN   " & vbNewLine &
                                            vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & "ADD  DTA_VALIDADE DATETIME NULL " & vbNewLine & vbNewLine &
                                        vbTab & vbTab & "END   " & vbNewLine &
                                    vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_MAXIMO') " & vbNewLine &
                                        vbTab & vbTab & "BEGIN   " & vbNewLine &
                                            vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                            vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_MAXIMO CHAR(1) NULL " & vbNewLine & vbNewLine &
                                        vbTab & vbTab & "END   " & vbNewLine

            ' Each block repeats one pattern. It looks up the table's object_id in sys.tables by
            ' name, asks sys.columns whether a column of the given name exists on it, and runs
            ' ALTER TABLE ... ADD only if it does not. Only presence is tested, never type or
            ' size: a column that already exists as DECIMAL(5,1) stays DECIMAL(5,1) and is not
            ' changed to the DECIMAL(5, 2) written here. Added columns go to the end of the table,
            ' so physical column order can differ between a created table and an upgraded one.
            Produto_Estoque &= vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'PORCENTO_DESCONTO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  PORCENTO_DESCONTO DECIMAL(5, 2) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DESCONTO_MAXIMO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  DESCONTO_MAXIMO DECIMAL(5, 2) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VALOR_PRECO_ANTERIOR') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  VALOR_PRECO_ANTERIOR DECIMAL(12, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VALOR_VENDA') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  VALOR_VENDA DECIMAL(12, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VALOR_DESCONTO_1') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  VALOR_DESCONTO_1 DECIMAL(12, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VALOR_COMPRA') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  VALOR_COMPRA DECIMAL(12, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_ENDERECO_PRODUTO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  COD_ENDERECO_PRODUTO VARCHAR(10) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine

            ' Continues the column checks inside the same open ELSE block. The types here must
            ' match the CREATE TABLE text above so that fresh and upgraded databases end with the
            ' same definitions. Worked case: a table has every column up to DTA_ULTIMA_COMPRA but
            ' lacks DTA_ULTIMA_ENTRADA. Every earlier check finds its column and does nothing.
            ' Only the DTA_ULTIMA_ENTRADA block runs its ALTER, adding a nullable DATETIME that
            ' reads NULL in all existing rows.
            Produto_Estoque &= vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_SITUACAO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  COD_SITUACAO VARCHAR(10) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'CURVA_ABCQ') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  CURVA_ABCQ CHAR(1) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'CURVA_ABCV') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  CURVA_ABCV CHAR(1) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'CURVA_RANKQ') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  CURVA_RANKQ VARCHAR(6) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'CURVA_RANKV') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  CURVA_RANKV VARCHAR(6) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ESTOQUE_ZERADO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ESTOQUE_ZERADO DATETIME NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ULTIMA_COMPRA') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ULTIMA_COMPRA DATETIME NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ULTIMA_ENTRADA') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ULTIMA_ENTRADA DATETIME NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine

            ' Still inside the ELSE block. No DEFAULT is given for the nullable columns added
            ' here, such as TRIBUTACAO DECIMAL(5,2) or the QTA_ quantities, so every pre-existing
            ' row holds NULL in them right after the upgrade. DECIMAL(11, 3) keeps 8 digits before
            ' the point and 3 after, so its largest value is 99999999.999. TRIBUTACAO, at
            ' DECIMAL(5,2), tops out at 999.99.
            Produto_Estoque &= vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ULTIMA_VENDA') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ULTIMA_VENDA DATETIME NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_TRIBUTACAO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  COD_TRIBUTACAO CHAR(1) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'TRIBUTACAO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  TRIBUTACAO DECIMAL(5,2) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_ENDERECO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_ENDERECO CHAR(1) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_DEMANDA_CALCULADA') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  QTA_DEMANDA_CALCULADA DECIMAL(11, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_DEMANDA_INFORMADA') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  QTA_DEMANDA_INFORMADA DECIMAL(11, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_EMPE') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  QTA_EMPE DECIMAL(11, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine

            ' Still inside the ELSE block. VALOR_PMU, at DECIMAL(18, 8), is the widest numeric
            ' column: 10 digits before the point and 8 after, so 9999999999.99999999 fits and a
            ' ninth decimal place is rounded away. VALOR_IPI, at DECIMAL(7, 3), tops out at
            ' 9999.999. Storing a value with more integer digits than a column allows raises an
            ' arithmetic overflow error instead of truncating.
            Produto_Estoque &= vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_FALTA') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  QTA_FALTA DECIMAL(11, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_ESTOQUE') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  QTA_ESTOQUE DECIMAL(11, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_ESTOQUE_MINIMO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  QTA_ESTOQUE_MINIMO DECIMAL(11, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_PENDENTE') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  QTA_PENDENTE DECIMAL(11, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VALOR_PMU') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  VALOR_PMU DECIMAL(18, 8) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VALOR_IPI') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  VALOR_IPI DECIMAL(7, 3) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine

            ' Still inside the ELSE block. The checks here do not follow the CREATE TABLE order
            ' exactly: FLAG_KIT is tested right after FLG_MARGEM, while in the CREATE it comes
            ' after FLG_EXCLUSAO. Check order only affects where an added column lands, not which
            ' columns end up present. PER_SITUACAO and FLG_MARGEM are added without a nullability
            ' clause, as in the CREATE. PER_MARGEM, at DECIMAL(8, 4), holds at most 9999.9999.
            Produto_Estoque &= vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_LOTE') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  COD_LOTE VARCHAR(15) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_ETIQUETA') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_ETIQUETA CHAR(1) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ALTERACAO_VALOR') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ALTERACAO_VALOR DATETIME NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_EMBALAGEM') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  QTA_EMBALAGEM DECIMAL(11, 2) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'PER_MARGEM') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  PER_MARGEM DECIMAL(8, 4) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'PER_CONVERSOR') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  PER_CONVERSOR DECIMAL(6, 2) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'STATUS_PRODUTO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  STATUS_PRODUTO CHAR(1) NULL " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_CONTROLE') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_CONTROLE CHAR(1) NULL " & vbNewLine &
                                        " " & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'PER_SITUACAO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  PER_SITUACAO DECIMAL(6,3) " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLG_MARGEM') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD FLG_MARGEM VARCHAR(2) " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_KIT') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_KIT CHAR(1) NULL " & vbNewLine &
                                        " " & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine

            ' Last column checks, followed by the END that closes the ELSE block opened before
            ' COD_PRODUTO. The QTD_CONCILIACAO test is written differently, selecting NAME and
            ' putting the column condition first, but it asks sys.columns the same question as the
            ' earlier blocks. With this segment appended, each column of the CREATE TABLE has a
            ' matching existence check, so both branches aim at the same set of column names.
            Produto_Estoque &= vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLG_CONCILIACAO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD FLG_CONCILIACAO VARCHAR(2) " & vbNewLine & vbNewLine &
                                    "     END " & vbNewLine &
                                    vbTab & "   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =   " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLG_EXCLUSAO') " & vbNewLine &
                                    vbTab & vbTab & "BEGIN   " & vbNewLine &
                                        vbTab & vbTab & vbTab & "ALTER TABLE  TB_PRODUTO_ESTOQUE" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & "ADD FLG_EXCLUSAO VARCHAR(2) " & vbNewLine & vbNewLine &
                                    vbTab & vbTab & "END   " & vbNewLine &
                                    "    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_CONCILIACAO' AND " & vbNewLine &
                                    "    " & vbTab & vbTab & vbTab & vbTab & "OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE')) " & vbNewLine &
                                    "    BEGIN " & vbNewLine &
                                    " " & vbTab & "   " & vbTab & "ALTER TABLE TB_PRODUTO_ESTOQUE " & vbNewLine &
                                    " " & vbTab & vbTab & "   " & vbTab & "ADD QTD_CONCILIACAO DECIMAL(12,4) " & vbNewLine &
                                    "    END " & vbNewLine &
                                    " END " & vbNewLine

            ' Runs after the IF/ELSE, so it applies on both paths. A table just created has no key
            ' yet and gets it here. An existing table gets it on the first run that finds no
            ' object named TB_PRODUTO_ESTOQUE_PK, and that name is searched among all objects in
            ' the database, not only this table's constraints. The key requires every (COD_LOJA,
            ' COD_PRODUTO) pair to be unique. If existing rows repeat a pair, for example two rows
            ' whose two key columns were both just filled with the same default, the ALTER fails
            ' on the duplicate key.
            Produto_Estoque &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_PK') " & vbNewLine &
                                        " BEGIN " & vbNewLine &
                                        "    ALTER TABLE TB_PRODUTO_ESTOQUE " & vbNewLine &
                                            vbTab & "      ADD CONSTRAINT TB_PRODUTO_ESTOQUE_PK PRIMARY KEY (COD_LOJA, COD_PRODUTO)" & vbNewLine &
                                        " END " & vbNewLine

        Catch ex As Exception
            ' The caught exception is discarded and the caller gets an empty string rather than a
            ' partly built script. Callers cannot tell this from a script with nothing to run
            ' unless they check for an empty value.
            Produto_Estoque = String.Empty
        End Try
    End Function

End Class
