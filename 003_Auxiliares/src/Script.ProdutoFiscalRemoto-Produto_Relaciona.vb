' Builds three repeatable SQL Server scripts, one per table, and returns each as a string without
' executing it. Each script takes the same path: if SYS.TABLES has no row for the table it creates
' it with every column; otherwise it probes SYS.COLUMNS once per column and adds only the absent
' ones. A final block then adds the named primary key if SYS.OBJECTS holds no object of that name.
' The existence tests let a script run repeatedly against databases at different schema stages.
' The functions share no state, so call order does not matter.
Imports Auxiliares.Util
Imports System
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Web.Script.Serialization

Partial Public Class Script



#Region "Atualização F_Loja"

    ''' <summary>
    ''' Returns the script that brings TB_PRODUTO_FISCAL_REMOTO up to the column set declared in its
    ''' CREATE TABLE, keyed on store, product and the two flag columns. The string is built in two
    ''' parts, table or columns first and key second. That order means the key columns exist by the
    ''' time the constraint is added, whether the table was just created or only patched.
    ''' </summary>
    Private Shared Function ProdutoFiscalRemoto() As String

        ' Accumulates the T-SQL text. Each piece ends in vbCrLf so keywords from adjacent pieces
        ' never run together. The tab and space padding inside the literals is plain whitespace to
        ' SQL Server and does not change the script's meaning.
        Dim TabelaBanco As String

        ' Any exception while composing the string is swallowed and turned into String.Empty. A
        ' caller must therefore treat an empty result as no script rather than wait for an
        ' exception.
        Try
            ' The first branch creates the table whole when absent; the ELSE branch repeats each
            ' column as a guarded ALTER TABLE ADD, so an older table gains only what it lacks and
            ' keeps its rows. NOT NULL columns get DEFAULT ('') because SQL Server will not add a
            ' NOT NULL column without a default to a table with rows. Precision and scale set the
            ' ranges: DECIMAL(6,2) tops out at 9999.99, DECIMAL(11,3) at 99999999.999. An existing
            ' column of another type or size is left unchanged, so the CREATE list and the ALTER
            ' list must be kept in step.
            TabelaBanco = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO')  " & vbCrLf &
                  "BEGIN " & vbCrLf &
                  "CREATE TABLE TB_PRODUTO_FISCAL_REMOTO(COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf &
                  "                                      COD_PRODUTO VARCHAR(14) NOT NULL," & vbCrLf &
                  "                                      FLG_FISCAL VARCHAR(2) NOT NULL," & vbCrLf &
                  "                                      FLG_OPERACAO VARCHAR(2) NOT NULL," & vbCrLf &
                  "                                      FLG_STATUS_REMOTO VARCHAR(2) NOT NULL," & vbCrLf &
                  "                                      DSC_CLASSIFICACAO VARCHAR(20) NULL," & vbCrLf &
                  "                                      COD_CFOP VARCHAR(5) NULL," & vbCrLf &
                  " " & vbTab & "            " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "   COD_TRIBUTACAO CHAR(1) NULL," & vbTab & vbCrLf &
                  "                                      COD_SITUACAO VARCHAR(10) NULL," & vbCrLf &
                  "                                      COD_ORIGEM VARCHAR(2)," & vbCrLf &
                  "                                      PER_TRIBUTACAO DECIMAL(6,2)," & vbCrLf &
                  "                                      PER_SITUACAO DECIMAL (6,2)," & vbCrLf &
                  "                                      PER_MVA DECIMAL (6,2)," & vbCrLf &
                  "                                      VLR_PER_IPI DECIMAL(11,3)," & vbCrLf &
                  "                                      COD_PIS VARCHAR(2)," & vbCrLf &
                  "                                      PER_PIS DECIMAL(6,2)," & vbCrLf &
                  "                                      COD_COFINS VARCHAR(2)," & vbCrLf &
                  "                                      PER_COFINS DECIMAL(6,2)," & vbCrLf &
                  "                                      DTA_ULT_ALTERACAO DATETIME NULL, " & vbCrLf &
                  "                                      COD_GRUPO_PRODUTO VARCHAR(2), " & vbCrLf &
                  "                                      COD_CFOP_FORA VARCHAR(5)) " & vbCrLf &
                  "END " & vbCrLf &
                  "ELSE " & vbCrLf &
                  "BEGIN " & vbCrLf &
                  "	IF Not EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'COD_LOJA') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbCrLf &
                  "  	END   " & vbCrLf &
                  " " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'COD_PRODUTO') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbCrLf &
                  "		END   " & vbCrLf &
                  " " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'FLG_FISCAL') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  FLG_FISCAL VARCHAR(2) NOT NULL DEFAULT ('') " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'FLG_OPERACAO') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  FLG_OPERACAO VARCHAR(2) NOT NULL DEFAULT ('') " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'FLG_STATUS_REMOTO') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  FLG_STATUS_REMOTO  VARCHAR(2) NOT NULL DEFAULT ('')  " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  " " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'DSC_CLASSIFICACAO') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  DSC_CLASSIFICACAO  VARCHAR(20)  NULL  " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  " " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'COD_CFOP') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  COD_CFOP  VARCHAR(5)  NULL  " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  " " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'COD_TRIBUTACAO') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  COD_TRIBUTACAO  CHAR(1)  NULL  " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'COD_SITUACAO') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  COD_SITUACAO  VARCHAR(10)  NULL  " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'COD_ORIGEM') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  COD_ORIGEM  VARCHAR(2)  NULL  " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'PER_TRIBUTACAO') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  PER_TRIBUTACAO  DECIMAL(6,2) " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'PER_SITUACAO') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  PER_SITUACAO  DECIMAL(6,2) " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'PER_MVA') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  PER_MVA  DECIMAL(6,2) " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'VLR_PER_IPI') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  VLR_PER_IPI  DECIMAL(11,3) " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'COD_PIS') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  COD_PIS  VARCHAR(2)  NULL  " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'PER_PIS') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  PER_PIS  DECIMAL(6,2) " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'COD_COFINS') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  COD_COFINS  VARCHAR(2)  NULL  " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'PER_COFINS') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  PER_COFINS  DECIMAL(6,2) " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'COD_GRUPO_PRODUTO') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  COD_GRUPO_PRODUTO VARCHAR(2) " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                  "					WHERE OBJECT_ID =   " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO') AND " & vbCrLf &
                  "						  NAME = 'COD_CFOP_FORA') " & vbCrLf &
                  "		BEGIN   " & vbCrLf &
                  "			ALTER TABLE  TB_PRODUTO_FISCAL_REMOTO " & vbCrLf &
                  "				ADD  COD_CFOP_FORA  VARCHAR(5)  NULL  " & vbCrLf &
                  " " & vbCrLf &
                  "		END   " & vbCrLf &
                  "END " & vbCrLf


            ' Appended after the table block so the four key columns exist before the constraint
            ' is added; all four are NOT NULL, which a primary key requires. The check looks up
            ' the constraint name in SYS.OBJECTS without filtering by table, so the name must stay
            ' unique in the database. Example: an old table lacking FLG_FISCAL and FLG_OPERACAO
            ' just had both filled with '' in every row. The key then succeeds only if each
            ' (COD_LOJA, COD_PRODUTO) pair appears once; a repeat makes the ALTER fail when the
            ' script runs, not here.
            TabelaBanco = TabelaBanco & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_FISCAL_REMOTO_PK') " & vbCrLf &
                                         " BEGIN " & vbCrLf &
                                         "    ALTER TABLE TB_PRODUTO_FISCAL_REMOTO  " & vbCrLf &
                                         "			ADD CONSTRAINT TB_PRODUTO_FISCAL_REMOTO_PK PRIMARY KEY (COD_LOJA, COD_PRODUTO, FLG_FISCAL, FLG_OPERACAO) " & vbCrLf &
                                         " END " & vbCrLf
            ' Only the text is returned; running it, and dealing with any SQL error it raises,
            ' such as a duplicate-key failure, is left to the caller.
            Return TabelaBanco
        Catch ex As Exception
            ' The exception object is discarded, so no detail about what went wrong reaches the
            ' caller; only the empty string does.
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Returns the script for TB_PRODUTO_FORNECEDOR, which pairs a product with a COD_FABRICANTE
    ''' code per store. It follows the same create-or-add-columns-then-key pattern, with the key on
    ''' (COD_PRODUTO, COD_FABRICANTE, COD_LOJA). All three key columns are declared NOT NULL on both
    ''' the create and the add path.
    ''' </summary>
    Private Shared Function Produto_Fornecedor() As String

        ' Holds the script text for this table only; it is local, so every call starts from an
        ' empty builder and returns a complete, self-contained script.
        Dim TabelaBanco As String

        ' As in the other builders, a failure while composing the text yields String.Empty instead
        ' of an exception.
        Try
            ' Creates the five-column table when absent; otherwise each column is checked by name
            ' in SYS.COLUMNS and added if missing. STATUS_PROFAB is CHAR(1) NOT NULL DEFAULT (''),
            ' and because CHAR is fixed-length SQL Server stores that default as one space in
            ' existing rows. DTA_ULT_ALTERACAO is the only nullable column, so it needs no
            ' default. Example: a table holding only COD_PRODUTO and COD_LOJA takes the ELSE
            ' branch and skips those two checks. It then gains COD_FABRICANTE filled with '',
            ' STATUS_PROFAB filled with a space, and DTA_ULT_ALTERACAO as NULL.
            TabelaBanco = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FORNECEDOR')  " & vbCrLf &
                          "BEGIN " & vbCrLf &
                          "CREATE TABLE TB_PRODUTO_FORNECEDOR( " & vbCrLf &
                          "			 COD_PRODUTO VARCHAR(14) NOT NULL," & vbCrLf &
                          "			 COD_FABRICANTE VARCHAR(7) NOT NULL," & vbCrLf &
                          "			 COD_LOJA VARCHAR(10) NOT NULL," & vbCrLf &
                          "			 STATUS_PROFAB CHAR(1) NOT NULL," & vbCrLf &
                          "			 DTA_ULT_ALTERACAO DATETIME NULL) " & vbCrLf &
                          "  " & vbCrLf &
                          "END " & vbCrLf &
                          "ELSE " & vbCrLf &
                          "BEGIN " & vbCrLf &
                          " " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FORNECEDOR') AND " & vbCrLf &
                          "						  NAME = 'COD_PRODUTO') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_FORNECEDOR " & vbCrLf &
                          "				ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbCrLf &
                          " " & vbCrLf &
                          "		END   " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FORNECEDOR') AND " & vbCrLf &
                          "						  NAME = 'COD_FABRICANTE') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_FORNECEDOR " & vbCrLf &
                          "				ADD  COD_FABRICANTE VARCHAR(7) NOT NULL DEFAULT ('') " & vbCrLf &
                          " " & vbCrLf &
                          "		END   " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FORNECEDOR') AND " & vbCrLf &
                          "						  NAME = 'COD_LOJA') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_FORNECEDOR " & vbCrLf &
                          "				ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbCrLf &
                          " " & vbCrLf &
                          "		END   " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FORNECEDOR') AND " & vbCrLf &
                          "						  NAME = 'STATUS_PROFAB') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_FORNECEDOR " & vbCrLf &
                          "				ADD  STATUS_PROFAB CHAR(1) NOT NULL DEFAULT ('') " & vbCrLf &
                          " " & vbCrLf &
                          "		END   " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_FORNECEDOR') AND " & vbCrLf &
                          "						  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_FORNECEDOR " & vbCrLf &
                          "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbCrLf &
                          " " & vbCrLf &
                          "		END   " & vbCrLf &
                          " " & vbCrLf &
                          "END " & vbCrLf


            ' Key block follows the table block so its three columns exist first. Continuing the
            ' example, every row now has COD_FABRICANTE = '', so the key can be added only if no
            ' (COD_PRODUTO, COD_LOJA) pair repeats. Otherwise the ALTER fails when run and the
            ' table stays without this key. An existing constraint of this name is kept as it is
            ' even if it covers other columns, since only its name is tested.
            TabelaBanco = TabelaBanco & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_FORNECEDOR_PK') " & vbCrLf &
                                        " BEGIN " & vbCrLf &
                                        "    ALTER TABLE TB_PRODUTO_FORNECEDOR  " & vbCrLf &
                                        "			ADD CONSTRAINT TB_PRODUTO_FORNECEDOR_PK PRIMARY KEY (COD_PRODUTO, COD_FABRICANTE, COD_LOJA) " & vbCrLf &
                                        " END " & vbCrLf
            ' Returns the composed script unexecuted; each call yields the same text, since
            ' nothing in it depends on input or state.
            Return TabelaBanco
        Catch ex As Exception
            ' Empty string signals to the caller that no script was produced.
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Returns the script for TB_PRODUTO_RELACIONA, which pairs a product with a COD_DETALHE code,
    ''' a flag, a quantity, a duration and two dates. Unlike the other two builders it does not
    ''' merely add a missing key. On an existing table that has the key, it drops and recreates it
    ''' on every run, so the key always ends up on COD_PRODUTO alone, allowing one row per product.
    ''' </summary>
    Private Shared Function Produto_Relaciona() As String

        ' Holds the script for this table; the string assigned next already contains both branches
        ' of the table-exists test plus the key rebuild.
        Dim TabelaBanco As String

        ' A failure while building the text produces String.Empty, as in the other two functions.
        Try
            ' New tables get all seven columns; an existing table gets each missing one through a
            ' guarded ALTER. Only COD_PRODUTO needs DEFAULT ('') because it is the only column
            ' declared NOT NULL. QTA_DETALHE is DECIMAL(10,3), so quantities up to 9999999.999
            ' fit. When TB_PRODUTO_RELACIONA_PK exists, the ELSE branch then drops it and re-adds
            ' it on COD_PRODUTO, whatever columns it had before. The re-add needs COD_PRODUTO to
            ' be unique: with rows ('100','A') and ('100','B') the ADD fails after the DROP has
            ' already run.
            TabelaBanco = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_RELACIONA') " & vbCrLf &
                          "BEGIN" & vbCrLf &
                          "CREATE TABLE TB_PRODUTO_RELACIONA(" & vbCrLf &
                          "			 COD_PRODUTO VARCHAR(14) NOT NULL," & vbCrLf &
                          "			 COD_DETALHE VARCHAR(14) NULL," & vbCrLf &
                          "			 FLAG_DETALHE VARCHAR(1) NULL," & vbCrLf &
                          "			 QTA_DETALHE DECIMAL(10, 3) NULL," & vbCrLf &
                          "         QTD_DURACAO INT, " & vbCrLf &
                          "			 DTA_ULT_DETALHE DATETIME NULL," & vbCrLf &
                          "			 DTA_ULT_ALTERACAO DATETIME) " & vbCrLf &
                          "" & vbCrLf &
                          "END" & vbCrLf &
                          "ELSE" & vbCrLf &
                          "BEGIN" & vbCrLf &
                          "" & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_RELACIONA') AND " & vbCrLf &
                          "						  NAME = 'COD_PRODUTO') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_RELACIONA" & vbCrLf &
                          "				ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbCrLf &
                          "" & vbCrLf &
                          "		END   " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_RELACIONA') AND " & vbCrLf &
                          "						  NAME = 'COD_DETALHE') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_RELACIONA" & vbCrLf &
                          "				ADD  COD_DETALHE VARCHAR(14)NULL " & vbCrLf &
                          "" & vbCrLf &
                          "		END   " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_RELACIONA') AND " & vbCrLf &
                          "						  NAME = 'FLAG_DETALHE') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_RELACIONA" & vbCrLf &
                          "				ADD  FLAG_DETALHE VARCHAR(1) NULL " & vbCrLf &
                          "" & vbCrLf &
                          "		END   " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_RELACIONA') AND " & vbCrLf &
                          "						  NAME = 'QTA_DETALHE') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_RELACIONA" & vbCrLf &
                          "				ADD  QTA_DETALHE DECIMAL(10, 3) NULL " & vbCrLf &
                          "" & vbCrLf &
                          "		END   " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_RELACIONA') AND " & vbCrLf &
                          "						  NAME = 'QTD_DURACAO') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_RELACIONA" & vbCrLf &
                          "				ADD  QTD_DURACAO INT " & vbCrLf &
                          "" & vbCrLf &
                          "		END   " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_RELACIONA') AND " & vbCrLf &
                          "						  NAME = 'DTA_ULT_DETALHE') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_RELACIONA" & vbCrLf &
                          "				ADD  DTA_ULT_DETALHE DATETIME NULL " & vbCrLf &
                          "" & vbCrLf &
                          "		END   " & vbCrLf &
                          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                          "					WHERE OBJECT_ID =   " & vbCrLf &
                          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_RELACIONA') AND " & vbCrLf &
                          "						  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
                          "		BEGIN   " & vbCrLf &
                          "			ALTER TABLE  TB_PRODUTO_RELACIONA" & vbCrLf &
                          "				ADD  DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                          "" & vbCrLf &
                          "		END   " & vbCrLf &
                          "" & vbCrLf &
                          "  IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_RELACIONA_PK')" & vbCrLf &
                          "     BEGIN" & vbCrLf &
                          "        ALTER TABLE TB_PRODUTO_RELACIONA " & vbCrLf &
                          "              DROP CONSTRAINT TB_PRODUTO_RELACIONA_PK" & vbCrLf &
                          "" & vbCrLf &
                          "        ALTER TABLE TB_PRODUTO_RELACIONA" & vbCrLf &
                          "              ADD CONSTRAINT TB_PRODUTO_RELACIONA_PK PRIMARY KEY (COD_PRODUTO)" & vbCrLf &
                          "  END " & vbCrLf &
                          "END " & vbCrLf


            ' Runs after the IF/ELSE on both paths. On a newly created table it adds the key for
            ' the first time; on an existing table it finds the constraint just recreated and does
            ' nothing. It also covers an existing table that had no key at all, which the ELSE
            ' branch skips. As elsewhere, existence is tested by name in SYS.OBJECTS only.
            TabelaBanco = TabelaBanco & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_RELACIONA_PK') " & vbCrLf &
                                        " BEGIN " & vbCrLf &
                                        "ALTER TABLE TB_PRODUTO_RELACIONA" & vbCrLf &
                                        "	ADD CONSTRAINT TB_PRODUTO_RELACIONA_PK PRIMARY KEY (COD_PRODUTO)" & vbCrLf &
                                        " END " & vbCrLf
            ' Returns the full script, including the drop-and-recreate of the key, for the caller
            ' to execute.
            Return TabelaBanco
        Catch ex As Exception
            ' An empty result means the script could not be built; the exception itself is dropped
            ' without being reported.
            Return String.Empty
        End Try

    End Function

#End Region


End Class
