' Builds SQL Server DDL scripts for several tables, one shared function per table, each returning
' its script as a single string without running it. Every script has the same three stages: create
' the table with all columns when SYS.TABLES has no row of that name; otherwise add each column
' that SYS.COLUMNS lacks; then add the primary key when SYS.OBJECTS has no constraint of the
' expected name. Each stage is guarded by an existence test, so running a script again on a
' database that already matches changes nothing. The functions share no state, and none of the
' shown tables references another, so they can be built in any order.
Imports System.Data.SqlClient
Imports System.Web.Script.Serialization
Imports System.Security.Cryptography
Imports System.Web
Imports Auxiliares.Constantes
Imports System.IO.Compression
Imports System.Data.Common

Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_LOTE. Its primary key spans five columns, so one lot number can
    ''' appear in many rows. For example, lot 'A1' of product 'P' at store '01', recorded under
    ''' movements 'M1' and 'M2', gives two distinct rows.
    ''' </summary>
    Private Shared Function Lote() As String
        ' Any exception raised while the string is being built is caught, and String.Empty is
        ' returned in its place, so the caller never receives an exception from this function.
        Try

            ' Fresh-install branch: all eleven columns are created in one statement. The NOT NULL
            ' columns need no DEFAULT here because the new table is empty; the ELSE branch below
            ' supplies defaults instead. DECIMAL(13,3) allows 10 integer and 3 fractional digits,
            ' so values reach at most 9999999999.999.
            Dim _cmd As String = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_LOTE')  " & vbNewLine &
                                "BEGIN " & vbNewLine &
                                    "CREATE TABLE TB_LOTE( " & vbNewLine &
                                            "			 NRO_LOTE VARCHAR(20) NOT NULL, " & vbNewLine &
                                            "			 COD_PRODUTO VARCHAR(14) NOT NULL, " & vbNewLine &
                                            "			 STATUS_LOTE CHAR(1) NOT NULL, " & vbNewLine &
                                            "			 QTA_LOTE DECIMAL(13,3) NOT NULL, " & vbNewLine &
                                            "			 COD_LOJA VARCHAR(10)NOT NULL,  " & vbNewLine &
                                            "			 DTA_VENCIMENTO DATETIME NOT NULL, " & vbNewLine &
                                            "			 DTA_FABRICACAO DATETIME,         DTA_ULT_ALTERACAO DATETIME, " & vbNewLine &
                                            "        NRO_MOVIMENTACAO VARCHAR(15) NOT NULL, " & vbNewLine &
                                            "        DTA_MOVIMENTACAO DATETIME NOT NULL, " & vbNewLine &
                                            "        QTA_ENTRADA DECIMAL(13,3)) " & vbNewLine &
                                            " " & vbNewLine &
                                    "        End " & vbNewLine
            ' Opens the upgrade branch. It stays open until the END appended after the last column
            ' check, so every ALTER inside it runs only when TB_LOTE already existed.
            _cmd &= "ELSE " & vbNewLine &
                                "BEGIN " & vbNewLine
            ' Each check looks up the column by name under the table's OBJECT_ID. A NOT NULL
            ' column added to a table that has rows must carry a DEFAULT, or SQL Server rejects
            ' the ALTER. The default then fills the existing rows: '' for text and 0 for
            ' quantities.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND  " & vbNewLine &
                                                "						  NAME = 'NRO_LOTE') " & vbNewLine &
                                            "         BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  NRO_LOTE VARCHAR(20) NOT NULL DEFAULT '' " & vbNewLine &
                                            "   End " & vbNewLine
            ' COD_PRODUTO is one of the five primary key columns. It must exist and be NOT NULL
            ' before the key step at the end can succeed.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND  " & vbNewLine &
                                                "						  NAME = 'COD_PRODUTO') " & vbNewLine &
                                            "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT '' " & vbNewLine &
                                            " " & vbNewLine &
                                            "        End " & vbNewLine
            ' CHAR(1) is fixed-length, so the '' default is stored as a single space in every
            ' existing row.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND " & vbNewLine &
                                                "						  NAME = 'STATUS_LOTE') " & vbNewLine &
                                            "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  STATUS_LOTE CHAR(1) NOT NULL DEFAULT '' " & vbNewLine &
                                            " " & vbNewLine &
                                            "        End " & vbNewLine
            ' Existing rows get a lot quantity of 0, within the same DECIMAL(13,3) range as the
            ' CREATE branch.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND " & vbNewLine &
                                                "						  NAME = 'QTA_LOTE') " & vbNewLine &
                                            "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  QTA_LOTE DECIMAL(13,3) NOT NULL DEFAULT 0 " & vbNewLine &
                                            " " & vbNewLine &
                                            "        End " & vbNewLine
            ' COD_LOJA is another key column and is backfilled with '' on existing rows.
            ' VARCHAR(10) caps store codes at ten characters.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND " & vbNewLine &
                                                "						  NAME = 'COD_LOJA') " & vbNewLine &
                                            "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  COD_LOJA VARCHAR(10)NOT NULL DEFAULT '' " & vbNewLine &
                                            " " & vbNewLine &
                                            "        End " & vbNewLine
            ' DEFAULT GETDATE() on a NOT NULL column stamps every pre-existing row with the moment
            ' the ALTER runs. Those rows therefore share one expiry value until they are updated.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND  " & vbNewLine &
                                                "						  NAME = 'DTA_VENCIMENTO') " & vbNewLine &
                                            "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  DTA_VENCIMENTO DATETIME NOT NULL DEFAULT GETDATE() " & vbNewLine &
                                            " " & vbNewLine &
                                            "        End " & vbNewLine
            ' This column is nullable and has no default, so pre-existing rows get NULL and later
            ' inserts may omit it.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND  " & vbNewLine &
                                                "						  NAME = 'DTA_FABRICACAO') " & vbNewLine &
                                            "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  DTA_FABRICACAO DATETIME " & vbNewLine &
                                            " " & vbNewLine &
                                            "        End " & vbNewLine &
                                            " " & vbNewLine
            ' The column is nullable, so SQL Server leaves existing rows NULL despite DEFAULT
            ' (GETDATE()) unless WITH VALUES is given. The default only fills later inserts that
            ' omit the column. A table made by the CREATE branch gets this column with no default.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND  " & vbNewLine &
                                                "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                                            "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  DTA_ULT_ALTERACAO DATETIME DEFAULT (GETDATE())" & vbNewLine &
                                            " " & vbNewLine &
                                            "        End " & vbNewLine &
                                            " " & vbNewLine
            ' NRO_MOVIMENTACAO is part of the key. Existing rows are backfilled with '', so among
            ' them uniqueness rests on the other four key columns.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND  " & vbNewLine &
                                                "						  NAME = 'NRO_MOVIMENTACAO') " & vbNewLine &
                                            "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  NRO_MOVIMENTACAO VARCHAR(15) NOT NULL DEFAULT '' " & vbNewLine &
                                            " " & vbNewLine &
                                            "        End " & vbNewLine &
                                            " " & vbNewLine
            ' DTA_MOVIMENTACAO is also a key column. Every existing row receives the same
            ' GETDATE() value, which adds nothing to key uniqueness for those rows.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND  " & vbNewLine &
                                                "						  NAME = 'DTA_MOVIMENTACAO') " & vbNewLine &
                                            "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  DTA_MOVIMENTACAO DATETIME NOT NULL DEFAULT(GETDATE())" & vbNewLine &
                                            " " & vbNewLine &
                                            "        End " & vbNewLine &
                                            " " & vbNewLine
            ' QTA_ENTRADA is nullable with no default, so existing rows hold NULL until a later
            ' write sets it.
            _cmd &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LOTE') AND " & vbNewLine &
                                                "						  NAME = 'QTA_ENTRADA') " & vbNewLine &
                                            "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_LOTE " & vbNewLine &
                                                "				ADD  QTA_ENTRADA DECIMAL(13,3) " & vbNewLine &
                                            " " & vbNewLine &
                                            "        End " & vbNewLine
            ' Closes the ELSE block. The key step that follows runs whether the table was just
            ' created or upgraded.
            _cmd &= "END" & vbNewLine

            ' This step comes after the column steps because a primary key needs all its columns
            ' to exist and be NOT NULL. The test is by constraint name, so the key must keep the
            ' name TB_LOTE_PK for reruns to skip it. If existing rows repeat a five-column
            ' combination, adding the key raises a duplicate key error.
            _cmd &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LOTE_PK') " & vbNewLine &
" BEGIN " & vbNewLine &
"      ALTER TABLE TB_LOTE " & vbNewLine &
"	      ADD CONSTRAINT TB_LOTE_PK PRIMARY KEY (NRO_LOTE,COD_PRODUTO,COD_LOJA, NRO_MOVIMENTACAO, DTA_MOVIMENTACAO) " & vbNewLine &
" END " & vbNewLine

            ' The returned text is one batch of IF blocks with no GO separators. It is sent whole
            ' to the caller, and nothing is executed here.
            Return _cmd
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_MEIOS_PAGTO, keyed by COD_MEIO_PAGTO alone. decimal(2,0) holds
    ''' whole numbers from -99 to 99, so at most 199 distinct codes fit.
    ''' </summary>
    Private Shared Function Meios_Pagto() As String
        Try
            ' On creation, COD_WEB is the only nullable column. FLAG_FATURAVEL is CHAR(1) and is
            ' further limited by the CHECK constraint added in the key step.
            Dim _cmd As String = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_MEIOS_PAGTO')   " & vbNewLine &
                                  "BEGIN  " & vbNewLine &
                                  "CREATE TABLE TB_MEIOS_PAGTO (   " & vbNewLine &
                                                "			 COD_MEIO_PAGTO decimal(2,0) not null,  " & vbNewLine &
                                                "			 DSC_MEIO_PAGTO varchar(20) not null,  " & vbNewLine &
                                                "			 FLAG_FATURAVEL char(1) not null,  " & vbNewLine &
                                                "			 COD_WEB varchar(2) null)    " & vbNewLine &
                                             "END " & vbNewLine

            ' Upgrade branch, built in one concatenation: one existence check for each of the four
            ' columns of the CREATE above. The three NOT NULL columns backfill existing rows with
            ' 0 or ''. COD_WEB is added nullable with no default, so existing rows get NULL.
            _cmd &= "ELSE " & vbNewLine &
                      "BEGIN " & vbNewLine &
                                "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MEIOS_PAGTO') AND  " & vbNewLine &
                                                "						  NAME = 'COD_MEIO_PAGTO') " & vbNewLine &
                                             "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_MEIOS_PAGTO " & vbNewLine &
                                                "				ADD  COD_MEIO_PAGTO decimal(2,0) not null DEFAULT 0 " & vbNewLine &
                                             " " & vbNewLine &
                                             "        END " & vbNewLine &
                                             "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MEIOS_PAGTO') AND  " & vbNewLine &
                                                "						  NAME = 'DSC_MEIO_PAGTO') " & vbNewLine &
                                             "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_MEIOS_PAGTO " & vbNewLine &
                                                "				ADD  DSC_MEIO_PAGTO varchar(20) not null DEFAULT '' " & vbNewLine &
                                             " " & vbNewLine &
                                             "        END " & vbNewLine &
                                             "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MEIOS_PAGTO') AND  " & vbNewLine &
                                                "						  NAME = 'FLAG_FATURAVEL') " & vbNewLine &
                                             "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_MEIOS_PAGTO " & vbNewLine &
                                                "				ADD  FLAG_FATURAVEL char(1) not null DEFAULT '' " & vbNewLine &
                                             " " & vbNewLine &
                                             "        END " & vbNewLine &
                                             "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MEIOS_PAGTO') AND  " & vbNewLine &
                                                "						  NAME = 'COD_WEB') " & vbNewLine &
                                             "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_MEIOS_PAGTO " & vbNewLine &
                                                "				ADD  COD_WEB varchar(2) null " & vbNewLine &
                                             "  " & vbNewLine &
                                             "        END  " & vbNewLine &
                                  "END  " & vbNewLine

            ' The CHECK is tested and added only inside the branch that adds the primary key. Once
            ' TB_MEIOS_PAGTO_PK exists, the CHECK is no longer considered. It is added before the
            ' key, and SQL Server validates existing rows at that moment, so each row must already
            ' hold 'S' or 'N'.
            _cmd &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MEIOS_PAGTO_PK') " & vbNewLine &
" BEGIN " & vbNewLine &
"     IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MEIOS_PAGTO_CHK') " & vbNewLine &
"     BEGIN " & vbNewLine &
"        ALTER TABLE TB_MEIOS_PAGTO  " & vbNewLine &
"	         ADD CONSTRAINT TB_MEIOS_PAGTO_CHK CHECK (FLAG_FATURAVEL IN ('S','N'))   " & vbNewLine &
"     END " & vbNewLine &
"  " & vbNewLine &
"     ALTER TABLE TB_MEIOS_PAGTO  " & vbNewLine &
"	      ADD CONSTRAINT TB_MEIOS_PAGTO_PK PRIMARY KEY (COD_MEIO_PAGTO)  " & vbNewLine &
"  " & vbNewLine &
" END " & vbNewLine

            ' Returns the assembled script unexecuted. Its upgrade and key stages are separate
            ' top-level IF blocks, so the key stage runs whichever branch was taken.
            Return _cmd

        Catch ex As Exception
            ' Any exception during string building is replaced by String.Empty, as in the other
            ' builders that have a Try block.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_METAS. Unlike the other builders here, it has no Try block, so any
    ''' exception raised while building the string propagates to the caller instead of becoming
    ''' String.Empty.
    ''' </summary>
    Private Shared Function Metas() As String

        ' Column tests here select NAME from SYS.COLUMNS filtered by both column name and the
        ' table's OBJECT_ID, which works the same as the SELECT * form used elsewhere. VLR_META as
        ' NUMERIC(18,3) allows 15 integer digits, for example 999999999999999.999.
        Dim _cmd As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_METAS') " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		CREATE TABLE TB_METAS( " & vbNewLine &
                              " 					 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                              " 					 COD_USUARIO_SISTEMA VARCHAR(5) NOT NULL, " & vbNewLine &
                              " 					 COD_RELACIONADO VARCHAR(15) NOT NULL, " & vbNewLine &
                              " 					 FLG_TIPO_RELACIONADO VARCHAR(2) NOT NULL, " & vbNewLine &
                              " 					 DTA_MES DATE NOT NULL, " & vbNewLine &
                              " 					 VLR_META NUMERIC(18,3), " & vbNewLine &
                              "                DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                              " END " & vbNewLine &
                              " ELSE " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND " & vbNewLine &
                              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_METAS')) " & vbNewLine &
                              " 		BEGIN " & vbNewLine &
                              " 				ALTER TABLE TB_METAS " & vbNewLine &
                              " 					ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT '' " & vbNewLine &
                              " 		END " & vbNewLine &
                              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO_SISTEMA' AND " & vbNewLine &
                              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_METAS')) " & vbNewLine &
                              " 		BEGIN " & vbNewLine &
                              " 				ALTER TABLE TB_METAS " & vbNewLine &
                              " 					ADD  COD_USUARIO_SISTEMA VARCHAR(5) NOT NULL DEFAULT '' " & vbNewLine &
                              " 		END " & vbNewLine &
                              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_RELACIONADO' AND " & vbNewLine &
                              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_METAS')) " & vbNewLine &
                              " 		BEGIN " & vbNewLine &
                              " 				ALTER TABLE TB_METAS " & vbNewLine &
                              " 					ADD COD_RELACIONADO VARCHAR(15) NOT NULL DEFAULT '' " & vbNewLine &
                              " 		END " & vbNewLine &
                              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_TIPO_RELACIONADO' AND " & vbNewLine &
                              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_METAS')) " & vbNewLine &
                              " 		BEGIN " & vbNewLine &
                              " 				ALTER TABLE TB_METAS " & vbNewLine &
                              " 					ADD FLG_TIPO_RELACIONADO VARCHAR(2) NOT NULL DEFAULT '' " & vbNewLine &
                              " 		END " & vbNewLine &
                              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_MES' AND " & vbNewLine &
                              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_METAS')) " & vbNewLine &
                              " 		BEGIN " & vbNewLine &
                              " 				ALTER TABLE TB_METAS " & vbNewLine &
                              " 					ADD  DTA_MES DATE NOT NULL DEFAULT GETDATE() " & vbNewLine &
                              " 		END " & vbNewLine &
                              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_META' AND " & vbNewLine &
                              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_METAS')) " & vbNewLine &
                              " 		BEGIN " & vbNewLine &
                              " 				ALTER TABLE TB_METAS " & vbNewLine &
                              " 					ADD VLR_META NUMERIC(18,3) " & vbNewLine &
                              " 		END " & vbNewLine &
                              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_METAS')) " & vbNewLine &
                              " 		BEGIN " & vbNewLine &
                              " 				ALTER TABLE TB_METAS " & vbNewLine &
                              " 					ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                              " 		END " & vbNewLine &
                              " END " & vbNewLine

        ' One row per combination of store, system user, related code, related-type flag and
        ' month. DTA_MES is DATE, so GETDATE() used as its default is truncated to the day. Rows
        ' backfilled on upgrade therefore all get the day the ALTER ran.
        _cmd &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_METAS_PK') " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 		ALTER TABLE TB_METAS " & vbNewLine &
                              " 			ADD CONSTRAINT TB_METAS_PK PRIMARY KEY(COD_LOJA,  " & vbNewLine &
                              " 												   COD_USUARIO_SISTEMA, " & vbNewLine &
                              " 												   COD_RELACIONADO, " & vbNewLine &
                              " 												   FLG_TIPO_RELACIONADO,  " & vbNewLine &
                              " 												   DTA_MES) " & vbNewLine &
                              " END " & vbNewLine

        ' Returns the script without catching anything, so a failure while building reaches the
        ' caller as an exception.
        Return _cmd
    End Function

    ''' <summary>
    ''' Returns the script for TB_MILHAGEM_PREMIO, keyed by the three-character COD_MILHAGEM_PREMIO.
    ''' </summary>
    Private Shared Function Milhagem_Premio() As String
        Try
            ' The key column carries DEFAULT '' even in the CREATE, so an insert that omits it
            ' stores ''. A second such insert then collides on the primary key. NUMERIC(11,3)
            ' allows 8 integer digits, for example 99999999.999.
            Dim _cmd As String = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_MILHAGEM_PREMIO')" & vbNewLine &
                                 "BEGIN" & vbNewLine &
                                 "		CREATE TABLE TB_MILHAGEM_PREMIO(" & vbNewLine &
                                 "					COD_MILHAGEM_PREMIO VARCHAR(3) NOT NULL DEFAULT ''," & vbNewLine &
                                 "					DSC_MILHAGEM_PREMIO VARCHAR(30)," & vbNewLine &
                                 "					QTD_MILHAGEM_PREMIO NUMERIC(11,3)," & vbNewLine &
                                 "					DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                                 "END" & vbNewLine

            ' Upgrade branch: only COD_MILHAGEM_PREMIO is NOT NULL and so needs the '' default.
            ' The description, quantity and change-date columns are nullable and start as NULL in
            ' existing rows.
            _cmd &= "ELSE" & vbNewLine &
                    "BEGIN" & vbNewLine &
                    "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                    "								 WHERE NAME = 'COD_MILHAGEM_PREMIO' AND " & vbNewLine &
                    "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MILHAGEM_PREMIO'))" & vbNewLine &
                    "		BEGIN" & vbNewLine &
                    "			   ALTER TABLE TB_MILHAGEM_PREMIO" & vbNewLine &
                    "				  ADD COD_MILHAGEM_PREMIO VARCHAR(3) NOT NULL DEFAULT ''" & vbNewLine &
                    "		END" & vbNewLine &
                    "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                    "								 WHERE NAME = 'DSC_MILHAGEM_PREMIO' AND " & vbNewLine &
                    "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MILHAGEM_PREMIO'))" & vbNewLine &
                    "		BEGIN" & vbNewLine &
                    "			   ALTER TABLE TB_MILHAGEM_PREMIO" & vbNewLine &
                    "				  ADD DSC_MILHAGEM_PREMIO VARCHAR(30)" & vbNewLine &
                    "		END" & vbNewLine &
                    "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                    "								 WHERE NAME = 'QTD_MILHAGEM_PREMIO' AND " & vbNewLine &
                    "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MILHAGEM_PREMIO'))" & vbNewLine &
                    "		BEGIN" & vbNewLine &
                    "			   ALTER TABLE TB_MILHAGEM_PREMIO" & vbNewLine &
                    "				  ADD QTD_MILHAGEM_PREMIO NUMERIC (11,3)" & vbNewLine &
                    "		END" & vbNewLine &
                    "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                    "								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                    "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MILHAGEM_PREMIO'))" & vbNewLine &
                    "		BEGIN" & vbNewLine &
                    "			   ALTER TABLE TB_MILHAGEM_PREMIO" & vbNewLine &
                    "				  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                    "		END" & vbNewLine &
                    "END" & vbNewLine

            ' Single-column key. Adding it fails if two or more existing rows hold the same code,
            ' for example two rows that were both backfilled with ''.
            _cmd &= "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MILHAGEM_PREMIO_PK')" & vbNewLine &
                    "BEGIN" & vbNewLine &
                    "		ALTER TABLE TB_MILHAGEM_PREMIO" & vbNewLine &
                    "			ADD CONSTRAINT TB_MILHAGEM_PREMIO_PK PRIMARY KEY (COD_MILHAGEM_PREMIO)" & vbNewLine &
                    "END" & vbNewLine

            Return _cmd

        Catch ex As Exception
            ' Any exception during string building yields String.Empty instead of being rethrown.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_MODULOS, keyed by the integer ID_MODULO. DSC_MODULO is nullable on
    ''' both the create and upgrade paths.
    ''' </summary>
    Private Shared Function Modulos() As String
        Try
            ' Fresh-install branch with two columns. ID_MODULO is NOT NULL here because it becomes
            ' the primary key below.
            Dim _cmd As String = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_MODULOS') " & vbNewLine &
                                 " BEGIN " & vbNewLine &
                                 "   CREATE TABLE TB_MODULOS( " & vbNewLine &
                                             "			    ID_MODULO INT NOT NULL, " & vbNewLine &
                                             "			    DSC_MODULO VARCHAR(50) NULL) " & vbNewLine &
                                 " END " & vbNewLine
            ' ID_MODULO is added with DEFAULT 0, so every existing row gets 0. With more than one
            ' existing row, the key step below would then meet duplicate values and fail.
            _cmd &= " ELSE " & vbNewLine &
                      " BEGIN " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MODULOS') AND  " & vbNewLine &
                                                "						  NAME = 'ID_MODULO') " & vbNewLine &
                                     "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_MODULOS " & vbNewLine &
                                                "				ADD ID_MODULO INT NOT NULL DEFAULT 0  " & vbNewLine &
                                     "        END " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                                "					WHERE OBJECT_ID =  " & vbNewLine &
                                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MODULOS') AND  " & vbNewLine &
                                                "						  NAME = 'DSC_MODULO') " & vbNewLine &
                                     "        BEGIN " & vbNewLine &
                                                "			ALTER TABLE TB_MODULOS " & vbNewLine &
                                                "				ADD  DSC_MODULO VARCHAR(50) NULL  " & vbNewLine &
                                     "        END " & vbNewLine &
                      " END " & vbNewLine
            ' Added last so ID_MODULO already exists as NOT NULL. The test is by the constraint
            ' name TB_MODULOS_PK, so reruns skip it once it exists.
            _cmd &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MODULOS_PK') " & vbNewLine &
                      " BEGIN " & vbNewLine &
                      "      ALTER TABLE TB_MODULOS " & vbNewLine &
                      "         ADD CONSTRAINT TB_MODULOS_PK PRIMARY KEY (ID_MODULO) " & vbNewLine &
                      " END " & vbNewLine
            Return _cmd

        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_MODULOS_SHP. It has the same two columns as TB_MODULOS, plus
    ''' nullable ID_MODULO_PAI and COD_PROJETO. It has its own primary key on ID_MODULO, and no
    ''' constraint ties it to TB_MODULOS.
    ''' </summary>
    Private Shared Function Modulos_Shp() As String
        Try
            ' The CREATE branch and the ELSE column checks are built in a single concatenation
            ' here, but the script keeps the same IF/ELSE shape as the other builders. Only
            ' ID_MODULO is NOT NULL with a 0 default; the other three columns are added nullable,
            ' so existing rows get NULL.
            Dim _cmd As String = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_MODULOS_SHP') " & vbNewLine &
                                 " BEGIN " & vbNewLine &
                                 "       CREATE TABLE TB_MODULOS_SHP(" & vbNewLine &
                                    "	            ID_MODULO int NOT NULL," & vbNewLine &
                                    "	            DSC_MODULO varchar(50) NULL," & vbNewLine &
                                    "	            ID_MODULO_PAI int NULL," & vbNewLine &
                                    "	            COD_PROJETO varchar(3) NULL)" & vbNewLine &
                                 " END " & vbNewLine &
                                 " ELSE " & vbNewLine &
                                 " BEGIN " & vbNewLine &
                                    "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbNewLine &
                                    "					WHERE OBJECT_ID =   " & vbNewLine &
                                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MODULOS_SHP') AND   " & vbNewLine &
                                    "						  NAME = 'ID_MODULO')  " & vbNewLine &
                                    "    BEGIN " & vbNewLine &
                                    "          ALTER TABLE TB_MODULOS_SHP " & vbNewLine &
                                    "             ADD  ID_MODULO int NOT NULL DEFAULT 0" & vbNewLine &
                                    "    END " & vbNewLine &
                                    "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbNewLine &
                                    "					WHERE OBJECT_ID =   " & vbNewLine &
                                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MODULOS_SHP') AND   " & vbNewLine &
                                    "						  NAME = 'DSC_MODULO')  " & vbNewLine &
                                    "    BEGIN " & vbNewLine &
                                    "          ALTER TABLE TB_MODULOS_SHP " & vbNewLine &
                                    "             ADD  DSC_MODULO varchar(50) NULL" & vbNewLine &
                                    "    END " & vbNewLine &
                                    "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbNewLine &
                                    "					WHERE OBJECT_ID =   " & vbNewLine &
                                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MODULOS_SHP') AND   " & vbNewLine &
                                    "						  NAME = 'ID_MODULO_PAI')  " & vbNewLine &
                                    "    BEGIN " & vbNewLine &
                                    "          ALTER TABLE TB_MODULOS_SHP " & vbNewLine &
                                    "             ADD ID_MODULO_PAI int NULL " & vbNewLine &
                                    "    END " & vbNewLine &
                                    "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbNewLine &
                                    "					WHERE OBJECT_ID =   " & vbNewLine &
                                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MODULOS_SHP') AND   " & vbNewLine &
                                    "						  NAME = 'COD_PROJETO')  " & vbNewLine &
                                    "    BEGIN " & vbNewLine &
                                    "          ALTER TABLE TB_MODULOS_SHP " & vbNewLine &
                                    "             ADD  COD_PROJETO varchar(3) NULL" & vbNewLine &
                                    "    END " & vbNewLine &
                                 " END " & vbNewLine

            ' Runs after the IF/ELSE block, whichever branch was taken. It adds the ID_MODULO key
            ' only when no object named TB_MODULOS_SHP_PK exists.
            _cmd &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MODULOS_SHP_PK') " & vbNewLine &
                      " BEGIN " & vbNewLine &
                      "       ALTER TABLE TB_MODULOS_SHP" & vbNewLine &
                      "	            ADD CONSTRAINT TB_MODULOS_SHP_PK PRIMARY KEY (ID_MODULO)" & vbNewLine &
                      " END " & vbNewLine

            Return _cmd

        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_MOTIVO_ESTORNO. It has the same layout as TB_MILHAGEM_PREMIO
    ''' without the quantity column, and descriptions are limited to 20 characters.
    ''' </summary>
    Private Shared Function Motivo_Estorno() As String
        Try

            ' As in TB_MILHAGEM_PREMIO, the key column has DEFAULT '' in the CREATE itself. An
            ' insert that omits the code stores '', and only one such row can exist under the key.
            Dim _cmd As String = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_MOTIVO_ESTORNO')" & vbNewLine &
                                 "BEGIN" & vbNewLine &
                                 "		CREATE TABLE TB_MOTIVO_ESTORNO(" & vbNewLine &
                                 "					COD_MOTIVO_ESTORNO VARCHAR(3) NOT NULL DEFAULT ''," & vbNewLine &
                                 "					DSC_MOTIVO_ESTORNO VARCHAR(20)," & vbNewLine &
                                 "					DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                                 "END" & vbNewLine

            ' Upgrade branch with three column checks. Only COD_MOTIVO_ESTORNO is NOT NULL and
            ' needs the '' default for existing rows; the other two columns are nullable and start
            ' as NULL.
            _cmd &= "ELSE" & vbNewLine &
                    "BEGIN" & vbNewLine &
                    "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                    "								 WHERE NAME = 'COD_MOTIVO_ESTORNO' AND " & vbNewLine &
                    "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOTIVO_ESTORNO'))" & vbNewLine &
                    "		BEGIN" & vbNewLine &
                    "			   ALTER TABLE TB_MOTIVO_ESTORNO" & vbNewLine &
                    "				  ADD COD_MOTIVO_ESTORNO VARCHAR(3) NOT NULL DEFAULT ''" & vbNewLine &
                    "		END" & vbNewLine &
                    "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                    "								 WHERE NAME = 'DSC_MOTIVO_ESTORNO' AND " & vbNewLine &
                    "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOTIVO_ESTORNO'))" & vbNewLine &
                    "		BEGIN" & vbNewLine &
                    "			   ALTER TABLE TB_MOTIVO_ESTORNO" & vbNewLine &
                    "				  ADD DSC_MOTIVO_ESTORNO VARCHAR(20)" & vbNewLine &
                    "		END" & vbNewLine &
                    "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                    "								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                    "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOTIVO_ESTORNO'))" & vbNewLine &
                    "		BEGIN" & vbNewLine &
                    "			   ALTER TABLE TB_MOTIVO_ESTORNO" & vbNewLine &
                    "				  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                    "		END" & vbNewLine &
                    "END" & vbNewLine

            ' Single-column key on COD_MOTIVO_ESTORNO, added only when no object of this name
            ' exists. It fails if existing rows repeat a code.
            _cmd &= "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MOTIVO_ESTORNO_PK')" & vbNewLine &
                    "BEGIN" & vbNewLine &
                    "		ALTER TABLE TB_MOTIVO_ESTORNO" & vbNewLine &
                    "			ADD CONSTRAINT TB_MOTIVO_ESTORNO_PK PRIMARY KEY (COD_MOTIVO_ESTORNO)" & vbNewLine &
                    "END" & vbNewLine

            Return _cmd

        Catch ex As Exception
            ' Any exception during string building is turned into String.Empty, matching the other
            ' builders that have a Try block.
            Return String.Empty
        End Try
    End Function

End Class
