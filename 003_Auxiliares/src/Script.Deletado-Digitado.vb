' Builds T-SQL scripts as strings. The scripts bring a SQL Server schema to an expected shape for
' five tables, and retire a sixth table after moving its data. Each table builder follows the same
' pattern: create the table when sys.tables lacks it, otherwise add each column that sys.columns
' shows is missing, then add a named primary key when sys.objects has no object with that name.
' Every step is guarded by an existence check, so the same text can be run repeatedly against a
' database at any stage. The functions only return text, open no connection, execute nothing and
' share no state.
Partial Public Class Script

#Region "Tabelas"

    ''' <summary>
    ''' Returns the schema script for TB_DELETADO, or an empty string if building it raises an
    ''' exception. The create path and the upgrade path must end with the same columns, because the
    ''' primary key appended afterwards names five of them and needs each one present and
    ''' non-nullable.
    ''' </summary>
    Private Shared Function Deletado() As String
        ' The Try covers only the string building. Any exception leads to the Catch, so the caller
        ' gets either the whole script or empty text, never a partial one.
        Try
            ' The IF NOT EXISTS ... ELSE has two paths: a fresh CREATE TABLE when the table is
            ' absent, and a column-by-column upgrade when it is present. Each literal ends with
            ' vbCrLf so adjacent keywords stay apart; without it, "END" and "ELSE" on consecutive
            ' pieces would fuse into one unknown token. In the upgrade path, NOT NULL columns
            ' carry a DEFAULT so SQL Server can fill rows that already exist. For example, a table
            ' with three rows that lacks IDE_SEQFIS gets 0 in all three, and a missing
            ' DTA_DELETADO is filled from GETDATE().
            Dim sql As String = " IF NOT EXISTS ( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DELETADO' )" & vbCrLf &
                                " BEGIN" & vbCrLf &
                                "		CREATE TABLE TB_DELETADO(" & vbCrLf &
                                "					 COD_DELETADO VARCHAR(20) NOT NULL," & vbCrLf &
                                "					 FLG_DELETADO VARCHAR(1) NOT NULL," & vbCrLf &
                                "					 IDE_SEQFIS INT NOT NULL," & vbCrLf &
                                "					 COD_LOJA VARCHAR(10) NOT NULL," & vbCrLf &
                                "					 DSC_DELETADO VARCHAR(200)," & vbCrLf &
                                "					 COD_AUXILIAR VARCHAR(200), " & vbCrLf &
                                "					 COD_AUXILIAR_1 VARCHAR(20), " & vbCrLf &
                                "					 COD_AUXILIAR_2 VARCHAR(20), " & vbCrLf &
                                "                DTA_DOWN DATETIME, " & vbCrLf &
                                "                DTA_DELETADO DATETIME NOT NULL) " & vbCrLf &
                                " END" & vbCrLf &
                                " ELSE" & vbCrLf &
                                " BEGIN" & vbCrLf &
                                "		IF NOT EXISTS( SELECT NAME FROM sys.columns WHERE NAME = 'COD_DELETADO' AND OBJECT_ID = " & vbCrLf &
                                "							(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO'))" & vbCrLf &
                                "		BEGIN" & vbCrLf &
                                "				ALTER TABLE TB_DELETADO" & vbCrLf &
                                "					ADD COD_DELETADO VARCHAR(20) NOT NULL DEFAULT('')" & vbCrLf &
                                "		END" & vbCrLf &
                                "		IF NOT EXISTS( SELECT NAME FROM sys.columns WHERE NAME = 'FLG_DELETADO' AND OBJECT_ID = " & vbCrLf &
                                "							(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO'))" & vbCrLf &
                                "		BEGIN" & vbCrLf &
                                "				ALTER TABLE TB_DELETADO" & vbCrLf &
                                "					ADD FLG_DELETADO VARCHAR(1) NOT NULL DEFAULT('')" & vbCrLf &
                                "		END" & vbCrLf &
                                "		IF NOT EXISTS( SELECT NAME FROM sys.columns WHERE NAME = 'IDE_SEQFIS' AND OBJECT_ID = " & vbCrLf &
                                "							(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO'))" & vbCrLf &
                                "		BEGIN" & vbCrLf &
                                "				ALTER TABLE TB_DELETADO" & vbCrLf &
                                "					ADD IDE_SEQFIS INT NOT NULL DEFAULT(0)" & vbCrLf &
                                "		END" & vbCrLf &
                                "		IF NOT EXISTS( SELECT NAME FROM sys.columns WHERE NAME = 'COD_LOJA' AND OBJECT_ID = " & vbCrLf &
                                "							(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO'))" & vbCrLf &
                                "		BEGIN" & vbCrLf &
                                "				ALTER TABLE TB_DELETADO" & vbCrLf &
                                "					ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT('')" & vbCrLf &
                                "		END" & vbCrLf &
                                "		IF NOT EXISTS( SELECT NAME FROM sys.columns WHERE NAME = 'DSC_DELETADO' AND OBJECT_ID = " & vbCrLf &
                                "							(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO'))" & vbCrLf &
                                "		BEGIN" & vbCrLf &
                                "				ALTER TABLE TB_DELETADO" & vbCrLf &
                                "					ADD  DSC_DELETADO VARCHAR(200)" & vbCrLf &
                                "		END " & vbCrLf &
                                "		IF NOT EXISTS( SELECT NAME FROM sys.columns WHERE NAME = 'COD_AUXILIAR' AND OBJECT_ID = " & vbCrLf &
                                "							(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO'))" & vbCrLf &
                                "		BEGIN" & vbCrLf &
                                "				ALTER TABLE TB_DELETADO" & vbCrLf &
                                "					ADD COD_AUXILIAR VARCHAR(200)" & vbCrLf &
                                "		END " & vbCrLf &
                                "		IF NOT EXISTS( SELECT NAME FROM sys.columns WHERE NAME = 'COD_AUXILIAR_1' AND OBJECT_ID = " & vbCrLf &
                                "							(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO'))" & vbCrLf &
                                "		BEGIN" & vbCrLf &
                                "				ALTER TABLE TB_DELETADO" & vbCrLf &
                                "					ADD COD_AUXILIAR_1 VARCHAR(20)" & vbCrLf &
                                "		END " & vbCrLf &
                                "		IF NOT EXISTS( SELECT NAME FROM sys.columns WHERE NAME = 'COD_AUXILIAR_2' AND OBJECT_ID = " & vbCrLf &
                                "							(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO'))" & vbCrLf &
                                "		BEGIN" & vbCrLf &
                                "				ALTER TABLE TB_DELETADO" & vbCrLf &
                                "					ADD COD_AUXILIAR_2 VARCHAR(20)" & vbCrLf &
                                "		END " & vbCrLf &
                                "		IF NOT EXISTS( SELECT NAME FROM sys.columns WHERE NAME = 'DTA_DOWN' AND OBJECT_ID = " & vbCrLf &
                                "							(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO'))" & vbCrLf &
                                "		BEGIN" & vbCrLf &
                                "				ALTER TABLE TB_DELETADO" & vbCrLf &
                                "					ADD DTA_DOWN DATETIME" & vbCrLf &
                                "		END " & vbCrLf &
                                "		IF NOT EXISTS( SELECT NAME FROM sys.columns WHERE NAME = 'DTA_DELETADO' AND OBJECT_ID = " & vbCrLf &
                                "							(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO'))" & vbCrLf &
                                "		BEGIN" & vbCrLf &
                                "				ALTER TABLE TB_DELETADO" & vbCrLf &
                                "					ADD DTA_DELETADO DATETIME NOT NULL DEFAULT(GETDATE())" & vbCrLf &
                                "		END " & vbCrLf &
                                " END" & vbCrLf

            ' The key spans COD_DELETADO, FLG_DELETADO, IDE_SEQFIS, COD_LOJA and DTA_DELETADO, all
            ' declared NOT NULL in both paths above, as a primary key requires. The guard checks
            ' only the constraint name, so a second run skips this ALTER. If upgraded rows collide
            ' on all five values, such as two rows that received '' for COD_DELETADO alongside
            ' equal other values, adding the constraint fails.
            sql += " IF NOT EXISTS (SELECT NAME FROM sys.objects WHERE NAME = 'TB_DELETADO_PK')" & vbCrLf &
                    " BEGIN" & vbCrLf &
                    "		ALTER TABLE TB_DELETADO" & vbCrLf &
                    "			ADD CONSTRAINT TB_DELETADO_PK PRIMARY KEY(COD_DELETADO, FLG_DELETADO, IDE_SEQFIS, COD_LOJA, DTA_DELETADO)" & vbCrLf &
                    " END" & vbCrLf

            ' The key statement is appended after the table statements, so it runs only once the
            ' table and its key columns are in place.
            Return sql
        Catch ex As Exception
            ' An exception while building the text produces an empty script instead of
            ' propagating; an empty script contains no statements.
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Public and without a Try block, unlike the private table builders: returns a script that
    ''' copies DSC_CEST values from TB_CEST into TB_PRODUTO_BASICO and then drops TB_CEST. Once
    ''' TB_CEST is gone the outer IF skips everything, so running the script twice is harmless.
    ''' </summary>
    Public Shared Function DeletaTabela() As String

        ' The UPDATE has no WHERE clause, so it visits every product row and looks up TB_CEST by
        ' that row's COD_CLASSIFICACAO. A product with a matching TB_CEST row gets its DSC_CEST,
        ' and DTA_ULT_ALTERACAO is set to now. A product with no match gets DSC_CEST set to NULL,
        ' and the CASE keeps its old DTA_ULT_ALTERACAO. TOP 1 has no ORDER BY, so when several
        ' TB_CEST rows share a classification, the server chooses which one is used. The UPDATE
        ' must stay before DROP TABLE inside the same BEGIN block, since the drop removes the only
        ' source of the values.
        Dim SQL As String = " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CEST')" & vbCrLf & _
                                " BEGIN" & vbCrLf & _
                                "		UPDATE TB_PRODUTO_BASICO SET " & vbCrLf &
                                "		DSC_CEST = (Select top 1 DSC_CEST FROM TB_CEST WHERE COD_CLASSIFICACAO = TB_PRODUTO_BASICO.COD_CLASSIFICACAO)," & vbCrLf &
                                "		DTA_ULT_ALTERACAO = Case When (Select top 1 DSC_CEST FROM TB_CEST WHERE COD_CLASSIFICACAO = TB_PRODUTO_BASICO.COD_CLASSIFICACAO) Is Not NULL Then GETDATE() Else DTA_ULT_ALTERACAO End" & vbCrLf &
                                " " & vbCrLf &
                                "		DROP TABLE TB_CEST" & vbCrLf &
                                " END " & vbCrLf

        ' Returns the text as built; with no Catch, any exception here reaches the caller.
        Return SQL

    End Function

    ''' <summary>
    ''' Returns the schema script for TB_DEV. Each row gets a generated IDE_DEV, and that identity
    ''' column alone forms the primary key.
    ''' </summary>
    Private Shared Function DEV() As String
        Try
            ' IDENTITY(1,1) numbers new rows 1, 2, 3 and so on. In the upgrade path, adding
            ' IDE_DEV to a populated table makes SQL Server assign an identity value to every
            ' existing row, so the single-column key below can be created without duplicates. The
            ' other columns are nullable in both paths, so they can be added to a populated table
            ' without defaults.
            Dim sql As String = "If Not EXISTS (Select NAME FROM SYS.TABLES WHERE NAME = 'TB_DEV') " & vbCrLf &
                                "BEGIN" & vbCrLf & vbCrLf &
                                "CREATE TABLE TB_DEV(" & vbCrLf &
                                "			 IDE_DEV INT IDENTITY(1,1)," & vbCrLf &
                                "			 DTA_DEV DATETIME," & vbCrLf &
                                "			 COD_USUARIO VARCHAR(5)," & vbCrLf &
                                "			 COD_LOJA VARCHAR(10)," & vbCrLf &
                                "			 NRO_DEV VARCHAR(15)," & vbCrLf &
                                "			 NRO_NOTA VARCHAR(15)," & vbCrLf &
                                "			 COD_LOJA_NOTA VARCHAR(10)," & vbCrLf &
                                "			 COD_FABRICANTE_NOTA VARCHAR(7))" & vbCrLf & vbCrLf &
                                "END" & vbCrLf &
                                "ELSE" & vbCrLf &
                                "BEGIN" & vbCrLf & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV') AND " & vbCrLf &
                                "						  NAME = 'IDE_DEV')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV" & vbCrLf &
                                "				ADD  IDE_DEV INT IDENTITY(1,1)" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV') AND " & vbCrLf &
                                "						  NAME = 'DTA_DEV')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV" & vbCrLf &
                                "				ADD  DTA_DEV DATETIME" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV') AND " & vbCrLf &
                                "						  NAME = 'COD_USUARIO')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV" & vbCrLf &
                                "				ADD  COD_USUARIO VARCHAR(5)" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV') AND " & vbCrLf &
                                "						  NAME = 'COD_LOJA')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV" & vbCrLf &
                                "				ADD  COD_LOJA VARCHAR(10)" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV') AND" & vbCrLf &
                                "						  NAME = 'NRO_DEV')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV" & vbCrLf &
                                "				ADD  NRO_DEV VARCHAR(15)" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV') AND " & vbCrLf &
                                "						  NAME = 'NRO_NOTA')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV" & vbCrLf &
                                "				ADD  NRO_NOTA VARCHAR(15)" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV') AND" & vbCrLf &
                                "						  NAME = 'COD_LOJA_NOTA')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV" & vbCrLf &
                                "				ADD  COD_LOJA_NOTA VARCHAR(10)" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV') AND " & vbCrLf &
                                "						  NAME = 'COD_FABRICANTE_NOTA')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV" & vbCrLf &
                                "				ADD  COD_FABRICANTE_NOTA VARCHAR(7)" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf & vbCrLf &
                                "End" & vbCrLf


            ' The guard looks up TB_DEV_PK by name in sys.objects, where primary-key constraints
            ' are listed, so the ALTER runs at most once. It relies on IDE_DEV existing, which
            ' both paths above ensure.
            sql += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DEV_PK') " & vbCrLf &
                   " BEGIN " & vbCrLf &
                   "       ALTER TABLE TB_DEV" & vbCrLf &
                   "	         ADD CONSTRAINT TB_DEV_PK PRIMARY KEY(IDE_DEV)" & vbCrLf &
                   " END " & vbCrLf

            ' Returns the full script; the Catch below replaces it with an empty string on an
            ' exception.
            Return sql
        Catch ex As Exception
            ' An exception while building the text produces an empty script instead of
            ' propagating.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the schema script for TB_DEV_PROD. Its key is IDE_DEV plus COD_PRODUTO, so the table
    ''' holds at most one row per COD_PRODUTO for each IDE_DEV value.
    ''' </summary>
    Private Shared Function Dev_Prod() As String
        Try
            ' IDE_DEV and COD_PRODUTO are NOT NULL in both paths because the key below needs them.
            ' When added to a populated table they default to 0 and '' respectively. For example,
            ' two existing rows with IDE_DEV 7 that lack COD_PRODUTO both receive '' and collide,
            ' so the key cannot be created. QTA_DEVOLVIDO is DECIMAL(11,3): 11 digits with 3 after
            ' the point, so values reach up to 99999999.999.
            Dim sql As String = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DEV_PROD') " & vbCrLf &
                                "BEGIN" & vbCrLf &
                                "CREATE TABLE TB_DEV_PROD(" & vbCrLf &
                                "			 IDE_DEV NUMERIC(11,0) NOT NULL," & vbCrLf &
                                "			 COD_PRODUTO VARCHAR(14)NOT NULL," & vbCrLf &
                                "			 QTA_DEVOLVIDO DECIMAL(11,3)," & vbCrLf &
                                "			 COD_LOJA VARCHAR(10))" & vbCrLf & vbCrLf &
                                "END" & vbCrLf &
                                "ELSE" & vbCrLf &
                                "BEGIN" & vbCrLf & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV_PROD') AND " & vbCrLf &
                                "						  NAME = 'IDE_DEV')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV_PROD" & vbCrLf &
                                "				ADD  IDE_DEV NUMERIC(11,0) NOT NULL DEFAULT(0)" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV_PROD') AND " & vbCrLf &
                                "						  NAME = 'COD_PRODUTO')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV_PROD" & vbCrLf &
                                "				ADD  COD_PRODUTO VARCHAR(14)NOT NULL DEFAULT('')" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV_PROD') AND" & vbCrLf &
                                "						  NAME = 'QTA_DEVOLVIDO')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV_PROD" & vbCrLf &
                                "				ADD  QTA_DEVOLVIDO DECIMAL(11,3)" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                "					WHERE OBJECT_ID = " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DEV_PROD') AND " & vbCrLf &
                                "						  NAME = 'COD_LOJA')" & vbCrLf &
                                "        BEGIN" & vbCrLf &
                                "			ALTER TABLE TB_DEV_PROD" & vbCrLf &
                                "				ADD  COD_LOJA VARCHAR(10)" & vbCrLf & vbCrLf &
                                "        End" & vbCrLf & vbCrLf &
                                "END " & vbCrLf

            ' A composite key on IDE_DEV and COD_PRODUTO, guarded by the constraint name so reruns
            ' skip it.
            sql += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DEV_PROD_PK') " & vbCrLf &
                   " BEGIN " & vbCrLf &
                   "        ALTER TABLE TB_DEV_PROD" & vbCrLf &
                   "	      ADD CONSTRAINT TB_DEV_PROD_PK PRIMARY KEY(IDE_DEV,COD_PRODUTO)" & vbCrLf &
                   " END " & vbCrLf


            ' Returns the full script; the Catch below yields an empty string instead.
            Return sql
        Catch ex As Exception
            ' An exception while building the text produces an empty script instead of
            ' propagating.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the schema script for TB_DETALHE_FABRICANTE: optional text fields plus
    ''' DTA_ULT_ALTERACAO for each COD_FABRICANTE. Only COD_FABRICANTE is required, because it alone
    ''' forms the primary key.
    ''' </summary>
    Private Shared Function Detalhe_Fabricante() As String
        Try
            ' This first piece ends with the END of the CREATE branch and stops before ELSE. The
            ' next append supplies the ELSE, so the three appends together form a single IF ...
            ' ELSE statement.
            Dim sql As String = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DETALHE_FABRICANTE') " & vbCrLf &
                                "BEGIN" & vbCrLf &
                                "CREATE TABLE TB_DETALHE_FABRICANTE(" & vbCrLf &
                                "			 COD_FABRICANTE VARCHAR(7) NOT NULL," & vbCrLf &
                                "			 UF VARCHAR(2) NULL," & vbCrLf &
                                "			 DSC_ALVARA VARCHAR(15) NULL," & vbCrLf &
                                "			 DSC_LICENCA VARCHAR(15) NULL," & vbCrLf &
                                "			 DSC_AUTORIZACAO VARCHAR(15) NULL," & vbCrLf &
                                "			 DSC_REPRESENTANTE VARCHAR(25) NULL," & vbCrLf &
                                "			 DSC_RESPONSAVEL VARCHAR(25) NULL," & vbCrLf &
                                "			 DSC_CONSELHO VARCHAR(8) NULL," & vbCrLf &
                                "			 DTA_ULT_ALTERACAO DATETIME NULL)" & vbCrLf & vbCrLf &
                                "END" & vbCrLf


            ' Must follow the previous END directly. T-SQL pairs this ELSE with the IF whose
            ' BEGIN...END block just closed, so inserting any statement between the two appends
            ' would leave the ELSE without an IF. COD_FABRICANTE is added as NOT NULL DEFAULT(''),
            ' so in a populated table lacking it every row receives ''. The key below can then be
            ' created only if at most one row exists.
            sql += "ELSE" & vbCrLf &
                   "BEGIN" & vbCrLf & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DETALHE_FABRICANTE') AND " & vbCrLf &
                   "						  NAME = 'COD_FABRICANTE')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_DETALHE_FABRICANTE" & vbCrLf &
                   "				ADD  COD_FABRICANTE VARCHAR(7) NOT NULL DEFAULT('')" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DETALHE_FABRICANTE') AND " & vbCrLf &
                   "						  NAME = 'UF')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_DETALHE_FABRICANTE" & vbCrLf &
                   "				ADD  UF VARCHAR(2) NULL" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DETALHE_FABRICANTE') AND " & vbCrLf &
                   "						  NAME = 'DSC_ALVARA')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_DETALHE_FABRICANTE" & vbCrLf &
                   "				ADD  DSC_ALVARA VARCHAR(15) NULL" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DETALHE_FABRICANTE') AND " & vbCrLf &
                   "						  NAME = 'DSC_LICENCA')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_DETALHE_FABRICANTE" & vbCrLf &
                   "				ADD  DSC_LICENCA VARCHAR(15) NULL" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf


            ' Continues the ELSE block opened by the previous append, and its final END closes
            ' that block, so any new column check belongs before that END. The remaining columns
            ' are nullable and need no default.
            sql += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DETALHE_FABRICANTE') AND" & vbCrLf &
                   "						  NAME = 'DSC_AUTORIZACAO')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_DETALHE_FABRICANTE" & vbCrLf &
                   "				ADD  DSC_AUTORIZACAO VARCHAR(15) NULL" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DETALHE_FABRICANTE') AND " & vbCrLf &
                   "						  NAME = 'DSC_REPRESENTANTE')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_DETALHE_FABRICANTE" & vbCrLf &
                   "				ADD  DSC_REPRESENTANTE VARCHAR(25) NULL" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DETALHE_FABRICANTE') AND" & vbCrLf &
                   "						  NAME = 'DSC_RESPONSAVEL')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_DETALHE_FABRICANTE" & vbCrLf &
                   "				ADD  DSC_RESPONSAVEL VARCHAR(25) NULL" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DETALHE_FABRICANTE') AND " & vbCrLf &
                   "						  NAME = 'DSC_CONSELHO')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_DETALHE_FABRICANTE" & vbCrLf &
                   "				ADD  DSC_CONSELHO VARCHAR(8) NULL" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DETALHE_FABRICANTE') AND " & vbCrLf &
                   "						  NAME = 'DTA_ULT_ALTERACAO')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_DETALHE_FABRICANTE" & vbCrLf &
                   "				ADD  DTA_ULT_ALTERACAO DATETIME NULL" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf & vbCrLf &
                   "END" & vbCrLf

            ' A single-column key, so each COD_FABRICANTE value can appear only once. The name
            ' guard keeps reruns from adding it again.
            sql += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DETALHE_FABRICANTE_PK') " & vbCrLf &
                   " BEGIN " & vbCrLf &
                   "     ALTER TABLE TB_DETALHE_FABRICANTE " & vbCrLf &
                   "			   ADD CONSTRAINT TB_DETALHE_FABRICANTE_PK PRIMARY KEY (COD_FABRICANTE)" & vbCrLf &
                   " END " & vbCrLf

            ' Returns the full script; the Catch below yields an empty string instead.
            Return sql
        Catch ex As Exception
            ' An exception while building the text produces an empty script instead of
            ' propagating.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the schema script for TB_DIGITADO, keyed by COD_LOJA and DTA_MOVIMENTACAO, with no
    ''' Try block around the string building.
    ''' </summary>
    Private Shared Function Digitado() As String
        ' DTA_MOVIMENTACAO is DATETIME, so the key tells times within a day apart: rows for the
        ' same COD_LOJA at 08:00 and 14:30 on one date are distinct. In the upgrade path, a
        ' missing DTA_MOVIMENTACAO is filled from GETDATE() for existing rows. If two existing
        ' rows with the same COD_LOJA receive the same timestamp, the constraint below cannot be
        ' created.
        Dim sql As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DIGITADO') " & vbCrLf &
                                " BEGIN " & vbCrLf &
                                " 		CREATE TABLE TB_DIGITADO( " & vbCrLf &
                                " 					 COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf &
                                " 					 DTA_MOVIMENTACAO DATETIME NOT NULL, " & vbCrLf &
                                " 					 DTA_PROCESSADO DATETIME, " & vbCrLf &
                                " 					 COD_USUARIO_SISTEMA VARCHAR(5), " & vbCrLf &
                                " 					 DTA_ULT_ALTERACAO DATETIME) " & vbCrLf &
                                " END " & vbCrLf &
                                " ELSE " & vbCrLf &
                                " BEGIN " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DIGITADO')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			  ALTER TABLE TB_DIGITADO " & vbCrLf &
                                " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT('') " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_MOVIMENTACAO' AND  " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DIGITADO')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			  ALTER TABLE TB_DIGITADO " & vbCrLf &
                                " 				ADD DTA_MOVIMENTACAO DATETIME NOT NULL DEFAULT(GETDATE()) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_PROCESSADO' AND  " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DIGITADO')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			  ALTER TABLE TB_DIGITADO " & vbCrLf &
                                " 				ADD DTA_PROCESSADO DATETIME " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO_SISTEMA' AND  " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DIGITADO')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			  ALTER TABLE TB_DIGITADO " & vbCrLf &
                                " 				ADD COD_USUARIO_SISTEMA VARCHAR(5) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DIGITADO')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			  ALTER TABLE TB_DIGITADO " & vbCrLf &
                                " 				ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                                " 		END " & vbCrLf &
                                " END " & vbCrLf

        ' Appended after the table statements, so both key columns exist and are NOT NULL when it
        ' runs; the name guard makes a second run skip it.
        sql += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DIGITADO_PK') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " 		ALTER TABLE TB_DIGITADO " & vbCrLf &
                " 			ADD CONSTRAINT TB_DIGITADO_PK PRIMARY KEY(COD_LOJA, DTA_MOVIMENTACAO) " & vbCrLf &
                " END " & vbCrLf

        ' Returns the text; an exception while building it propagates, unlike in the four builders
        ' that have a Catch.
        Return sql
    End Function

#End Region

End Class
