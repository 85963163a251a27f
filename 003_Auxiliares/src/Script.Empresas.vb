Partial Public Class Script


    ''' <summary>
    ''' Returns T-SQL text that creates or upgrades TB_EMPRESAS; it does not run anything itself.
    ''' Every step is guarded by an existence check, so the same script can run again on a database
    ''' that is already current, and it then adds nothing. Callers get String.Empty instead of an
    ''' exception, so an empty result must be treated as "no script" and not sent to the server.
    ''' </summary>
    Private Shared Function Empresas() As String

        ' The Try covers the whole build, so a failure anywhere yields an empty script rather than
        ' a partial one.
        Try

            ' The create branch runs only when no table named TB_EMPRESAS is found in SYS.TABLES,
            ' and that lookup checks the name only, in any schema. COD_LOJA is the one column
            ' declared NOT NULL because the primary key added at the end of the script needs a
            ' non-null column. Columns with no NULL or NOT NULL keyword take the connection's ANSI
            ' null default, which makes them nullable under the usual SqlClient settings. Each
            ' fragment must end in a space, comma or vbCrLf so that adjacent words do not merge
            ' when the pieces are joined. The COD_TABELA_PADRAO and FLG_ESTOQUE fragments have no
            ' vbCrLf and rely on their trailing comma and space. Any column added here must also
            ' get its own guarded ALTER block in the else branch, or upgraded databases will lack
            ' it. The closing parenthesis after COD_VERSAO_COFINS ends the column list, so new
            ' columns go before it.
            Dim _Scripts As String = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') " & vbCrLf & _
                                     "BEGIN" & vbCrLf & vbCrLf & _
                                     "CREATE TABLE TB_EMPRESAS(" & vbCrLf & _
                                         "			 COD_LOJA VARCHAR(10) NOT NULL," & vbCrLf & _
                                         "			 DSC_LOJA VARCHAR(100) NULL," & vbCrLf & _
                                         "			 DTA_ULT_ALTERACAO DATETIME NULL," & vbCrLf & _
                                         "			 FLAG_EMPRESA CHAR(1) NULL," & vbCrLf & _
                                         "			 COD_GRUPO VARCHAR(2), " & vbCrLf & _
                                         "			 QTD_PARCELAS INT NULL, " & vbCrLf & _
                                         "			 DSC_RAZAO_SOCIAL VARCHAR(50)," & vbCrLf & _
                                         "			 NRO_CNPJ VARCHAR(15)," & vbCrLf & _
                                         "			 NRO_IMOVEL VARCHAR(10)," & vbCrLf & _
                                         " 			 DSC_BAIRRO VARCHAR(30)," & vbCrLf & _
                                         "			 DSC_ENDERECO VARCHAR(50)," & vbCrLf & _
                                         "			 NRO_CEP VARCHAR(8)," & vbCrLf & _
                                         " 			 DSC_MUNICIPIO VARCHAR(30)," & vbCrLf & _
                                         " 			 NRO_DDD VARCHAR(3)," & vbCrLf & _
                                         " 			 NRO_TELEFONE VARCHAR(15)," & vbCrLf & _
                                         " 			 UF VARCHAR(2)," & vbCrLf & _
                                         " 			 DSC_INSCRICAO_ESTADUAL VARCHAR(15)," & vbCrLf & _
                                         "			 DSC_EMAIL VARCHAR(50)," & vbCrLf & _
                                         "			 DSC_FANTASIA VARCHAR(50)," & vbCrLf & _
                                         "			 DSC_COMPLEMENTO VARCHAR(50), " & vbCrLf & _
                                         "          COD_RAMO VARCHAR(2), " & vbCrLf & _
                                         "          COD_VERSAO VARCHAR(10), " & vbCrLf & _
                                         "          COD_USUARIO VARCHAR(5), " & vbCrLf & _
                                         "          DTA_FATURAMENTO DATETIME, " & vbCrLf & _
                                         "          DTA_FATURAMENTO_ANTERIOR DATETIME, " & vbCrLf & _
                                         "          FLG_TROCO VARCHAR(2), " & vbCrLf & _
                                         "          FLG_CODIGO_CLIENTE VARCHAR(2), " & vbCrLf & _
                                         "          FLG_CODIGO_DEPENDENTE VARCHAR(2), " & vbCrLf & _
                                         "          FLG_COMPRA_CLIENTE VARCHAR(2), " & vbCrLf & _
                                         "          FLG_SOMA_QUANTIDADE VARCHAR(2), " & vbCrLf & _
                                         "          COD_DESCONTO_VENDEDOR DECIMAL(3,0), " & vbCrLf & _
                                         "          FLG_CONFIRMA_ORCAMENTO VARCHAR(2), " & vbCrLf & _
                                         "          FLG_SOBRE_DESCONTO VARCHAR(2), " & vbCrLf & _
                                         "          FLG_CODIGO_PRODUTO VARCHAR(2), " & vbCrLf & _
                                         "          FLG_CODIGO_FORNECEDOR VARCHAR(2), " & vbCrLf & _
                                         "          FLG_CODIGO_ORCAMENTO VARCHAR(2), " & vbCrLf & _
                                         "          FLG_CADASTRO_PRODUTO VARCHAR(2), " & vbCrLf & _
                                         "          IDE_CASAS_QUANTIDADE  INT, " & vbCrLf & _
                                         "          IDE_CASAS_VALOR	INT, " & vbCrLf & _
                                         "          FLG_MARGEM_FIXO	VARCHAR(2),	 " & vbCrLf & _
                                         "          FLG_SEM_ESTOQUE	VARCHAR(2), " & vbCrLf & _
                                         "          FLG_ARREDONDAMENTO VARCHAR(2), " & vbCrLf & _
                                         "          FLG_ACRESCIMO VARCHAR(2), " & vbCrLf & _
                                         "          PER_ACRESCIMO DECIMAL(8,4), " & vbCrLf & _
                                         "          NRO_DIAS_BACKUP	INT, " & vbCrLf & _
                                         "          NRO_DIAS_ORCAMENTO INT, " & vbCrLf & _
                                         "          PER_MAXIMO_PRECO DECIMAL(8,4), " & vbCrLf & _
                                         "          COD_TABELA_PADRAO VARCHAR(7), " & _
                                         "          FLG_COMISSAO VARCHAR(2), " & vbCrLf & _
                                         "		    SMTP_EMAIL VARCHAR(100), " & vbCrLf & _
                                         "		    PWD_EMAIL VARBINARY(50), " & vbCrLf & _
                                         "          NRO_PORTA INT, " & vbCrLf & _
                                         "          DSC_PRAZO TEXT, " & vbCrLf & _
                                         "          DSC_AVISTA TEXT, " & vbCrLf & _
                                         "          FLG_QUANTIDADE VARCHAR(2), " & vbCrLf & _
                                         "          FLG_ESTOQUE VARCHAR(2), " & _
                                         "          FLG_RECEPCAO VARCHAR(2) DEFAULT('N'), " & _
                                         "          NRO_INICIAL BIGINT DEFAULT(1), " & _
                                         "          MTS_LOJA DECIMAL(10,3), " & vbCrLf & _
                                         "          QTD_FUNCIONARIOS INT, " & vbCrLf & _
                                         "          FLG_ATUALIZA_LOJAS VARCHAR(2), " & vbCrLf & _
                                         "          FLG_PRECO VARCHAR(2), " & vbCrLf & _
                                         "          NRO_IP VARCHAR(50), " & vbCrLf & _
                                         "          DSC_BANCO VARCHAR(50), " & vbCrLf & _
                                         "          DSC_USUARIO VARCHAR(50), " & vbCrLf & _
                                         "          PWD_BANCO VARCHAR(50), " & vbCrLf & _
                                         "          COD_REGIME VARCHAR(2), " & vbCrLf & _
                                         "          NRO_LICENCA VARCHAR(50), " & vbCrLf & _
                                         "          DDD_FAX VARCHAR(3), " & vbCrLf & _
                                         "          NRO_FAX VARCHAR(9)," & vbCrLf & _
                                         "          COD_SUFRAMA VARCHAR(9), " & vbCrLf & _
                                         "          COD_PERFIL VARCHAR(2), " & vbCrLf & _
                                         "          COD_ATIVIDADE VARCHAR(2), " & vbCrLf & _
                                         "          FLG_FISCAL VARCHAR(2), " & vbCrLf & _
                                         "          DTA_SENHA DATETIME, " & vbCrLf & _
                                         "          QTD_USUARIOS INT, " & vbCrLf & _
                                         "          QTD_DIAS INT," & vbCrLf & _
                                         "          FLG_KIT VARCHAR(2) DEFAULT('S'), " & vbCrLf & _
                                         "          FLG_ORCAMENTO VARCHAR(2) DEFAULT('S'), " & vbCrLf & _
                                         "          DSC_MAQUINA VARCHAR(100), " & vbCrLf & _
                                         "          DSC_CONTATO VARCHAR(100), " & vbCrLf & _
                                         "          COD_VERSAO_COFINS VARCHAR(10)) " & vbCrLf & _
                                         "END" & vbCrLf

            ' The else branch runs only when the table already exists. Each block that follows is
            ' independent: it looks up the column by name in SYS.COLUMNS for the table's OBJECT_ID
            ' and adds it only when absent. A column that exists with a different type, length or
            ' nullability is left as it is, because only presence is checked. This block repeats
            ' the NOT NULL declaration from the create branch so that both paths describe COD_LOJA
            ' the same way.
            _Scripts += " ELSE" & vbCrLf & _
                        " BEGIN" & vbCrLf & _
                        " " & vbCrLf & _
                        "	IF Not EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND" & vbCrLf & _
                        "						  NAME = 'COD_LOJA')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('')" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' This follows the same pattern as every block in the else branch: a lookup by column
            ' name and an ADD only when the name is absent. The declared type is repeated from the
            ' CREATE list and must stay in step with it.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'DSC_LOJA')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  DSC_LOJA VARCHAR(100) NULL" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' DATETIME keeps time only to about a three-hundredth of a second. A value ending in
            ' .001 seconds is stored as .000, and one ending in .005 is stored as .007. Because
            ' the ADD has no default, DTA_ULT_ALTERACAO starts out NULL in every existing row, and
            ' code reading it must allow for that.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND" & vbCrLf & _
                        "						  NAME = 'DTA_ULT_ALTERACAO')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  DTA_ULT_ALTERACAO DATETIME NULL" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' CHAR(1) is fixed length: an empty string is stored as one space, and longer values
            ' are rejected.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND" & vbCrLf & _
                        "						  NAME = 'FLAG_EMPRESA')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  FLAG_EMPRESA CHAR(1) NULL" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' COD_GRUPO has no NULL or NOT NULL keyword, either here or in the CREATE list, so on
            ' both paths its nullability comes from the session's ANSI null default. A
            ' three-character value such as '123' does not fit VARCHAR(2), and the statement
            ' writing it fails under default settings.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'COD_GRUPO')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  COD_GRUPO VARCHAR(2)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' INT accepts whole numbers from -2147483648 to 2147483647. Nothing in the script
            ' restricts QTD_PARCELAS to positive values, so 0 or -3 are stored as given. The
            ' explicit NULL makes the added column nullable whatever the session's null default
            ' is.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'QTD_PARCELAS')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  QTD_PARCELAS INT NULL" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' Unlike the blocks above, this ADD has no NULL keyword. With ANSI null default ON,
            ' the column is nullable and is added to a populated table without trouble. With that
            ' default OFF, it would be NOT NULL, and SQL Server refuses to add a NOT NULL column
            ' with no default to a table that already holds rows.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND" & vbCrLf & _
                        "						  NAME = 'DSC_RAZAO_SOCIAL')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  DSC_RAZAO_SOCIAL VARCHAR(50)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' VARCHAR(15) rejects longer values with a truncation error rather than cutting them.
            ' The length here and in the CREATE list must match, or fresh and upgraded databases
            ' accept different inputs.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'NRO_CNPJ')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  NRO_CNPJ VARCHAR(15)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' The blank line after BEGIN only changes the layout. Because NRO_IMOVEL is
            ' VARCHAR(10) and not a number, leading zeros and letters are kept, so '012A' is
            ' stored unchanged. Sorting is by text, so '10' sorts before '9'.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND" & vbCrLf & _
                        "						  NAME = 'NRO_IMOVEL')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  NRO_IMOVEL VARCHAR(10)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' The single space after ADD and the trailing space before the line break are
            ' whitespace only. DSC_BAIRRO is VARCHAR(30) on both paths. Under default
            ' ANSI_WARNINGS, a thirty-one-character value makes the write fail and is not
            ' shortened.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND" & vbCrLf & _
                        "						  NAME = 'DSC_BAIRRO')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD DSC_BAIRRO VARCHAR(30) " & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' No COLLATE is given, so DSC_ENDERECO uses the database default collation. VARCHAR
            ' stores characters in that collation's code page, and a character outside it can be
            ' replaced, for example by a question mark. The 50 limit counts these single-byte
            ' characters.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'DSC_ENDERECO')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  DSC_ENDERECO VARCHAR(50)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' NRO_CEP holds at most 8 characters. An eight-digit value fits, but the same digits
            ' with a hyphen make nine characters, and that write fails. Because the column is
            ' text, leading zeros survive.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'NRO_CEP')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  NRO_CEP VARCHAR(8)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' Each block runs its own subquery on SYS.TABLES, so the lookup is evaluated again for
            ' every column. The subquery is scalar. If two schemas each held a table named
            ' TB_EMPRESAS, it would return two rows and SQL Server would raise an error, so the
            ' script depends on that name being unique in the database.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND" & vbCrLf & _
                        "						  NAME = 'DSC_MUNICIPIO')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  DSC_MUNICIPIO VARCHAR(30)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' As VARCHAR(3), a code such as '011' keeps its leading zero, whereas an INT column
            ' would turn it into 11. DDD_FAX, further down, is declared with the same width.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'NRO_DDD')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  NRO_DDD VARCHAR(3)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' The extra indentation before End has no effect on the statement.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'NRO_TELEFONE')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  NRO_TELEFONE VARCHAR(15)" & vbCrLf & vbCrLf & _
                        "         End" & vbCrLf

            ' Comparisons on UF follow the column collation. Under a case-insensitive collation,
            ' 'ab' and 'AB' compare equal, while a case-sensitive collation keeps them apart. The
            ' two-character limit is the same on both paths.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'UF')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  UF VARCHAR(2)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' DSC_INSCRICAO_ESTADUAL, NRO_CNPJ and NRO_TELEFONE are all VARCHAR(15). Each width is
            ' written separately, so changing one does not change the others. Because only
            ' presence is checked, it also does not resize a column that already exists.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND" & vbCrLf & _
                        "						  NAME = 'DSC_INSCRICAO_ESTADUAL')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  DSC_INSCRICAO_ESTADUAL VARCHAR(15)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' DSC_EMAIL allows 50 characters, while SMTP_EMAIL, added later, allows 100. The two
            ' columns are independent, and nothing in this script copies a value from one to the
            ' other.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'DSC_EMAIL')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  DSC_EMAIL VARCHAR(50)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' The tab between ADD and the column name is whitespace only. The IF line here has no
            ' trailing space, and the next fragment starts with tabs, so only the vbCrLf keeps
            ' SYS.COLUMNS and WHERE apart. That is why every fragment keeps its line break.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        "						  NAME = 'DSC_FANTASIA')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  	DSC_FANTASIA VARCHAR(50)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' DSC_COMPLEMENTO is the last block written with leading tabs and mixed-case End. A
            ' column that is already present is skipped with no message. The returned text
            ' therefore never reports which columns a given run actually added.
            _Scripts += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        "					WHERE OBJECT_ID = " & vbCrLf & _
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND" & vbCrLf & _
                        "						  NAME = 'DSC_COMPLEMENTO')" & vbCrLf & _
                        "        BEGIN" & vbCrLf & _
                        "			ALTER TABLE TB_EMPRESAS" & vbCrLf & _
                        "				ADD  DSC_COMPLEMENTO VARCHAR(50)" & vbCrLf & vbCrLf & _
                        "        End" & vbCrLf

            ' From here on the blocks use different spacing and write END in upper case. T-SQL
            ' ignores whitespace and keyword case, so these blocks behave exactly like the ones
            ' above.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'COD_RAMO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  COD_RAMO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' The lookup is an exact match on NAME. COD_VERSAO and COD_VERSAO_COFINS, which is
            ' added at the end, are therefore tested separately, and neither one hides the other.
            ' This block's END is indented differently from its neighbours, which has no effect.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'COD_VERSAO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  COD_VERSAO VARCHAR(10) " & vbCrLf & _
                        "     END " & vbCrLf
            ' COD_USUARIO takes at most five characters, so a value such as '123456' fails on
            ' write. No foreign key or check is declared, so any text up to five characters is
            ' accepted.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'COD_USUARIO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  COD_USUARIO VARCHAR(5) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' With no NULL keyword and no default, DTA_FATURAMENTO follows the session's ANSI null
            ' default. Existing rows read NULL after the column is added, so code that does date
            ' arithmetic on it must handle NULL first.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'DTA_FATURAMENTO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  DTA_FATURAMENTO DATETIME " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' DTA_FATURAMENTO_ANTERIOR is a separate DATETIME, and the script does not link it to
            ' DTA_FATURAMENTO. No constraint requires it to be the earlier of the two, so any pair
            ' of values is stored as written.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'DTA_FATURAMENTO_ANTERIOR') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  DTA_FATURAMENTO_ANTERIOR DATETIME " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' From here on, the flag columns are VARCHAR(2) with no CHECK constraint. The database
            ' accepts any value of up to two characters, including an empty string, which is
            ' distinct from NULL.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_TROCO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_TROCO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' EXISTS ignores its select list, so SELECT * inside the test costs no more than
            ' naming one column. The branch depends only on whether SYS.COLUMNS has a row for this
            ' name in the table.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_CODIGO_CLIENTE') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_CODIGO_CLIENTE VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' The batch has no transaction or TRY...CATCH of its own. In autocommit mode each
            ' ALTER commits by itself, so if a later block fails, columns added by earlier blocks,
            ' such as this one, stay in the table.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_CODIGO_DEPENDENTE') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_CODIGO_DEPENDENTE VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' ALTER TABLE names TB_EMPRESAS without a schema, so the name is resolved through the
            ' executing user's default schema. The guard, by contrast, looks for the name in every
            ' schema. The two refer to the same table only when the table is in that default
            ' schema.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_COMPRA_CLIENTE') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_COMPRA_CLIENTE VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' The NAME test against SYS.COLUMNS is compared under the database collation. With a
            ' case-insensitive collation, a column spelled in lower case also counts as present,
            ' and the ADD is skipped.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_SOMA_QUANTIDADE') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_SOMA_QUANTIDADE VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' DECIMAL(3,0) stores whole numbers from -999 to 999. A value such as 12.5 is rounded
            ' to 13 on conversion, and 1000 raises an arithmetic overflow error.
            _Scripts += " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'COD_DESCONTO_VENDEDOR') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  COD_DESCONTO_VENDEDOR DECIMAL(3,0) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' Adding a nullable column with no default needs no value for existing rows. Those
            ' rows simply read NULL, and no stored data is rewritten to fill the new column.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_CONFIRMA_ORCAMENTO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_CONFIRMA_ORCAMENTO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' Each IF controls only the BEGIN...END block that follows it, and the next IF is a
            ' new statement. Skipping FLG_SOBRE_DESCONTO because it already exists therefore has
            ' no effect on the blocks after it.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_SOBRE_DESCONTO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_SOBRE_DESCONTO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' In = comparisons SQL Server pads the shorter value with spaces, so 'S ' and 'S'
            ' compare equal. LEN ignores trailing spaces, but DATALENGTH counts them, giving 1 and
            ' 2 respectively for these two values.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_CODIGO_PRODUTO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_CODIGO_PRODUTO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' While it runs, ALTER TABLE takes a schema modification lock on TB_EMPRESAS. It
            ' therefore waits for open transactions that hold locks on the table, and other
            ' sessions' queries on the table wait for it.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_CODIGO_FORNECEDOR') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_CODIGO_FORNECEDOR VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' An empty string and NULL are different values in this column. WHERE
            ' FLG_CODIGO_ORCAMENTO = '' does not match NULL rows, and every row that existed
            ' before this upgrade starts as NULL.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_CODIGO_ORCAMENTO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_CODIGO_ORCAMENTO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' The name in the guard is a string literal, and the name after ADD is an identifier,
            ' so a rename must change both. If they differed, the guard would keep finding its
            ' name absent, and on a second run the ADD would fail because the column name already
            ' exists.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_CADASTRO_PRODUTO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_CADASTRO_PRODUTO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' The two spaces between the column name and INT are whitespace only. INT has no range
            ' check here, so negative values are stored as given, and existing rows start NULL.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'IDE_CASAS_QUANTIDADE') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  IDE_CASAS_QUANTIDADE  INT " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' Through SqlClient, an INT column is read as Int32, and a NULL is read as
            ' DBNull.Value. Callers must test for DBNull before converting, because rows that
            ' existed before this column was added return NULL.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'IDE_CASAS_VALOR') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  IDE_CASAS_VALOR	INT " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' In the CREATE list, FLG_MARGEM_FIXO is written with a tab and a trailing tab after
            ' its comma, while this ADD uses single spaces. Whitespace does not count in T-SQL, so
            ' both paths declare the same VARCHAR(2).
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_MARGEM_FIXO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_MARGEM_FIXO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' FLG_SEM_ESTOQUE and FLG_ESTOQUE, added further down, are different names under the
            ' exact-match test. Finding one does not cause the other to be skipped.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_SEM_ESTOQUE') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_SEM_ESTOQUE VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' None of the added columns gets an index. The only index the script can produce is
            ' the one behind the primary key on COD_LOJA, so filters on FLG_ARREDONDAMENTO read
            ' the table rather than an index.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_ARREDONDAMENTO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_ARREDONDAMENTO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' No constraint ties FLG_ACRESCIMO to PER_ACRESCIMO, which comes next. Either column
            ' can be NULL or filled independently, and any link between them has to be enforced by
            ' the code that writes them.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_ACRESCIMO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_ACRESCIMO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' DECIMAL(8,4) allows four digits before the point and four after, so the largest
            ' value is 9999.9999. For example, 12.34567 is stored as 12.3457, and 10000 overflows.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'PER_ACRESCIMO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  PER_ACRESCIMO DECIMAL(8,4) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' NRO_DIAS_BACKUP is a plain INT with no default, so existing rows read NULL, not 0.
            ' Arithmetic with NULL yields NULL: for example, 7 + NULL is NULL, so calculations
            ' need ISNULL or a check first.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'NRO_DIAS_BACKUP') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  NRO_DIAS_BACKUP INT " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' INT and the VB Integer type are both 32-bit signed, so values move between them
            ' without loss. A VB Long above 2147483647 written to NRO_DIAS_ORCAMENTO overflows on
            ' the server.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'NRO_DIAS_ORCAMENTO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  NRO_DIAS_ORCAMENTO INT " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' Same precision as PER_ACRESCIMO: the range is up to 9999.9999 with four decimal
            ' places. If one of these definitions changes, the CREATE list must change to match.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'PER_MAXIMO_PRECO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  PER_MAXIMO_PRECO DECIMAL(8,4) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' The CREATE list gives this column the same VARCHAR(7) width. The upgrade path only
            ' adds the column when it is missing, so changing the width here alone has no effect
            ' on existing tables.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'COD_TABELA_PADRAO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  COD_TABELA_PADRAO VARCHAR(7) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' Adding a column requires ALTER permission on TB_EMPRESAS. Without it, each ADD
            ' fails, even though the existence checks against the catalog views can still run.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_COMISSAO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_COMISSAO VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' The order of the ALTER blocks sets the ordinal position of columns added on upgrade.
            ' That order differs from the CREATE list: FLG_QUANTIDADE comes before SMTP_EMAIL here
            ' but after DSC_AVISTA there. Column position can therefore differ between fresh and
            ' upgraded tables, and only column names are the same in both.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_QUANTIDADE') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_QUANTIDADE VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' FLG_ESTOQUE is added directly after FLG_QUANTIDADE. The CREATE list also puts these
            ' two side by side, so when both are missing their relative order matches on both
            ' paths.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_ESTOQUE') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_ESTOQUE VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' SMTP_EMAIL is plain VARCHAR(100) text, and nothing checks its format. Here it comes
            ' after FLG_ESTOQUE and before PWD_EMAIL and NRO_PORTA, the same relative order as in
            ' the CREATE list.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'SMTP_EMAIL') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  SMTP_EMAIL VARCHAR(100) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' VARBINARY(50) holds raw bytes, not text. Values longer than 50 bytes are rejected on
            ' insert or update, and readers receive a byte array. The CREATE list declares the
            ' same type and length, and both must stay equal.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'PWD_EMAIL') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  PWD_EMAIL VARBINARY(50) " & vbCrLf & _
                        " 	  END " & vbCrLf
            ' INT has no range narrower than its own, so NRO_PORTA accepts 70000 or -1 without
            ' error. Any limit on its values has to be checked by the code that writes the column.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'NRO_PORTA') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  NRO_PORTA INT " & vbCrLf & _
                        " 	  END " & vbCrLf
            ' TEXT columns cannot be compared with = or used in ORDER BY or GROUP BY. Filters on
            ' this column have to use LIKE or IS NULL. The CREATE list declares the same type.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'DSC_PRAZO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  DSC_PRAZO TEXT " & vbCrLf & _
                        " 	  END " & vbCrLf
            ' Same TEXT rules as DSC_PRAZO apply to DSC_AVISTA.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'DSC_AVISTA') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  DSC_AVISTA TEXT " & vbCrLf & _
                        " 	  END " & vbCrLf
            ' On an existing table, ADD with DEFAULT on a nullable column leaves the existing rows
            ' NULL. Only later inserts that omit FLG_RECEPCAO receive 'N'. The fresh-table path
            ' behaves the same for new rows, so readers of this column must allow for NULL as well
            ' as 'N'. The default constraint gets a name generated by SQL Server, so dropping or
            ' changing it means looking that name up first.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_RECEPCAO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_RECEPCAO VARCHAR(2) DEFAULT('N')" & vbCrLf & _
                        " 	  END " & vbCrLf
            ' As with FLG_RECEPCAO, existing rows get NULL and only new inserts that omit
            ' NRO_INICIAL receive 1. BIGINT holds values up to 9223372036854775807.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'NRO_INICIAL') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  NRO_INICIAL BIGINT DEFAULT(1)" & vbCrLf & _
                        " 	   END " & vbCrLf
            ' DECIMAL(10,3) keeps three decimals and seven integer digits, so the largest value is
            ' 9999999.999. For example, 250.5 is stored as 250.500.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'MTS_LOJA') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  MTS_LOJA DECIMAL(10,3)" & vbCrLf & _
                        " 	   END " & vbCrLf
            ' The INT fragment here has no trailing space, and the vbCrLf alone separates the type
            ' from the END on the next line. That works because a line break counts as whitespace
            ' in T-SQL.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'QTD_FUNCIONARIOS') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  QTD_FUNCIONARIOS INT" & vbCrLf & _
                        " 	   END " & vbCrLf
            ' ALTER TABLE ADD in SQL Server always appends the column at the end; there is no
            ' clause to place it after a chosen column. Putting FLG_ATUALIZA_LOJAS elsewhere would
            ' mean rebuilding the table.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_ATUALIZA_LOJAS') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_ATUALIZA_LOJAS VARCHAR(2)" & vbCrLf & _
                        " 	   END " & vbCrLf
            ' If someone drops FLG_PRECO by hand, the next run sees it missing and adds it again,
            ' empty, with every row NULL. The values it held before the drop are not restored.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_PRECO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  FLG_PRECO VARCHAR(2)" & vbCrLf & _
                        " 	   END " & vbCrLf
            ' NRO_IP is stored as text and its format is not checked. Fifty characters is enough
            ' for any dotted IPv4 address and for the usual textual form of an IPv6 address.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'NRO_IP') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD NRO_IP VARCHAR(50) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' NRO_IP, DSC_BANCO, DSC_USUARIO and PWD_BANCO are added in the same order as they
            ' appear in the CREATE list. For this group, the ordinal positions agree on both paths
            ' when all four are missing.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'DSC_BANCO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD  DSC_BANCO VARCHAR(50) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' DSC_USUARIO is VARCHAR(50) and is separate from the five-character COD_USUARIO. The
            ' script neither relates the two nor fills one from the other.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'DSC_USUARIO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD DSC_USUARIO VARCHAR(50) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' PWD_BANCO is VARCHAR, so it is read as a String, unlike PWD_EMAIL, which is
            ' VARBINARY and is read as a byte array. Code writing to both must pass different
            ' parameter types.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'PWD_BANCO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD PWD_BANCO VARCHAR(50) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' COD_REGIME is VARCHAR(2) with no default, so existing rows read NULL. A
            ' three-character value fails on write under default settings.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'COD_REGIME') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD COD_REGIME VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' NRO_LICENCA is stored as text, not as a number, so leading zeros and separators are
            ' kept exactly as written, up to 50 characters.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'NRO_LICENCA') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD NRO_LICENCA VARCHAR(50) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' DDD_FAX has the same VARCHAR(3) width as NRO_DDD. A value that fits one fits the
            ' other, and leading zeros are kept in both.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'DDD_FAX') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD DDD_FAX VARCHAR(3) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' NRO_FAX allows only 9 characters, while NRO_TELEFONE allows 15. A ten-character
            ' number fits the telephone column but makes a write to NRO_FAX fail.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'NRO_FAX') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD NRO_FAX VARCHAR(9) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' COD_SUFRAMA is VARCHAR(9) with no default or check. Existing rows start NULL, and
            ' any text of up to nine characters is accepted.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'COD_SUFRAMA') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD COD_SUFRAMA VARCHAR(9) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' COD_ATIVIDADE is added before COD_PERFIL here, while the CREATE list has COD_PERFIL
            ' first. This is another place where column position differs between fresh and
            ' upgraded tables.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'COD_ATIVIDADE') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD COD_ATIVIDADE VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' COD_PERFIL is VARCHAR(2) on both paths. Because its block follows COD_ATIVIDADE, an
            ' upgrade that adds both gives it the later ordinal position of the two.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'COD_PERFIL') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD COD_PERFIL VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' FLG_FISCAL follows the same rules as the other flag columns: VARCHAR(2), no default,
            ' and NULL in every existing row after it is added.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_FISCAL') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD FLG_FISCAL VARCHAR(2) " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' DTA_SENHA is read through SqlClient as a DateTime. Date.MinValue lies below the
            ' DATETIME range, so writing it raises an error, and a missing value has to be sent as
            ' DBNull instead.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'DTA_SENHA') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD DTA_SENHA DATETIME " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' QTD_USUARIOS is a plain INT with no default and no range limit. Existing rows read
            ' NULL, and 0 or negative values are stored as given.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'QTD_USUARIOS') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD QTD_USUARIOS INT " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' In the CREATE list, QTD_DIAS is followed by a comma and vbCrLf with no space, and
            ' here the type is followed by a space. Both forms parse the same, and the column is
            ' INT on both paths.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'QTD_DIAS') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD QTD_DIAS INT " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' Existing rows keep NULL; only rows inserted later without FLG_KIT get 'S'. Code
            ' reading this flag has to handle NULL on upgraded tables.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_KIT') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD FLG_KIT VARCHAR(2) DEFAULT('S') " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' Same rule as FLG_KIT: the default 'S' applies only to inserts made after the column
            ' exists, and existing rows stay NULL.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'FLG_ORCAMENTO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD FLG_ORCAMENTO VARCHAR(2) DEFAULT('S') " & vbCrLf & _
                        " 	   END " & vbCrLf
            ' DSC_MAQUINA is VARCHAR(100), twice the width of most descriptive columns here. A
            ' value over 100 characters makes the write fail, and existing rows start NULL.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'DSC_MAQUINA') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD DSC_MAQUINA VARCHAR(100)" & vbCrLf & _
                        " 	   END " & vbCrLf
            ' DSC_CONTATO shares the VARCHAR(100) width of DSC_MAQUINA. Its block ends directly in
            ' vbCrLf with no trailing space, and the line break still separates it from END.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'DSC_CONTATO') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD DSC_CONTATO VARCHAR(100)" & vbCrLf & _
                        " 	   END " & vbCrLf
            ' This is the last guarded column. New blocks for further columns go after this one
            ' and before the closing END appended below.
            _Scripts += " 	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                        " 					WHERE OBJECT_ID =  " & vbCrLf & _
                        " 						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS') AND " & vbCrLf & _
                        " 						  NAME = 'COD_VERSAO_COFINS') " & vbCrLf & _
                        "     BEGIN " & vbCrLf & _
                        " 			ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                        " 				ADD COD_VERSAO_COFINS VARCHAR(10)" & vbCrLf & _
                        " 	   END " & vbCrLf

            ' This closes the BEGIN opened with ELSE. Every guarded ALTER block must be appended
            ' before this line, because anything after it runs for newly created tables as well.
            _Scripts += " " & vbCrLf & _
                " END" & vbCrLf

            ' This step sits outside the IF/ELSE, so it runs both after a fresh CREATE and after
            ' an upgrade. The guard matches any object in the database named TB_EMPRESAS_PK, not
            ' just a constraint on this table, so an object with that name elsewhere makes the
            ' script skip the key. The ALTER succeeds only when COD_LOJA holds no NULLs and no
            ' duplicate values and the table has no other primary key. For example, two rows with
            ' COD_LOJA '001' make this statement fail at run time.
            _Scripts += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_EMPRESAS_PK') " & vbCrLf & _
                " BEGIN " & vbCrLf & _
                "     ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                "	      ADD CONSTRAINT TB_EMPRESAS_PK PRIMARY KEY (COD_LOJA)" & vbCrLf & _
                " END " & vbCrLf

            ' The result is one string with CRLF line breaks and no GO separators. Sent as a
            ' single command, it runs as one batch.
            Return _Scripts

        Catch ex As Exception
            ' Any exception raised while building the text is discarded here, and its message is
            ' not kept.
            Return String.Empty
        End Try

    End Function

End Class
