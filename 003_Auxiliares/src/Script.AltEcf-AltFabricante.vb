' Produces T-SQL schema-update text as strings, one private shared function per table, for other
' code in the Script class to run. The hand-written scripts check sys.tables and sys.columns
' first, so each change is applied only when the table exists and the column still has the old
' length or type. Running one again does nothing once the change is in place. The other functions
' fill lists of DropColumnDefault, AlterColumnName or DropTable items and return whatever SQL text
' those types' shared methods build from the list. The functions share no state, and none depends
' on another being called first.
Partial Public Class Script
    Private Shared Function AltEcf() As String
        ' The two NRO_VENDA columns are widened only when their max_length is exactly 6, while the
        ' three COO columns are widened whenever max_length is below 9. For example, a COO_FINAL
        ' of VARCHAR(6) reports 6, which is below 9, so it becomes VARCHAR(9); at 9 the test fails
        ' and nothing runs. A NRO_VENDA_INICIAL at any length other than 6 is left unchanged. If a
        ' column is missing, its subquery yields NULL, the comparison is not true, and that block
        ' is skipped.
        Dim SQL As String = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ECF') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 	   IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'NRO_VENDA_INICIAL' AND " & vbCrLf &
                            " 		    OBJECT_ID = (SELECT OBJECT_ID  FROM SYS.TABLES WHERE NAME = 'TB_ECF')) = 6 " & vbCrLf &
                            " 	   BEGIN " & vbCrLf &
                            " 		   ALTER TABLE TB_ECF " & vbCrLf &
                            " 		   	ALTER COLUMN NRO_VENDA_INICIAL VARCHAR(7)  " & vbCrLf &
                            " 	   END " & vbCrLf &
                            " 	   IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'NRO_VENDA_FINAL' AND " & vbCrLf &
                            " 		    OBJECT_ID = (SELECT OBJECT_ID  FROM SYS.TABLES WHERE NAME = 'TB_ECF')) = 6 " & vbCrLf &
                            " 	   BEGIN " & vbCrLf &
                            " 		    ALTER TABLE TB_ECF " & vbCrLf &
                            " 		   	ALTER COLUMN NRO_VENDA_FINAL VARCHAR(7)  " & vbCrLf &
                            " 	   END " & vbCrLf &
                            " 		IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'COO_FINAL' AND OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) < 9 " & vbCrLf &
                            " 		BEGIN  " & vbCrLf &
                            " 			ALTER TABLE TB_ECF " & vbCrLf &
                            " 				ALTER COLUMN COO_FINAL VARCHAR(9) " & vbCrLf &
                            " 		END " & vbCrLf &
                            "       IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'COO_INICIAL' AND OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) < 9 " & vbCrLf &
                            " 		BEGIN  " & vbCrLf &
                            " 			ALTER TABLE TB_ECF " & vbCrLf &
                            " 				ALTER COLUMN COO_INICIAL VARCHAR(9) " & vbCrLf &
                            " 		END " & vbCrLf &
                            " 		IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'COO_REDUCAOZ' AND OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) < 9 " & vbCrLf &
                            " 		BEGIN  " & vbCrLf &
                            " 			ALTER TABLE TB_ECF " & vbCrLf &
                            " 				ALTER COLUMN COO_REDUCAOZ VARCHAR(9) " & vbCrLf &
                            " 		END " & vbCrLf &
                            " END " & vbCrLf

        Return SQL
    End Function

    ''' <summary>
    ''' Lists the tb_ecomc columns to hand to DropColumnDefault.StringSQL together with the table
    ''' name, and returns the text it builds unchanged.
    ''' </summary>
    Private Shared Function Alt_ECOMC() As String
        Dim TabelaColuna As List(Of DropColumnDefault)
        TabelaColuna = New List(Of DropColumnDefault)

        TabelaColuna.Add(New DropColumnDefault("ide_transportadora"))
        TabelaColuna.Add(New DropColumnDefault("nro_track"))
        TabelaColuna.Add(New DropColumnDefault("sts_track"))
        TabelaColuna.Add(New DropColumnDefault("ide_recibo_tracking"))
        TabelaColuna.Add(New DropColumnDefault("nro_envio"))


        Dim s As String

        s = DropColumnDefault.StringSQL("tb_ecomc", TabelaColuna)

        Return s
    End Function

    Private Shared Function Alt_ECOMD() As String
        Dim s As String
        Dim TabelaColuna As List(Of AlterColumnName)


        TabelaColuna = New List(Of AlterColumnName)

        s = ""

        TabelaColuna.Clear()
        ' The list is new and empty here, so the Clear has no effect; the numeric arguments are
        ' passed through exactly as written.
        TabelaColuna.Add(New AlterColumnName("IDE_PRODUTO", "VARCHAR(30)", "", "", 14, -1))

        s &= AlterColumnName.AlterarTamanhoColuna("TB_ECOMD", TabelaColuna)

        Return s
    End Function

    Private Shared Function AlteCommerce() As String
        Dim TabelaColuna As List(Of DropTable)
        TabelaColuna = New List(Of DropTable)
        Dim S As String = ""
        ' Returns the SQL that DropTable.StringSQL builds for this single entry; the True flag is
        ' passed to the DropTable constructor as written.
        TabelaColuna.Add(New DropTable("tb_ecommerce", True))

        S &= DropTable.StringSQL(TabelaColuna)

        Return S
    End Function

    ''' <summary>
    ''' Works the same way as Alt_ECOMC, but for the five FLAG columns of TB_ECOMMERCE_CONFIG.
    ''' </summary>
    Private Shared Function AlteCommerce_Config() As String
        Dim TabelaColuna As List(Of DropColumnDefault)
        TabelaColuna = New List(Of DropColumnDefault)

        TabelaColuna.Add(New DropColumnDefault("FLAG_VENDA"))
        TabelaColuna.Add(New DropColumnDefault("FLAG_ESTOQUE"))
        TabelaColuna.Add(New DropColumnDefault("FLAG_PRECO"))
        TabelaColuna.Add(New DropColumnDefault("FLAG_RASTREIO"))
        TabelaColuna.Add(New DropColumnDefault("FLAG_CORREIO"))

        Dim S As String

        S = DropColumnDefault.StringSQL("TB_ECOMMERCE_CONFIG", TabelaColuna)

        Return S
    End Function

    Private Shared Function AlteCommerce_Venda() As String
        Dim TabelaColuna As List(Of DropTable)
        TabelaColuna = New List(Of DropTable)
        Dim S As String = ""
        TabelaColuna.Add(New DropTable("tb_ecommerce_venda", True))

        S &= DropTable.StringSQL(TabelaColuna)

        Return S
    End Function

    Private Shared Function AltEndereco() As String
        ' NRO_CEP is converted to VARCHAR(8) only while its system_type_id is 106. After the
        ' conversion the type id changes, so a second run skips the ALTER. If the column or table
        ' is missing, the checks fail and nothing runs.
        Dim SQL As String = " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            "       IF (SELECT SYSTEM_TYPE_ID FROM SYS.COLUMNS  WHERE OBJECT_ID =  " & vbCrLf &
                            "             (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND " & vbCrLf &
                            "                  NAME = 'NRO_CEP') = 106 " & vbCrLf &
                            "       BEGIN " & vbCrLf &
                            "             ALTER TABLE TB_ENDERECOS " & vbCrLf &
                            "                ALTER COLUMN NRO_CEP VARCHAR(8) " & vbCrLf &
                            "       END " & vbCrLf &
                            " END " & vbCrLf

        Return SQL
    End Function

    Private Shared Function AltEntrega() As String
        ' The foreign key named TB_ENTREGAS_TB_ORCAMENTOS_FK is dropped first because SQL Server
        ' refuses to alter a column that a constraint depends on. The ALTER also sets NOT NULL, so
        ' it fails if any row holds a NULL NRO_ORCAMENTO. A column that already has length 15 or
        ' more is left alone.
        Dim SQL As String = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 	 " & vbCrLf &
                            " 	 IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'NRO_ORCAMENTO' AND " & vbCrLf &
                            " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS') ) < 15  " & vbCrLf &
                            " 	 BEGIN " & vbCrLf &
                            " 			 IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ENTREGAS_TB_ORCAMENTOS_FK') " & vbCrLf &
                            " 			 BEGIN " & vbCrLf &
                            " 				  ALTER TABLE TB_ENTREGAS " & vbCrLf &
                            " 					DROP CONSTRAINT TB_ENTREGAS_TB_ORCAMENTOS_FK " & vbCrLf &
                            " 			 END " & vbCrLf &
                            "  " & vbCrLf &
                            " 		    ALTER TABLE TB_ENTREGAS " & vbCrLf &
                            " 				ALTER COLUMN NRO_ORCAMENTO VARCHAR(15) NOT NULL " & vbCrLf &
                            " 	 END " & vbCrLf &
                            " END " & vbCrLf

        Return SQL
    End Function

    Private Shared Function AltFabricante() As String
        ' The table check and the length check are joined with AND in a single IF. When DSC_EMAIL
        ' is absent, the length subquery returns NULL and the block does not run. For a
        ' VARCHAR(50) column, max_length is 50, which is below 100, so the column is widened and
        ' kept nullable.
        Dim SQL As String = " IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_FABRICANTE') AND " & vbCrLf &
                            "	 (SELECT MAX_LENGTH FROM sys.columns " & vbCrLf &
                            "				  WHERE " & vbCrLf &
                            "				  name = 'DSC_EMAIL' AND   " & vbCrLf &
                            "				  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables   " & vbCrLf &
                            "												WHERE   " & vbCrLf &
                            "												name = 'TB_FABRICANTE')) < 100  " & vbCrLf &
                            " BEGIN  " & vbCrLf &
                            "	 " & vbCrLf &
                            "	ALTER TABLE TB_FABRICANTE  " & vbCrLf &
                            "		ALTER COLUMN DSC_EMAIL VARCHAR(100) NULL  " & vbCrLf &
                            "  " & vbCrLf &
                            " END " & vbCrLf

        ' The same guarded widening is appended for DSC_SITE, so one returned string carries both
        ' column changes one after the other.
        SQL &= " IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_FABRICANTE') AND " & vbCrLf &
                "	 (SELECT MAX_LENGTH FROM sys.columns " & vbCrLf &
                "				  WHERE " & vbCrLf &
                "				  name = 'DSC_SITE' AND   " & vbCrLf &
                "				  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables   " & vbCrLf &
                "												WHERE   " & vbCrLf &
                "												name = 'TB_FABRICANTE')) < 100  " & vbCrLf &
                " BEGIN  " & vbCrLf &
                "	 " & vbCrLf &
                "	ALTER TABLE TB_FABRICANTE  " & vbCrLf &
                "		ALTER COLUMN DSC_SITE VARCHAR(100) NULL  " & vbCrLf &
                "  " & vbCrLf &
                " END " & vbCrLf

        ' Manufacturer rows coded 'D' are moved to 'F', with DTA_ULT_ALTERACAO stamped, before the
        ' 'D' row is deleted from TB_TIPO_FABRICANTE, so no TB_FABRICANTE row keeps the removed
        ' code. The whole block runs only while type 'D' still exists, which makes a second run a
        ' no-op.
        SQL &= " IF EXISTS(SELECT COD_TIPO_FABRICANTE FROM TB_TIPO_FABRICANTE WHERE COD_TIPO_FABRICANTE = 'D')" & vbCrLf &
               " BEGIN" & vbCrLf &
               "		IF EXISTS (SELECT TOP 1 COD_TIPO_FABRICANTE FROM TB_FABRICANTE WHERE COD_TIPO_FABRICANTE = 'D')" & vbCrLf &
               "		BEGIN" & vbCrLf &
               "			UPDATE TB_FABRICANTE SET " & vbCrLf &
               "			COD_TIPO_FABRICANTE = 'F' ," & vbCrLf &
               "			DTA_ULT_ALTERACAO = GETDATE()" & vbCrLf &
               "			WHERE" & vbCrLf &
               "			COD_TIPO_FABRICANTE = 'D'" & vbCrLf &
               "		END" & vbCrLf &
               "		DELETE TB_TIPO_FABRICANTE WHERE COD_TIPO_FABRICANTE = 'D'" & vbCrLf &
               " END" & vbCrLf

        Return SQL
    End Function
End Class
