' Builds, without running it, one T-SQL batch that brings the TB_ITENS_CONTROLADO table to a fixed
' shape whatever state the database is in. The batch first creates the whole table when it is
' absent. Otherwise it adds each missing column one by one, renaming two older columns and
' widening one. It then adds the six-column primary key if that constraint does not exist yet. The
' create branch and the column-by-column branch must end with the same set of columns, because the
' key step runs after either one and needs its columns to be present and NOT NULL.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.IO.Compression

Partial Public Class Script

#Region "Update Versão 606"

   ''' <summary>
   ''' Shared and private, so only code inside Script calls it, and no instance state is involved.
   ''' It returns the script text only and opens no connection, so the caller decides where and when
   ''' the batch runs. Every statement in the text is guarded by an existence or length check, so
   ''' the same string can be sent to a new database and to one that already has an older form of
   ''' the table.
   ''' </summary>
   Private Shared Function Itens_Controlado() As String

      ' The text is assembled from three fragments appended in order. Each source line ends in
      ' vbNewLine, so a keyword at the end of one line and a keyword at the start of the next,
      ' such as END followed by ELSE, stay separate tokens after concatenation.
      Dim SQL As String = ""

      ' Fresh-install path: when sys.tables has no table with this name, the table is created in
      ' its final form in one statement. COD_LOJA, COD_PRODUTO, NRO_MOVIMENTACAO,
      ' FLG_MOVIMENTACAO, DTA_MOVIMENTACAO, IDE_SEQFIS and DTA_RECEITA are NOT NULL, and all but
      ' DTA_RECEITA later form the primary key; every other column allows NULL. Any column added
      ' here also needs a matching guarded ADD in the next fragment, or tables created earlier
      ' never receive it. This fragment ends at END with no terminator, and the ELSE that opens
      ' the next fragment binds to this IF, so the two must stay adjacent in one batch.
      SQL = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO') " & vbNewLine &
            " BEGIN " & vbNewLine &
            " 		CREATE TABLE TB_ITENS_CONTROLADO( " & vbNewLine &
            " 					 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
            " 					 COD_PRODUTO VARCHAR(14) NOT NULL, " & vbNewLine &
            "               COD_MS VARCHAR(13) NULL, " & vbNewLine &
            " 					 NRO_MOVIMENTACAO VARCHAR(15) NOT NULL, " & vbNewLine &
            " 					 FLG_MOVIMENTACAO VARCHAR(2) NOT NULL, " & vbNewLine &
            " 					 DTA_MOVIMENTACAO DATETIME NOT NULL, " & vbNewLine &
            " 					 IDE_SEQFIS INT NOT NULL, " & vbNewLine &
            " 					 DTA_RECEITA DATETIME NOT NULL, " & vbNewLine &
            " 					 COD_CID VARCHAR(10), " & vbNewLine &
            " 					 COD_TIPO_DOCUMENTO VARCHAR(10), " & vbNewLine &
            " 					 COD_ORGAO VARCHAR(7), " & vbNewLine &
            " 					 DSC_PACIENTE VARCHAR(100),  " & vbNewLine &
            "               DSC_NOTIFICACAO VARCHAR (50),  " & vbNewLine &
            " 					 NRO_DOCUMENTO VARCHAR(50),  " & vbNewLine &
            " 					 COD_UF VARCHAR(2), " & vbNewLine &
            " 					 NRO_IDADE INT, " & vbNewLine &
            " 					 FLG_SEXO VARCHAR(1), " & vbNewLine &
            " 					 FLG_PROLONGADO VARCHAR(1),  " & vbNewLine &
            " 					 DSC_OBSERVACAO VARCHAR(100),  " & vbNewLine &
            " 					 DSC_COMPRADOR VARCHAR(100), " & vbNewLine &
            " 					 QTD_RECEITA DECIMAL(12,4), " & vbNewLine &
            " 					 NRO_LOTE VARCHAR(20), " & vbNewLine &
            "               NRO_CEP VARCHAR(8),  " & vbNewLine &
            "               NOME_LOGRADOURO VARCHAR(50),  " & vbNewLine &
            "               NRO_IMOVEL VARCHAR(10),  " & vbNewLine &
            "               BAIRRO VARCHAR(25),  " & vbNewLine &
            "               MUNICIPIO VARCHAR(30),  " & vbNewLine &
            "               NRO_FONE VARCHAR(15))" & vbNewLine &
            " END " & vbNewLine

      ' Upgrade path for an existing table: each column is looked up in sys.columns under this
      ' table's OBJECT_ID and added only when missing. NOT NULL columns get a DEFAULT ('' for
      ' text, 0 for IDE_SEQFIS, GETDATE() for dates), because adding a NOT NULL column without one
      ' fails on a table with rows. COD_ORGAO is widened only when it is shorter than 7:
      ' VARCHAR(5) gives 5 < 7 and becomes VARCHAR(7) NULL, while VARCHAR(10) stays. DSC_PACIENTE
      ' and DSC_COMPRADOR are first sought as DSC_CONSUMIDOR and DSC_HISTORICO and renamed with
      ' SP_RENAME, keeping their data and existing type. A new column is added only when the old
      ' name is also absent.
      SQL += " ELSE " & vbNewLine &
            " BEGIN " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PRODUTO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_MS' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD COD_MS VARCHAR(13) NULL " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_MOVIMENTACAO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD NRO_MOVIMENTACAO VARCHAR(15) NOT NULL DEFAULT ('') " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_MOVIMENTACAO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD FLG_MOVIMENTACAO VARCHAR(2) NOT NULL DEFAULT ('') " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_MOVIMENTACAO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD DTA_MOVIMENTACAO DATETIME NOT NULL DEFAULT (GETDATE()) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_SEQFIS' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD IDE_SEQFIS INT NOT NULL DEFAULT (0) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_RECEITA' AND  " & vbNewLine &
            "  							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD DTA_RECEITA DATETIME NOT NULL DEFAULT (GETDATE()) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CID' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD COD_CID VARCHAR(10) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_DOCUMENTO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD COD_TIPO_DOCUMENTO VARCHAR(10) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_ORGAO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD COD_ORGAO VARCHAR(7)	  " & vbNewLine &
            " 		END " & vbNewLine &
            " 		ELSE " & vbNewLine &
            " 		BEGIN " & vbNewLine &
            " 		   IF ((SELECT CHARACTER_MAXIMUM_LENGTH FROM INFORMATION_SCHEMA.COLUMNS WHERE (TABLE_NAME = 'TB_ITENS_CONTROLADO') AND (COLUMN_NAME = 'COD_ORGAO')) < 7)" & vbNewLine &
            "        BEGIN" & vbNewLine &
            "           ALTER TABLE TB_ITENS_CONTROLADO ALTER COLUMN [COD_ORGAO] VARCHAR(7) NULL" & vbNewLine &
            "        END" & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_PACIENTE' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            "		   IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_CONSUMIDOR' AND" & vbNewLine &
            " 				  		 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO'))" & vbNewLine &
            "		   BEGIN" & vbNewLine &
            "				 EXEC SP_RENAME 'TB_ITENS_CONTROLADO.DSC_CONSUMIDOR','DSC_PACIENTE'" & vbNewLine &
            "		   END" & vbNewLine &
            "		   ELSE" & vbNewLine &
            "		   BEGIN" & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD DSC_PACIENTE VARCHAR(100) " & vbNewLine &
            " 		   END" & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_NOTIFICACAO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD DSC_NOTIFICACAO VARCHAR(50) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_DOCUMENTO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD NRO_DOCUMENTO VARCHAR(50) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_UF' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD  COD_UF VARCHAR(2) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_IDADE' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD NRO_IDADE INT " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_SEXO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD FLG_SEXO VARCHAR(1) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_PROLONGADO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD FLG_PROLONGADO VARCHAR(1) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_OBSERVACAO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD DSC_OBSERVACAO VARCHAR(100) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_COMPRADOR' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            "		   IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_HISTORICO' AND" & vbNewLine &
            "					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO'))" & vbNewLine &
            "		   BEGIN" & vbNewLine &
            "				   EXEC SP_RENAME 'TB_ITENS_CONTROLADO.DSC_HISTORICO','DSC_COMPRADOR'" & vbNewLine &
            "		   END" & vbNewLine &
            "  " & vbNewLine &
            "		   ELSE" & vbNewLine &
            "  " & vbNewLine &
            "		   BEGIN" & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD DSC_COMPRADOR VARCHAR(100) " & vbNewLine &
            "		   END" & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_RECEITA' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD QTD_RECEITA DECIMAL(12,4) " & vbNewLine &
            " 		END " & vbNewLine &
            "  " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_LOTE' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD NRO_LOTE VARCHAR(20) " & vbNewLine &
            " 		END " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CEP' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD NRO_CEP VARCHAR(8) " & vbNewLine &
            " 		END " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NOME_LOGRADOURO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD NOME_LOGRADOURO VARCHAR(50) " & vbNewLine &
            " 		END " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_IMOVEL' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD NRO_IMOVEL VARCHAR(10) " & vbNewLine &
            " 		END " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'BAIRRO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD BAIRRO VARCHAR(25) " & vbNewLine &
            " 		END " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'MUNICIPIO' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD MUNICIPIO  VARCHAR(30) " & vbNewLine &
            " 		END " & vbNewLine &
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_FONE' AND  " & vbNewLine &
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_CONTROLADO')) " & vbNewLine &
            " 		BEGIN  " & vbNewLine &
            " 			ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
            " 				ADD NRO_FONE  VARCHAR(15) " & vbNewLine &
            " 		END " & vbNewLine &
            " END " & vbNewLine

      ' Runs after the table block on both paths, so by this point all six key columns exist and
      ' are NOT NULL, which a primary key requires. The guard looks for the constraint by its name
      ' in sys.objects, where key constraints are listed alongside tables. The key combines
      ' COD_LOJA, COD_PRODUTO, FLG_MOVIMENTACAO, NRO_MOVIMENTACAO, DTA_MOVIMENTACAO and
      ' IDE_SEQFIS, so one product may appear many times in a store as long as the movement fields
      ' differ. DTA_RECEITA and the descriptive and address columns are outside the key. If two
      ' existing rows share the same values in all six columns, adding the constraint fails and
      ' the batch reports that error.
      SQL += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ITENS_CONTROLADO_PK') " & vbNewLine &
             " BEGIN " & vbNewLine &
             " 		ALTER TABLE TB_ITENS_CONTROLADO " & vbNewLine &
             " 			ADD CONSTRAINT TB_ITENS_CONTROLADO_PK PRIMARY KEY(COD_LOJA, COD_PRODUTO, FLG_MOVIMENTACAO,  " & vbNewLine &
             " 															              NRO_MOVIMENTACAO, DTA_MOVIMENTACAO,  " & vbNewLine &
             " 															              IDE_SEQFIS) " & vbNewLine &
             " END " & vbNewLine

      ' Returns the accumulated batch. It contains no GO separators, so it has to be sent as one
      ' command, and the IF/ELSE that spans the first two fragments only parses as one unit. Trace
      ' of a second run on a table already in final shape: the table exists, so the ELSE path
      ' runs. Every column is found in sys.columns, so no ADD or rename happens. COD_ORGAO has
      ' length 7, and 7 < 7 is false, so it is not altered. TB_ITENS_CONTROLADO_PK exists, so the
      ' key step is skipped, and the run changes nothing.
      Return SQL

   End Function

#End Region

End Class
