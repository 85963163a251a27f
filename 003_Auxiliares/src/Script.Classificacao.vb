' Builds, as text, a T-SQL script that brings the classification table to a known shape whether or
' not it already exists. The first block creates the table with its three columns when it is
' absent; otherwise it checks each column in the catalog and adds only the missing ones. The
' second block then adds the primary key on the code column unless an object with that constraint
' name already exists, so the script can be run repeatedly.
Imports System.Data.SqlClient
Imports System.Windows.Forms


Partial Public Class Script

	''' <summary>
	''' Returns script text only, and nothing here runs it. The primary key block comes after the
	''' table and column blocks, so COD_CLASSIFICACAO exists before the key on the code is
	''' added.
	''' </summary>
	Private Shared Function Classificacao() As String

		Dim Script As String

		Try

			' Columns added to an existing table are NOT NULL with DEFAULT ('') so that rows
			' already stored receive a value, while the date column is nullable and needs no
			' default. For example, a table holding only DSC_CLASSIFICACAO gets COD_CLASSIFICACAO
			' and DTA_ULT_ALTERACAO added.
			Script = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') " & vbNewLine & _
					 "BEGIN" & vbNewLine & vbNewLine & _
			 "	CREATE TABLE TB_CLASSIFICACAO(" & vbNewLine & _
			 "				 COD_CLASSIFICACAO VARCHAR(2) NOT NULL," & vbNewLine & _
			 "				 DSC_CLASSIFICACAO VARCHAR(20) NOT NULL," & vbNewLine & _
			 "				 DTA_ULT_ALTERACAO DATETIME NULL)" & vbNewLine & vbNewLine & _
					 "END" & vbNewLine & _
					 "ELSE" & vbNewLine & _
					 "BEGIN" & vbNewLine & _
	 "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbNewLine & _
	 "					WHERE OBJECT_ID = " & vbNewLine & _
	 "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND" & vbNewLine & _
	 "						  NAME = 'COD_CLASSIFICACAO')" & vbNewLine & _
	 "        BEGIN" & vbNewLine & _
	 "			ALTER TABLE TB_CLASSIFICACAO" & vbNewLine & _
	 "				ADD COD_CLASSIFICACAO VARCHAR(2) NOT NULL DEFAULT ('')" & vbNewLine & vbNewLine & _
	 "        End" & vbNewLine & _
	 "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine & _
	 "						WHERE OBJECT_ID = " & vbNewLine & _
	 "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND " & vbNewLine & _
	 "							  NAME = 'DSC_CLASSIFICACAO')" & vbNewLine & _
	 "        BEGIN" & vbNewLine & _
	 "			ALTER TABLE TB_CLASSIFICACAO" & vbNewLine & _
	 "				ADD DSC_CLASSIFICACAO VARCHAR(20) NOT NULL DEFAULT ('')" & vbNewLine & _
	 "        End" & vbNewLine & _
	 "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbNewLine & _
	 "						WHERE OBJECT_ID = " & vbNewLine & _
	 "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND" & vbNewLine & _
	 "							  NAME = 'DTA_ULT_ALTERACAO')" & vbNewLine & _
	 "        BEGIN" & vbNewLine & _
	 "			ALTER TABLE TB_CLASSIFICACAO" & vbNewLine & _
	 "				ADD DTA_ULT_ALTERACAO DATETIME NULL" & vbNewLine & _
	 "        End" & vbNewLine & _
	 "END" & vbNewLine

			'Definindo o nome para a CONSTRAINT da Primary Key
			Script &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLASSIFICACAO_PK') " & vbNewLine & _
	 " BEGIN " & vbNewLine & _
	 "	ALTER TABLE TB_CLASSIFICACAO" & vbNewLine & _
	 "				ADD CONSTRAINT TB_CLASSIFICACAO_PK PRIMARY KEY (COD_CLASSIFICACAO)" & vbNewLine & _
	 " END " & vbNewLine

		Catch ex As Exception
			' On any exception the caller receives an empty string instead of a partial script.
			Script = String.Empty
		End Try

		Return Script

	End Function

End Class
