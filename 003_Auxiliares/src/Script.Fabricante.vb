Imports System.Data.SqlClient
Imports Auxiliares.Criptografar
Partial Public Class Script

   ''' <summary>
   ''' Builds, but does not run, a single T-SQL script. The script creates TB_FABRICANTE or brings
   ''' an existing one up to the current column set, then ensures its primary key. The text has no
   ''' GO separators, so it forms one batch and must be sent as one command.
   ''' </summary>
   Private Shared Function Fabricante() As String

      ' Holds the script as it is built up. It is replaced with String.Empty if any step throws.
      Dim _str As String

      ' Everything inside this Try only joins string literals and vbCrLf with & and &=. Nothing
      ' here opens a connection or calls another method, so the Catch is reached only if the
      ' concatenation itself fails. The first assignment uses = and every later one uses &=, so
      ' the CREATE TABLE piece must stay first; moving a later piece above it would make that
      ' assignment throw away the text built before it. _str is assigned both when the Try
      ' completes and in the Catch, so the Return after End Try always has a value to return.
      Try

         ' This branch is the full definition for a new table. Both lists hold 44 columns in the
         ' same order. A column added here must also get its own guarded ADD in the ELSE branch,
         ' and the reverse. Otherwise it will exist only on databases built by one path. The
         ' primary key is not declared here. It is added by the block after the IF/ELSE, so both
         ' paths end with the same constraint.
         _str = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') " & vbCrLf &
                "BEGIN" & vbCrLf & vbCrLf &
                "CREATE TABLE TB_FABRICANTE(" & vbCrLf &
                          "			 COD_FABRICANTE VARCHAR(7) NOT NULL," & vbCrLf &
                          "			 COD_INTERNO VARCHAR(20) NULL," & vbCrLf &
                          "			 DSC_BAIRRO VARCHAR(20) NULL," & vbCrLf &
                          "			 DSC_ESPECIALISTA VARCHAR(25) NULL," & vbCrLf &
                          "			 DSC_ENDERECO VARCHAR(50) NULL," & vbCrLf &
                          "			 DSC_FANTASIA VARCHAR(50) NULL," & vbCrLf &
                          "			 DSC_MUNICIPIO VARCHAR(25) NULL," & vbCrLf &
                          "			 DSC_RAZAO VARCHAR(50) NULL," & vbCrLf &
                          "			 COD_ORGAO VARCHAR(4) NULL," & vbCrLf &
                          "			 COD_ORGAOUF VARCHAR(2) NULL," & vbCrLf &
                          "			 NRO_CEP VARCHAR(9) NULL," & vbCrLf &
                          "			 CNPJCPF VARCHAR(15) NULL," & vbCrLf &
                          "			 INSCRICAO_ESTADUAL VARCHAR(15) NULL," & vbCrLf &
                          "			 DTA_VALIDADE DATETIME NULL," & vbCrLf &
                          "			 DDD_FAX VARCHAR(3) NULL," & vbCrLf &
                          "			 NRO_FAX VARCHAR(15) NULL," & vbCrLf &
                          "			 DDD_TELEFONE NVARCHAR(3) NULL," & vbCrLf &
                          "			 NRO_TELEFONE VARCHAR(15) NULL," & vbCrLf &
                          "			 STATUS_FABRICANTE CHAR(1) NULL," & vbCrLf &
                          "			 COD_TIPO_FABRICANTE CHAR(1) NULL," & vbCrLf &
                          "			 FLAG_PRECO CHAR(1) NULL," & vbCrLf &
                          "			 FLAG_CADASTRO CHAR(1) NULL," & vbCrLf &
                          "			 FLAG_PEDIDO CHAR(1) NULL," & vbCrLf &
                          "			 FLAG_CONSIGNADO CHAR(1) NULL," & vbCrLf &
                          "			 FLAG_NOTA CHAR(1) NULL," & vbCrLf &
                          "			 FLAG_SISTEMA_PRECO CHAR(1) NULL," & vbCrLf &
                          "			 FLAG_SISTEMA_PEDIDO CHAR(1) NULL," & vbCrLf &
                          "			 FLAG_SISTEMA_NOTA CHAR(1) NULL," & vbCrLf &
                          "			 DSC_PRECO VARCHAR(120) NULL," & vbCrLf &
                          "			 DSC_PEDIDO_PROGRAMA VARCHAR(120) NULL," & vbCrLf &
                          "			 DSC_PEDIDO_ENVIAR VARCHAR(120) NULL," & vbCrLf &
                          "			 DSC_PEDIDO_RECEBER VARCHAR(120) NULL," & vbCrLf &
                          "			 DSC_NOTA VARCHAR(120) NULL," & vbCrLf &
                          "			 DDD_CELULAR NVARCHAR(3) NULL," & vbCrLf &
                          "			 NRO_CELULAR VARCHAR(15) NULL," & vbCrLf &
                          "			 NRO_AGENCIA VARCHAR(10) NULL," & vbCrLf &
                          "			 NRO_CONTA VARCHAR(10) NULL," & vbCrLf &
                          "			 DSC_EMAIL VARCHAR(100) NULL," & vbCrLf &
                          "			 DSC_SITE VARCHAR(100) NULL," & vbCrLf &
                          "			 UF VARCHAR(2) NULL," & vbCrLf &
                          "			 NRO_BANCO NVARCHAR(4) NULL," & vbCrLf &
                          "			 DTA_ULT_ALTERACAO DATETIME NULL, " & vbCrLf &
                          "         FLAG_ESTOQUE VARCHAR(2) NULL," & vbCrLf &
                          "         FLAG_PEDIDO_TXT VARCHAR(2) NULL)" & vbCrLf & vbCrLf &
                "END" & vbCrLf

         ' When the table already exists, each of the 44 columns gets its own guarded ALTER TABLE
         ' ADD. A rerun therefore adds only the columns that are missing and leaves the rest
         ' alone. An existing column is never altered, so a length or type different from the one
         ' declared here stays as it is. This ELSE BEGIN is closed only by the final End in the
         ' last appended piece. Every column check appended below must stay between the two.
         _str &= "ELSE" & vbCrLf &
                      "BEGIN" & vbCrLf & vbCrLf &
                      "	IF Not EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                                  "					WHERE OBJECT_ID = " & vbCrLf &
                                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
                                  "						  NAME = 'COD_FABRICANTE')" & vbCrLf &
             "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  COD_FABRICANTE VARCHAR(7) NOT NULL DEFAULT ('')" & vbCrLf & vbCrLf &
              "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'COD_INTERNO')" & vbCrLf &
                           "        BEGIN" & vbCrLf &
            "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
            "				ADD  COD_INTERNO VARCHAR(20) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'DSC_BAIRRO')" & vbCrLf &
             "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  DSC_BAIRRO VARCHAR(20) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'DSC_ESPECIALISTA')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  DSC_ESPECIALISTA VARCHAR(25) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'DSC_ENDERECO')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  DSC_ENDERECO VARCHAR(50) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf

         ' Continues the ELSE branch. Splitting the text into several appended statements does not
         ' change the script. Only the order of the appended pieces matters, and each piece must
         ' end on a complete End.
         _str &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                                   "					WHERE OBJECT_ID = " & vbCrLf &
                                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
                                   "						  NAME = 'DSC_FANTASIA')" & vbCrLf &
                           "        BEGIN" & vbCrLf &
              "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
              "				ADD  DSC_FANTASIA VARCHAR(50) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'DSC_MUNICIPIO')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  DSC_MUNICIPIO VARCHAR(25) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'DSC_RAZAO')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  DSC_RAZAO VARCHAR(50) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'COD_ORGAO')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  COD_ORGAO NVARCHAR(4) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                            "					WHERE OBJECT_ID = " & vbCrLf &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
                            "						  NAME = 'COD_ORGAOUF')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  COD_ORGAOUF NVARCHAR(2) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'NRO_CEP')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  NRO_CEP NVARCHAR(9) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'CNPJCPF')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  CNPJCPF VARCHAR(15) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf

         ' Still inside the ELSE branch. The column checks follow the same order as the CREATE
         ' TABLE list, which makes it easier to compare the two when adding a column.
         _str &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                  "					WHERE OBJECT_ID = " & vbCrLf &
                                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
                                  "						  NAME = 'INSCRICAO_ESTADUAL')" & vbCrLf &
                          "        BEGIN" & vbCrLf &
             "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
             "				ADD  INSCRICAO_ESTADUAL VARCHAR(15) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'DTA_VALIDADE')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  DTA_VALIDADE DATETIME NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'DDD_FAX')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  DDD_FAX NVARCHAR(3) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'NRO_FAX')" & vbCrLf &
                         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  NRO_FAX VARCHAR(15) NULL" & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'DDD_TELEFONE')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  DDD_TELEFONE NVARCHAR(3) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf

         ' Still inside the ELSE branch. Each check matches the column by name within the object
         ' id of TB_FABRICANTE. A column with the same name on another table does not count.
         _str &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                                   "					WHERE OBJECT_ID = " & vbCrLf &
                                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
                                   "						  NAME = 'NRO_TELEFONE')" & vbCrLf &
                           "        BEGIN" & vbCrLf &
              "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
              "				ADD  NRO_TELEFONE VARCHAR(15) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'STATUS_FABRICANTE')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  STATUS_FABRICANTE CHAR(1) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'COD_TIPO_FABRICANTE')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  COD_TIPO_FABRICANTE CHAR(1) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'FLAG_PRECO')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  FLAG_PRECO CHAR(1) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'FLAG_CADASTRO')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  FLAG_CADASTRO CHAR(1) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'FLAG_PEDIDO')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  FLAG_PEDIDO CHAR(1) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf

         ' Still inside the ELSE branch. Leading spaces and tabs inside these strings only affect
         ' layout of the generated text, not its meaning.
         _str &= " 	 IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                  "					WHERE OBJECT_ID = " & vbCrLf &
                                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
                                  "						  NAME = 'FLAG_CONSIGNADO')" & vbCrLf &
                          "        BEGIN" & vbCrLf &
             "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
             "				ADD  FLAG_CONSIGNADO CHAR(1) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'FLAG_NOTA')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  FLAG_NOTA CHAR(1) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'FLAG_SISTEMA_PRECO')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  FLAG_SISTEMA_PRECO CHAR(1) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'FLAG_SISTEMA_PEDIDO')" & vbCrLf &
                           "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  FLAG_SISTEMA_PEDIDO CHAR(1) NULL" & vbCrLf & vbCrLf &
                         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'FLAG_SISTEMA_NOTA')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  FLAG_SISTEMA_NOTA CHAR(1) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'DSC_PRECO')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  DSC_PRECO VARCHAR(120) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	      IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'DSC_PEDIDO_PROGRAMA')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  DSC_PEDIDO_PROGRAMA VARCHAR(120) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	      IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'DSC_PEDIDO_ENVIAR')" & vbCrLf &
                         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  DSC_PEDIDO_ENVIAR VARCHAR(120) NULL" & vbCrLf & vbCrLf &
            "        End" & vbCrLf

         ' Still inside the ELSE branch. T-SQL keywords are not case sensitive, so the mixed "End"
         ' and "END" close blocks the same way.
         _str &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                  "					WHERE OBJECT_ID = " & vbCrLf &
                                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
                                  "						  NAME = 'DSC_PEDIDO_RECEBER')" & vbCrLf &
                          "        BEGIN" & vbCrLf &
             "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  DSC_PEDIDO_RECEBER VARCHAR(120) NULL " & vbCrLf & vbCrLf &
         "         End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'DSC_NOTA')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  DSC_NOTA VARCHAR(120) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'DDD_CELULAR')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  DDD_CELULAR NVARCHAR(3) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'NRO_CELULAR')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  NRO_CELULAR VARCHAR(15) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'NRO_AGENCIA')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  NRO_AGENCIA VARCHAR(10) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf &
          "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
          "					WHERE OBJECT_ID = " & vbCrLf &
          "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
          "						  NAME = 'NRO_CONTA')" & vbCrLf &
          "        BEGIN" & vbCrLf &
          "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
          "				ADD  NRO_CONTA VARCHAR(10) NULL" & vbCrLf & vbCrLf &
          "        End" & vbCrLf

         ' Last piece of the ELSE branch. The trailing "End" here closes the ELSE BEGIN, so new
         ' column checks must go before it, not after.
         _str &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                                  "					WHERE OBJECT_ID = " & vbCrLf &
                                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
                                  "						  NAME = 'DSC_EMAIL')" & vbCrLf &
                          "        BEGIN" & vbCrLf &
             "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
             "				ADD  DSC_EMAIL VARCHAR(100) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'DSC_SITE')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  DSC_SITE VARCHAR(100) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'UF')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  UF VARCHAR(2) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'NRO_BANCO')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  NRO_BANCO NVARCHAR(4) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'DTA_ULT_ALTERACAO')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  DTA_ULT_ALTERACAO DATETIME NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'FLAG_ESTOQUE')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  FLAG_ESTOQUE VARCHAR(2) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
         "					WHERE OBJECT_ID = " & vbCrLf &
         "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FABRICANTE') AND " & vbCrLf &
         "						  NAME = 'FLAG_PEDIDO_TXT')" & vbCrLf &
         "        BEGIN" & vbCrLf &
         "			ALTER TABLE TB_FABRICANTE" & vbCrLf &
         "				ADD  FLAG_PEDIDO_TXT VARCHAR(2) NULL" & vbCrLf & vbCrLf &
         "        End" & vbCrLf &
         "End" & vbCrLf

         ' This block follows the IF/ELSE, so it runs whether the table was just created or
         ' already existed. The key is added only once, because a rerun finds TB_FABRICANTE_PK and
         ' skips the ALTER. The check searches all of sys.objects by name alone. Any object named
         ' TB_FABRICANTE_PK, on any table, suppresses the ALTER. A primary key under a different
         ' name is not detected. Adding the key requires every COD_FABRICANTE value to be non-null
         ' and unique. Both branches declare that column NOT NULL, but duplicate codes already in
         ' the table make this ALTER fail.
         _str &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FABRICANTE_PK') " & vbCrLf &
            " BEGIN " & vbCrLf &
               "      ALTER TABLE TB_FABRICANTE" & vbCrLf &
            "	         ADD CONSTRAINT TB_FABRICANTE_PK PRIMARY KEY (COD_FABRICANTE)" & vbCrLf &
            " END " & vbCrLf

      Catch ex As Exception

         ' Any exception while building yields an empty script rather than a partly built one. A
         ' caller receiving String.Empty has nothing to run.
         _str = String.Empty

      End Try

      ' Returns either the complete script or String.Empty, never a partial one.
      Return _str

   End Function

End Class
