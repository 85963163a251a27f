' Builds SQL Server scripts that bring three tables to a fixed shape and can be run again without
' changing anything. Each private shared function returns one T-SQL text with two parts. The first
' part creates the table if its name is absent from SYS.TABLES; otherwise it adds each listed
' column missing from SYS.COLUMNS. The second part adds a named primary key unless SYS.OBJECTS
' already holds that name. Nothing here executes SQL; a caller must run the returned text against
' the database. The functions share no state and can be called in any order.
Imports System.Data.Common
Imports System.Data.SqlClient

Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_ACESSOS, keyed by user code, module id and store code. Worked
    ''' case: the table exists with only COD_USUARIO_SISTEMA and ID_MODULO. The ELSE branch skips
    ''' those two columns. It adds COD_LOJA and ACESSO_TOTAL as NOT NULL with empty-string defaults,
    ''' and DTA_ULT_ALTERACAO as nullable. The trailing block then creates TB_ACESSOS_PK if no
    ''' object of that name exists. If ID_MODULO were the missing column instead, existing rows
    ''' would receive 0 from its DEFAULT.
    ''' </summary>
    Private Shared Function Acessos() As String

        ' Any exception raised while the text is built goes to the Catch below, which replaces the
        ' whole result with an empty string. The caller therefore gets either the complete script
        ' or nothing, never a partial one. Table lookups in the script match on the bare table
        ' name, with no schema qualifier.
        Try
            ' Assigning to the function name sets the Visual Basic return value, and the &= below
            ' appends to it. The CREATE TABLE column list and the ALTER TABLE blocks in the ELSE
            ' branch describe the same columns and must be edited together. The ELSE branch checks
            ' only whether a column name exists, so a changed type or length is never applied to a
            ' column that is already present. Columns added as NOT NULL carry a DEFAULT so that
            ' rows already stored get a value. Because CHAR(1) is fixed-length, the '' default in
            ' ACESSO_TOTAL is stored as a single space.
            Acessos = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ACESSOS') " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     " CREATE TABLE TB_ACESSOS( " & vbNewLine &
                     "		     COD_USUARIO_SISTEMA varchar(5) NOT NULL, " & vbNewLine &
                     " 		  ID_MODULO INT NOT NULL, " & vbNewLine &
                     "			  COD_LOJA  VARCHAR(10) NOT NULL, " & vbNewLine &
                     "			  ACESSO_TOTAL  CHAR(1) NOT NULL, " & vbNewLine &
                     "         DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                     " END " & vbNewLine &
                     " ELSE " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                     "					WHERE OBJECT_ID = " & vbNewLine &
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACESSOS') AND " & vbNewLine &
                     "						  NAME = 'COD_USUARIO_SISTEMA') " & vbNewLine &
                     "  BEGIN " & vbNewLine &
                     "			ALTER TABLE TB_ACESSOS " & vbNewLine &
                     "				ADD COD_USUARIO_SISTEMA varchar(5) NOT NULL DEFAULT ('') " & vbNewLine &
                     "  END " & vbNewLine &
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                     "					WHERE OBJECT_ID =   " & vbNewLine &
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACESSOS') AND " & vbNewLine &
                     "						  NAME = 'ID_MODULO')  " & vbNewLine &
                     "  BEGIN " & vbNewLine &
                     "			ALTER TABLE TB_ACESSOS " & vbNewLine &
                     "				ADD ID_MODULO INT NOT NULL DEFAULT (0) " & vbNewLine &
                     "  END " & vbNewLine &
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                     "					WHERE OBJECT_ID =   " & vbNewLine &
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACESSOS') AND " & vbNewLine &
                     "						  NAME = 'COD_LOJA')  " & vbNewLine &
                     "  BEGIN " & vbNewLine &
                     "			ALTER TABLE TB_ACESSOS " & vbNewLine &
                     "				ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
                     "  END " & vbNewLine &
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                     "					WHERE OBJECT_ID =   " & vbNewLine &
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACESSOS') AND " & vbNewLine &
                     "						  NAME = 'ACESSO_TOTAL')  " & vbNewLine &
                     "  BEGIN " & vbNewLine &
                     "			ALTER TABLE TB_ACESSOS " & vbNewLine &
                     "				ADD  ACESSO_TOTAL CHAR(1) NOT NULL DEFAULT ('') " & vbNewLine &
                     "  END " & vbNewLine &
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                     "					WHERE OBJECT_ID =   " & vbNewLine &
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACESSOS') AND " & vbNewLine &
                     "						  NAME = 'DTA_ULT_ALTERACAO')  " & vbNewLine &
                     "  BEGIN " & vbNewLine &
                     "			ALTER TABLE TB_ACESSOS " & vbNewLine &
                     "				ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                     "  END " & vbNewLine &
                     " END " & vbNewLine

            ' The key is added in its own block after the table work, so it applies on both the
            ' create path and the upgrade path. It is detected by constraint name in SYS.OBJECTS,
            ' so a primary key under a different name would not stop this ALTER. All three key
            ' columns are declared NOT NULL in both branches, which a primary key requires.
            Acessos &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACESSOS_PK') " & vbNewLine &
                      " BEGIN " & vbNewLine &
                      "      ALTER TABLE TB_ACESSOS " & vbNewLine &
                      "	      ADD CONSTRAINT TB_ACESSOS_PK PRIMARY KEY (COD_USUARIO_SISTEMA, ID_MODULO, COD_LOJA) " & vbNewLine &
                      " END " & vbNewLine

        Catch ex As Exception

            ' On failure the function returns an empty string instead of throwing, so no DDL is
            ' produced for TB_ACESSOS.
            Acessos = String.Empty

        End Try

    End Function

    ''' <summary>
    ''' Returns the script for TB_ACOMPANHAMENTO, whose value columns are mostly DECIMAL and each
    ''' paired with a DATETIME column. DECIMAL(3,0) holds whole numbers from -999 to 999. QTD_ACIDO
    ''' is DECIMAL(5,1), which holds up to 9999.9 with one decimal place. A value such as 12.34 is
    ''' therefore stored as 12.3.
    ''' </summary>
    Private Shared Function Acompanhamento() As String
        ' The returned text has no GO separators, so it forms a single batch when sent as one
        ' command. The table block and the key block follow each other inside that batch.
        Try

            ' In the upgrade branch, only DTA_ACOMPANHAMENTO and the three code columns are NOT
            ' NULL, and each gets a default so existing rows can accept the new column. The codes
            ' default to an empty string and the date defaults to GETDATE(). For example, if a
            ' table with three rows lacks DTA_ACOMPANHAMENTO, all three rows receive the same
            ' timestamp, taken when the ALTER runs. Every other column is added as nullable with
            ' no default, so existing rows read NULL there. The blank lines and mixed-case End
            ' keywords in the text are harmless, because T-SQL keywords are case-insensitive.
            Acompanhamento = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO')   " & vbNewLine &
                    "BEGIN  " & vbNewLine &
                    "CREATE TABLE TB_ACOMPANHAMENTO(  " & vbNewLine &
                    "			 NRO_PRESSAO_DE DECIMAL(3,0),  " & vbNewLine &
                    "			 NRO_PRESSAO_POR DECIMAL(3,0),  " & vbNewLine &
                    "			 QTD_GLICEMIA DECIMAL (3,0),   " & vbNewLine &
                    "			 QTD_COLESTEROL DECIMAL (3,0),  " & vbNewLine &
                    "			 QTD_TRI DECIMAL (3,0),  " & vbNewLine &
                    "			 DTA_TRI DATETIME,  " & vbNewLine &
                    "			 QTD_PESO DECIMAL (3,0),  " & vbNewLine &
                    "			 DTA_VISITA DATETIME,  " & vbNewLine &
                    "			 DTA_PRESSAO DATETIME,  " & vbNewLine &
                    "			 DTA_GLICEMIA DATETIME,  " & vbNewLine &
                    "			 DTA_COLESTEROL DATETIME,  " & vbNewLine &
                    "			 DTA_PESO DATETIME,  " & vbNewLine &
                    "			 DTA_ACOMPANHAMENTO DATETIME NOT NULL,  " & vbNewLine &
                    "			 STATUS_ACOMPANHAMENTO CHAR(1),  " & vbNewLine &
                    "			 COD_LOJA VARCHAR(4) NOT NULL,  " & vbNewLine &
                    "			 COD_CLIENTE VARCHAR(7) NOT NULL,  " & vbNewLine &
                    "			 COD_CONSUMIDOR VARCHAR(15) NOT NULL,  " & vbNewLine &
                    "			 NRO_HDL DECIMAL(3,0),  " & vbNewLine &
                    "			 NRO_LDL DECIMAL (3,0),  " & vbNewLine &
                    "			 NRO_VLDL DECIMAL (3,0),  " & vbNewLine &
                    "			 QTD_ACIDO DECIMAL(5,1),  " & vbNewLine &
                    "			 DTA_ACIDO DATETIME,  " & vbNewLine &
                    "			 DSC_VISITA VARCHAR(250),  " & vbNewLine &
                    "			 DSC_RESPONSAVEL VARCHAR(50))  " & vbNewLine &
                    "  " & vbNewLine &
                    "END  " & vbNewLine &
                    "ELSE  " & vbNewLine &
                    "BEGIN  " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND " & vbNewLine &
                    "						  NAME = 'NRO_PRESSAO_DE') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  NRO_PRESSAO_DE DECIMAL(3,0) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'NRO_PRESSAO_POR') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  NRO_PRESSAO_POR DECIMAL(3,0) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND " & vbNewLine &
                    "						  NAME = 'QTD_GLICEMIA') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  QTD_GLICEMIA DECIMAL (3,0) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'QTD_COLESTEROL') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  QTD_COLESTEROL DECIMAL (3,0) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND " & vbNewLine &
                    "						  NAME = 'QTD_TRI') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  QTD_TRI DECIMAL (3,0) " & vbNewLine &
                    " " & vbNewLine &
                    "        END " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'DTA_TRI') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  DTA_TRI DATETIME " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'QTD_PESO') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  QTD_PESO DECIMAL (3,0) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND " & vbNewLine &
                    "						  NAME = 'DTA_VISITA') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  DTA_VISITA DATETIME " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'DTA_PRESSAO') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  DTA_PRESSAO DATETIME " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND " & vbNewLine &
                    "						  NAME = 'DTA_GLICEMIA') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  DTA_GLICEMIA DATETIME " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'DTA_COLESTEROL') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  DTA_COLESTEROL DATETIME " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    " " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND " & vbNewLine &
                    "						  NAME = 'DTA_PESO') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  DTA_PESO DATETIME " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'DTA_ACOMPANHAMENTO') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  DTA_ACOMPANHAMENTO DATETIME NOT NULL DEFAULT (GETDATE()) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'STATUS_ACOMPANHAMENTO') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  STATUS_ACOMPANHAMENTO CHAR(1) " & vbNewLine &
                    " " & vbNewLine &
                    "        END " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND " & vbNewLine &
                    "						  NAME = 'COD_LOJA') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  COD_LOJA VARCHAR(4) NOT NULL DEFAULT ('') " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'COD_CLIENTE') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD COD_CLIENTE VARCHAR(7) NOT NULL DEFAULT ('')  " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'COD_CONSUMIDOR') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  COD_CONSUMIDOR VARCHAR(15) NOT NULL DEFAULT ('') " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'NRO_HDL') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  NRO_HDL DECIMAL(3,0)  " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND " & vbNewLine &
                    "						  NAME = 'NRO_LDL') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD   NRO_LDL DECIMAL (3,0) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'NRO_VLDL') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  NRO_VLDL DECIMAL (3,0) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND " & vbNewLine &
                    "						  NAME = 'QTD_ACIDO') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  QTD_ACIDO DECIMAL(5,1) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND " & vbNewLine &
                    "						  NAME = 'DTA_ACIDO') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  DTA_ACIDO DATETIME " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'DSC_VISITA') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  DSC_VISITA VARCHAR(250) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMPANHAMENTO') AND  " & vbNewLine &
                    "						  NAME = 'DSC_RESPONSAVEL') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ACOMPANHAMENTO " & vbNewLine &
                    "				ADD  DSC_RESPONSAVEL VARCHAR(50) " & vbNewLine &
                    " " & vbNewLine &
                    "        End " & vbNewLine &
                    "END " & vbNewLine &
                    " " & vbNewLine

            ' The key combines COD_CLIENTE, COD_CONSUMIDOR, DTA_ACOMPANHAMENTO and COD_LOJA. The
            ' same client, consumer and store can hold many rows as long as each row has a
            ' different DATETIME value. Two entries for that trio at exactly the same timestamp
            ' collide. This block runs whether the table was just created or only upgraded. It is
            ' skipped once an object named TB_ACOMPANHAMENTO_PK exists.
            Acompanhamento &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACOMPANHAMENTO_PK') " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              "ALTER TABLE TB_ACOMPANHAMENTO  " & vbNewLine &
                              "	ADD CONSTRAINT TB_ACOMPANHAMENTO_PK PRIMARY KEY (COD_CLIENTE,  " & vbNewLine &
                              "													   COD_CONSUMIDOR,  " & vbNewLine &
                              "													   DTA_ACOMPANHAMENTO,  " & vbNewLine &
                              "													   COD_LOJA)  " & vbNewLine &
                              " END " & vbNewLine

        Catch ex As Exception

            ' On any failure while the text is built, the whole TB_ACOMPANHAMENTO script becomes
            ' an empty string.
            Acompanhamento = String.Empty

        End Try

    End Function

    ''' <summary>
    ''' Returns the script for TB_ACOMP_PRODUTO, whose rows are identified by a three-character
    ''' code, FLAG_ACOMP and a two-character group code. COD_GRUPO_PRODUTO is NVARCHAR while the
    ''' other text columns are VARCHAR. The ALTER branch repeats NVARCHAR(2), so the create path and
    ''' the upgrade path produce the same type.
    ''' </summary>
    Private Shared Function Acomp_Produto() As String
        ' Each SYS.COLUMNS test below finds the table through a subquery on SYS.TABLES. The
        ' OBJECT_ID filter ties each check to this one table, so a column with the same name in
        ' another table does not satisfy it.
        Try
            ' The script starts with a mixed-case If, which SQL Server accepts because keywords
            ' are case-insensitive. DSC_ACOMP_PRODUTO is the only column explicitly marked NULL;
            ' DTA_ULT_ALTERACAO is nullable because it states nothing. When the table already
            ' exists, COD_ACOMP_PRODUTO, FLAG_ACOMP and COD_GRUPO_PRODUTO are added as NOT NULL
            ' with an empty-string default, so existing rows stay valid. In the CHAR(1) FLAG_ACOMP
            ' column, that default is stored as one space.
            Acomp_Produto = "If NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ACOMP_PRODUTO') " & vbNewLine &
                        "BEGIN " & vbNewLine &
                        "CREATE TABLE TB_ACOMP_PRODUTO( " & vbNewLine &
                        "			 COD_ACOMP_PRODUTO VARCHAR(3) NOT NULL, " & vbNewLine &
                        "			 DSC_ACOMP_PRODUTO VARCHAR(30) NULL, " & vbNewLine &
                        "			 FLAG_ACOMP CHAR(1) NOT NULL, " & vbNewLine &
                        "			 COD_GRUPO_PRODUTO NVARCHAR(2) NOT NULL,  " & vbNewLine &
                        "			 DTA_ULT_ALTERACAO DATETIME ) " & vbNewLine &
                        " " & vbNewLine &
                        "END " & vbNewLine &
                        "ELSE " & vbNewLine &
                        "BEGIN " & vbNewLine &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                        "					WHERE OBJECT_ID =  " & vbNewLine &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMP_PRODUTO') AND " & vbNewLine &
                        "						  NAME = 'COD_ACOMP_PRODUTO') " & vbNewLine &
                        "        BEGIN " & vbNewLine &
                        "			ALTER TABLE TB_ACOMP_PRODUTO " & vbNewLine &
                        "				ADD  COD_ACOMP_PRODUTO VARCHAR(3) NOT NULL DEFAULT ('') " & vbNewLine &
                        " " & vbNewLine &
                        "        END " & vbNewLine &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                        "					WHERE OBJECT_ID =  " & vbNewLine &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMP_PRODUTO') AND  " & vbNewLine &
                        "						  NAME = 'DSC_ACOMP_PRODUTO') " & vbNewLine &
                        "        BEGIN " & vbNewLine &
                        "			ALTER TABLE TB_ACOMP_PRODUTO " & vbNewLine &
                        "				ADD  DSC_ACOMP_PRODUTO VARCHAR(30) NULL " & vbNewLine &
                        " " & vbNewLine &
                        "        END " & vbNewLine &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                        "					WHERE OBJECT_ID =  " & vbNewLine &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMP_PRODUTO') AND  " & vbNewLine &
                        "						  NAME = 'FLAG_ACOMP') " & vbNewLine &
                        "        BEGIN " & vbNewLine &
                        "			ALTER TABLE TB_ACOMP_PRODUTO " & vbNewLine &
                        "				ADD  FLAG_ACOMP CHAR(1) NOT NULL DEFAULT ('') " & vbNewLine &
                        " " & vbNewLine &
                        "        END " & vbNewLine &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                        "					WHERE OBJECT_ID =  " & vbNewLine &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMP_PRODUTO') AND  " & vbNewLine &
                        "						  NAME = 'COD_GRUPO_PRODUTO') " & vbNewLine &
                        "        BEGIN " & vbNewLine &
                        "			ALTER TABLE TB_ACOMP_PRODUTO " & vbNewLine &
                        "				ADD  COD_GRUPO_PRODUTO NVARCHAR(2) NOT NULL DEFAULT ('') " & vbNewLine &
                        " " & vbNewLine &
                        "        END " & vbNewLine &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                        "					WHERE OBJECT_ID =  " & vbNewLine &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACOMP_PRODUTO') AND " & vbNewLine &
                        "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                        "        BEGIN " & vbNewLine &
                        "			ALTER TABLE TB_ACOMP_PRODUTO " & vbNewLine &
                        "				ADD  DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                        " " & vbNewLine &
                        "        End " & vbNewLine &
                        "End " & vbNewLine
            ' The key block is appended after the table block, so the key applies on both the
            ' create path and the upgrade path. With the key (COD_ACOMP_PRODUTO, FLAG_ACOMP,
            ' COD_GRUPO_PRODUTO), one code can appear once for each flag and group pair. For
            ' example, the same code with flag 'A' in group '01' and flag 'B' in group '01' are
            ' two distinct rows. Repeating flag 'A' in group '01' would be rejected.
            Acomp_Produto &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACOMP_PRODUTO_PK') " & vbNewLine &
                             " BEGIN " & vbNewLine &
                             "      ALTER TABLE TB_ACOMP_PRODUTO  " & vbNewLine &
                             "				ADD CONSTRAINT TB_ACOMP_PRODUTO_PK PRIMARY KEY (COD_ACOMP_PRODUTO,FLAG_ACOMP,COD_GRUPO_PRODUTO) " & vbNewLine &
                             " END " & vbNewLine
        Catch ex As Exception

            ' The Catch returns an empty string, so the caller gets no TB_ACOMP_PRODUTO DDL rather
            ' than a partial script.
            Acomp_Produto = String.Empty

        End Try

    End Function

End Class
