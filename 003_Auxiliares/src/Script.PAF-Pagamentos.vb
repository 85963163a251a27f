' Builds re-runnable SQL Server schema scripts as strings for two tables: one keyed by store and
' terminal, and one holding payment movements. The functions do not run the scripts themselves.
' Each shared function returns one T-SQL batch. The batch creates its table when sys.tables has no
' table of that name; otherwise it adds only the columns that sys.columns does not list. It then
' adds the primary key when no object with the key's name exists. Every step sits behind an
' existence check, so the same text can run again on a database at any stage. Existing columns are
' never retyped or dropped, so a changed width or type here reaches only newly created tables.
Partial Public Class Script

    ''' <summary>
    ''' Returns the TB_PAF batch, built in three concatenation steps: the IF branch with CREATE
    ''' TABLE, the ELSE branch with per-column patches, and the primary key block. The column list
    ''' appears twice, and all 25 columns are in both places, though in a different order. A new
    ''' column has to be written into both, or it will exist only on fresh databases or only on
    ''' upgraded ones. Nothing is executed here and no database is read; the returned text carries
    ''' all the logic.
    ''' </summary>
    Private Shared Function PAF() As String
        ' This branch runs only when no table named TB_PAF exists, and the lookup matches on name
        ' alone, with no schema filter. COD_LOJA and COD_TERMINAL are NOT NULL because the key
        ' added at the end is built on them, and SQL Server refuses a primary key on nullable
        ' columns. Each fragment starts with a space and ends with vbCrLf, so words from adjacent
        ' fragments, such as the closing parenthesis and END, stay separate tokens. The tabs
        ' inside the literals only shape the script's layout.
        Dim instrucao As String = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PAF') " & vbCrLf &
                                  " BEGIN " & vbCrLf &
                                  " 		CREATE TABLE TB_PAF( " & vbCrLf &
                                  " 					 COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf &
                                  " 					 COD_TERMINAL VARCHAR(2) NOT NULL, " & vbCrLf &
                                  " 					 NRO_SERIE VARCHAR(30), " & vbCrLf &
                                  " 					 FLG_TIPO VARCHAR(7), " & vbCrLf &
                                  " 					 DSC_MARCA VARCHAR (30), " & vbCrLf &
                                  " 					 DSC_MODELO VARCHAR(30), " & vbCrLf &
                                  " 					 DSC_VERSAO_SOFTWARE VARCHAR(20), " & vbCrLf &
                                  " 					 DTA_INSTALACAO_SOFTWARE DATETIME, " & vbCrLf &
                                  " 					 NRO_SEQUENCIAL VARCHAR(10), " & vbCrLf &
                                  " 					 NRO_CNPJ_DESENVOLVEDOR VARCHAR(15), " & vbCrLf &
                                  " 					 DSC_ESTADUAL_DESENVOLVEDOR VARCHAR(15), " & vbCrLf &
                                  " 					 DSC_MUNICIPAL_DESENVOLVEDOR VARCHAR(15), " & vbCrLf &
                                  " 					 DSC_DENOMINACAO_DESENVOLVEDORA VARCHAR(50), " & vbCrLf &
                                  " 					 COD_MD5 VARCHAR(32), " & vbCrLf &
                                  " 					 DSC_VERSAO_REQUESITO VARCHAR(10), " & vbCrLf &
                                  " 					 FLG_MEMORIA_ADICIONAL VARCHAR(3), " & vbCrLf &
                                  " 					 NRO_USUARIO VARCHAR(3), " & vbCrLf &
                                  " 					 NRO_LAUDO_PAF VARCHAR(15), " & vbCrLf &
                                  " 					 DSC_LAUDO_PAF VARCHAR(50), " & vbCrLf &
                                  "               DSC_VERSAO_PAF VARCHAR(20), " & vbCrLf &
                                  " 					 DTA_VERSAO_PAF DATETIME, " & vbCrLf &
                                  "               COD_NACIONAL VARCHAR(20), " & vbCrLf &
                                  "               DSC_VERSAO_ECF VARCHAR(20), " & vbCrLf &
                                  "               DTA_VERSAO_ECF DATETIME, " & vbCrLf &
                                  " 					 DTA_ULT_ALTERACAO DATETIME) " & vbCrLf &
                                  " END " & vbCrLf

        ' The ELSE branch runs when the table already exists and adds each missing column with the
        ' type it has in CREATE TABLE. A row in sys.columns with that name and the TB_PAF object
        ' id means the column is present, and its ALTER is skipped. Both NOT NULL columns get
        ' DEFAULT (''), since SQL Server will not add a NOT NULL column without a default to a
        ' table that has rows. Example: an old table with three rows and no COD_TERMINAL ends with
        ' COD_TERMINAL = '' in all three, while added nullable columns hold NULL.
        instrucao = instrucao & " ELSE " & vbCrLf &
                                " BEGIN " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TERMINAL' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD COD_TERMINAL VARCHAR(2) NOT NULL DEFAULT ('') " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_SERIE' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD NRO_SERIE VARCHAR(30) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_TIPO' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD FLG_TIPO VARCHAR(7) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MARCA' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD DSC_MARCA VARCHAR (30) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MODELO' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD DSC_MODELO VARCHAR(30) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_VERSAO_SOFTWARE' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD DSC_VERSAO_SOFTWARE VARCHAR(20) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_INSTALACAO_SOFTWARE' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD DTA_INSTALACAO_SOFTWARE DATETIME " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_SEQUENCIAL' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD NRO_SEQUENCIAL VARCHAR(10) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CNPJ_DESENVOLVEDOR' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD NRO_CNPJ_DESENVOLVEDOR VARCHAR(15) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_ESTADUAL_DESENVOLVEDOR' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD DSC_ESTADUAL_DESENVOLVEDOR VARCHAR(15) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MUNICIPAL_DESENVOLVEDOR' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD DSC_MUNICIPAL_DESENVOLVEDOR VARCHAR(15) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_DENOMINACAO_DESENVOLVEDORA' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD DSC_DENOMINACAO_DESENVOLVEDORA VARCHAR(50) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_MD5' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD COD_MD5 VARCHAR(32) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_VERSAO_REQUESITO' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD DSC_VERSAO_REQUESITO VARCHAR(10) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_MEMORIA_ADICIONAL' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD  FLG_MEMORIA_ADICIONAL VARCHAR(3) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_USUARIO' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD NRO_USUARIO VARCHAR(3) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_LAUDO_PAF' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD NRO_LAUDO_PAF VARCHAR(15) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_LAUDO_PAF' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD  DSC_LAUDO_PAF VARCHAR(50) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_VERSAO_ECF' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD  DSC_VERSAO_ECF VARCHAR(20) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_VERSAO_PAF' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD  DTA_VERSAO_PAF DATETIME " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_NACIONAL' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD  COD_NACIONAL VARCHAR(20) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_VERSAO_PAF' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD  DSC_VERSAO_PAF VARCHAR(20) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_VERSAO_ECF' AND " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAF')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_PAF " & vbCrLf &
                                " 				ADD DTA_VERSAO_ECF DATETIME " & vbCrLf &
                                " 		END " & vbCrLf &
                                " END " & vbCrLf

        ' This block is appended outside the IF/ELSE, so it runs whether the table was just
        ' created or only patched. The guard looks for any object called TB_PAF_PK in sys.objects,
        ' where primary key constraints are listed, and skips the ALTER when one is found. The key
        ' is on (COD_LOJA, COD_TERMINAL), so each store and terminal pair may occur once. Rows
        ' filled by the defaults above can collide. Example: two rows with COD_LOJA '01' that both
        ' received COD_TERMINAL '' share the pair ('01', ''), and adding the key then fails until
        ' the data is made unique.
        instrucao = instrucao & " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PAF_PK') " & vbCrLf &
                                " BEGIN " & vbCrLf &
                                " 		ALTER TABLE TB_PAF " & vbCrLf &
                                " 			ADD CONSTRAINT TB_PAF_PK PRIMARY KEY(COD_LOJA,COD_TERMINAL) " & vbCrLf &
                                " END " & vbCrLf

        ' Returns the text as one batch with no GO separators, and SQL Server walks its IF blocks
        ' in the order built above. The create-or-patch block comes first and the key block last,
        ' so the key is reached only after the columns it names have been created or added. On a
        ' database where the table, every column and the key already exist, each guard is false
        ' and running the text changes nothing.
        Return instrucao

    End Function

    ''' <summary>
    ''' Returns the TB_PAGAMENTOS batch, built in the same shape as PAF: create when missing,
    ''' otherwise add each missing column, then add the primary key. All 14 columns appear both in
    ''' CREATE TABLE and in the ELSE checks, so a new column belongs in both places. Unlike PAF,
    ''' construction sits inside a Try, and any exception turns the result into String.Empty. A
    ''' caller therefore has to treat an empty string as the sign that no script was produced, and
    ''' should not send it to the server as a schema step.
    ''' </summary>
    Private Shared Function Pagamentos() As String
        ' The variable is declared without a value. Every path below assigns it before the Return
        ' reads it: the built text on success, or String.Empty in the Catch.
        Dim instrucao As String
        ' The Try covers both concatenation steps. A failure in either one discards whatever text
        ' was already built, instead of returning the table block without the key block.
        Try
            ' Here the fragments have no leading spaces, so the vbCrLf after each one is the only
            ' separator between tokens; without it, "END" and "ELSE" would fuse into one word. The
            ' NOT NULL columns are the five key columns plus VLR_PAGAMENTO. When added to a table
            ' that has rows, they get the defaults '', GETDATE() or 0 to fill old rows. DECIMAL(2,
            ' 0) holds whole numbers from -99 to 99. DECIMAL(13, 3) keeps three decimals and ten
            ' integer digits, so the largest payment is 9999999999.999.
            instrucao = "IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS')" & vbCrLf &
                                    "BEGIN" & vbCrLf &
                                    "	CREATE TABLE TB_PAGAMENTOS(" & vbCrLf &
                                    "			NRO_PAGAMENTO VARCHAR(10) NOT NULL," & vbCrLf &
                                    "			COD_LOJA VARCHAR(10) NOT NULL," & vbCrLf &
                                    "			DTA_HRA_MOVIMENTACAO DATETIME NOT NULL ," & vbCrLf &
                                    "			IDE_SEQFIS INT NOT NULL," & vbCrLf &
                                    "			COD_MEIO_PAGAMENTO DECIMAL(2, 0) NOT NULL," & vbCrLf &
                                    "			COD_CLIENTE VARCHAR(7)," & vbCrLf &
                                    "			COD_CONSUMIDOR VARCHAR(15)," & vbCrLf &
                                    "			VLR_PAGAMENTO DECIMAL(13, 3) NOT NULL," & vbCrLf &
                                    "			QTD_PARCELAS INT," & vbCrLf &
                                    "			COD_USUARIO_SISTEMA VARCHAR(5)," & vbCrLf &
                                    "			STS_PAGAMENTO VARCHAR(1), " & vbCrLf &
                                    "       COD_RELACIONADO VARCHAR(15) , " & vbCrLf &
                                    "       FLG_RELACIONADO VARCHAR(2), " & vbCrLf &
                                    "       FLG_SANGRIA VARCHAR(2))" & vbCrLf &
                                    "END" & vbCrLf &
                                    "ELSE" & vbCrLf &
                                    "BEGIN" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PAGAMENTO' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD NRO_PAGAMENTO VARCHAR(10) NOT NULL DEFAULT ('')" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('')" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_HRA_MOVIMENTACAO' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD DTA_HRA_MOVIMENTACAO DATETIME NOT NULL DEFAULT (GETDATE())" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_SEQFIS' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD IDE_SEQFIS INT NOT NULL DEFAULT (0)" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_MEIO_PAGAMENTO' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD COD_MEIO_PAGAMENTO DECIMAL(2, 0) NOT NULL DEFAULT (0)" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CLIENTE' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD COD_CLIENTE VARCHAR(7)" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CONSUMIDOR' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD COD_CONSUMIDOR VARCHAR(15)" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_PAGAMENTO' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD VLR_PAGAMENTO DECIMAL(13, 3) NOT NULL DEFAULT (0)" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_PARCELAS' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD QTD_PARCELAS INT" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO_SISTEMA' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD COD_USUARIO_SISTEMA VARCHAR(5)" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_PAGAMENTO' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD STS_PAGAMENTO VARCHAR(1)" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_RELACIONADO' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD COD_RELACIONADO VARCHAR(15)" & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_RELACIONADO' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD FLG_RELACIONADO VARCHAR(2) " & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "	  IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_SANGRIA' AND OBJECT_ID = " & vbCrLf &
                                    "							(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PAGAMENTOS'))" & vbCrLf &
                                    "	  BEGIN" & vbCrLf &
                                    "			ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "				ADD FLG_SANGRIA VARCHAR(2) " & vbCrLf &
                                    "	  END" & vbCrLf &
                                    "END" & vbCrLf

            ' This block is appended after the create-or-patch block, so it runs in both cases,
            ' and it is skipped when any object named TB_PAGAMENTOS_PK exists. The five-column key
            ' allows the same NRO_PAGAMENTO twice in one store if the time, payment means or
            ' IDE_SEQFIS differ. Example: ('10', '01', same instant, 1, 5) and ('10', '01', same
            ' instant, 2, 5) are both accepted. VLR_PAGAMENTO is not part of the key. If existing
            ' rows already repeat all five values, for instance after the defaults gave them the
            ' same NRO_PAGAMENTO '' and the same timestamp, the ALTER fails.
            instrucao = instrucao & "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PAGAMENTOS_PK')" & vbCrLf &
                                    "BEGIN" & vbCrLf &
                                    "		ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                                    "			ADD CONSTRAINT TB_PAGAMENTOS_PK PRIMARY KEY (NRO_PAGAMENTO," & vbCrLf &
                                    "														 COD_LOJA," & vbCrLf &
                                    "														 DTA_HRA_MOVIMENTACAO," & vbCrLf &
                                    "														 COD_MEIO_PAGAMENTO," & vbCrLf &
                                    "														 IDE_SEQFIS)" & vbCrLf &
                                    "END" & vbCrLf
        Catch ex As Exception
            ' On any exception, the partly built text is dropped and an empty string takes its
            ' place. The exception is neither logged nor rethrown here, so the empty result is the
            ' only trace the caller sees.
            instrucao = String.Empty
        End Try
        ' The caller gets either the complete text, with the create-or-patch block followed by the
        ' key block, or String.Empty; no path returns only the first step. Running the complete
        ' text twice has the same effect as running it once, since every CREATE and ALTER sits
        ' behind an existence check on sys.tables, sys.columns or sys.objects.
        Return instrucao
    End Function

End Class
