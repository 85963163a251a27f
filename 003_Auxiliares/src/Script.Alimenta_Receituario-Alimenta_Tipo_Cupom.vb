' Builds T-SQL text that seeds lookup tables with fixed reference rows; each Alimenta_ function
' only returns a script fragment and opens no connection. Alimenta_Tabelas concatenates many
' fragments, in a fixed order, into one script whose statements run top to bottom when executed.
' The fragments use two guards: a per-code IF NOT EXISTS that adds only missing rows, and a
' whole-table COUNT(*) = 0 check that seeds a table only when it is empty. Neither guard updates a
' row that already exists, so a second run adds nothing for codes already present. Most builders
' catch exceptions and return an empty string instead.
Partial Public Class Script
    ''' <summary>
    ''' Returns five independent guarded inserts into TB_RECEITUARIO, codes '01' to '05'. Each code
    ''' gets its own IF NOT EXISTS test, so the fragment can run against a table in any state.
    ''' Example: if '01' and '03' already exist, executing it inserts only '02', '04' and '05'. An
    ''' existing row keeps its old description and date even if the text here changes.
    ''' </summary>
    Public Shared Function Alimenta_Receituario() As String
        Try
        Dim sSQL As String
            ' The EXISTS test matches on the code alone, so a row with that code but another
            ' description still counts as present and is left untouched.
            sSQL = " IF NOT EXISTS (SELECT COD_RECEITUARIO FROM TB_RECEITUARIO WHERE COD_RECEITUARIO = '01') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 			INSERT INTO TB_RECEITUARIO( " & vbCrLf
            sSQL &= " 						COD_RECEITUARIO, " & vbCrLf
            sSQL &= " 						DSC_RECEITUARIO, " & vbCrLf
            sSQL &= " 						DTA_ULT_ALTERACAO) " & vbCrLf
            sSQL &= " 						VALUES( " & vbCrLf
            sSQL &= " 						'01', " & vbCrLf
            sSQL &= " 						'Branca 2 Vias', " & vbCrLf
            ' GETDATE() is evaluated by the server when the INSERT runs, not when this string is
            ' built, so every seeded row carries the execution time.
            sSQL &= " 						GETDATE()) " & vbCrLf
            ' BEGIN/END scopes the INSERT to this IF; without them only the first statement after
            ' the IF would be conditional, which here is the same single INSERT, but the block
            ' keeps the pattern safe if more statements are added.
            sSQL &= " END " & vbCrLf

            ' Same pattern as above; each block is tested on its own, so one missing code never
            ' blocks another.
            sSQL &= " IF NOT EXISTS (SELECT COD_RECEITUARIO FROM TB_RECEITUARIO WHERE COD_RECEITUARIO = '02') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 			INSERT INTO TB_RECEITUARIO( " & vbCrLf
            sSQL &= " 						COD_RECEITUARIO, " & vbCrLf
            sSQL &= " 						DSC_RECEITUARIO, " & vbCrLf
            sSQL &= " 						DTA_ULT_ALTERACAO) " & vbCrLf
            sSQL &= " 						VALUES( " & vbCrLf
            sSQL &= " 						'02', " & vbCrLf
            sSQL &= " 						'Notif. B (Azul)', " & vbCrLf
            sSQL &= " 						GETDATE()) " & vbCrLf
            sSQL &= " END " & vbCrLf

            sSQL &= " IF NOT EXISTS (SELECT COD_RECEITUARIO FROM TB_RECEITUARIO WHERE COD_RECEITUARIO = '03') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 			INSERT INTO TB_RECEITUARIO( " & vbCrLf
            sSQL &= " 						COD_RECEITUARIO, " & vbCrLf
            sSQL &= " 						DSC_RECEITUARIO, " & vbCrLf
            sSQL &= " 						DTA_ULT_ALTERACAO) " & vbCrLf
            sSQL &= " 						VALUES( " & vbCrLf
            sSQL &= " 						'03', " & vbCrLf
            sSQL &= " 						'Especial (Branca)', " & vbCrLf
            sSQL &= " 						GETDATE()) " & vbCrLf
            sSQL &= " END " & vbCrLf

            sSQL &= " IF NOT EXISTS (SELECT COD_RECEITUARIO FROM TB_RECEITUARIO WHERE COD_RECEITUARIO = '04') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 			INSERT INTO TB_RECEITUARIO( " & vbCrLf
            sSQL &= " 						COD_RECEITUARIO, " & vbCrLf
            sSQL &= " 						DSC_RECEITUARIO, " & vbCrLf
            sSQL &= " 						DTA_ULT_ALTERACAO) " & vbCrLf
            sSQL &= " 						VALUES( " & vbCrLf
            sSQL &= " 						'04', " & vbCrLf
            sSQL &= " 						'Notif. A (Amarela)', " & vbCrLf
            sSQL &= " 						GETDATE()) " & vbCrLf
            sSQL &= " END " & vbCrLf

            ' A new prescription type is added by appending another block in this shape with a new
            ' code; no other block has to change.
            sSQL &= " IF NOT EXISTS (SELECT COD_RECEITUARIO FROM TB_RECEITUARIO WHERE COD_RECEITUARIO = '05') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 			INSERT INTO TB_RECEITUARIO( " & vbCrLf
            sSQL &= " 						COD_RECEITUARIO, " & vbCrLf
            sSQL &= " 						DSC_RECEITUARIO, " & vbCrLf
            sSQL &= " 						DTA_ULT_ALTERACAO) " & vbCrLf
            sSQL &= " 						VALUES( " & vbCrLf
            sSQL &= " 						'05', " & vbCrLf
            sSQL &= " 						'AntiMicrobianos', " & vbCrLf
            sSQL &= " 						GETDATE()) " & vbCrLf
            sSQL &= " END " & vbCrLf


            ' Every block ends with vbCrLf, so the returned text can be appended directly after or
            ' before another fragment without merging tokens.
            Return sSQL
        Catch ex As Exception
            ' On any exception the fragment becomes empty, so Alimenta_Tabelas silently seeds
            ' nothing for this table rather than failing the whole script.
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns the TB_SITUACAO seed, made of two parts with different guards. The first ten codes,
    ''' '000' to '090', are inserted together only when the table has no rows at all. The six codes
    ''' '101', '102', '300', '400', '500' and '900' each have their own IF NOT EXISTS test. On an
    ''' empty table the result is sixteen rows.
    ''' </summary>
    Public Shared Function Alimenta_Situacao() As String
        Try
            dim sSql as String
            ' All-or-nothing guard: with any row present, even one inserted by the later blocks of
            ' this same fragment on an earlier run, none of the ten inserts inside this BEGIN/END
            ' run. Example: a table holding only '101' has COUNT(*) = 1, so '000' to '090' are
            ' skipped, and the remaining blocks add '102', '300', '400', '500' and '900'.
            sSql = "IF ((SELECT COUNT(*) FROM TB_SITUACAO) = 0) " & vbcrlf
            sSql &= "BEGIN " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'000',  " & vbcrlf
            sSql &= "		'TRIBUTADA INTEGRAL',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            ' The blank line only separates statements for readability; T-SQL needs no terminator
            ' between these INSERTs.
            sSql &= " " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'010',  " & vbcrlf
            sSql &= "		'TRIBUTADA C/ SUBST.',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            sSql &= " " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'020',  " & vbcrlf
            sSql &= "		'REDUÇÃO DE BASE',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            sSql &= " " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'030',  " & vbcrlf
            sSql &= "		'ISENTA C/ SUBST.',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            sSql &= " " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'040',  " & vbcrlf
            sSql &= "		'ISENTA',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            sSql &= " " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'041',  " & vbcrlf
            ' Descriptions are not unique in this seed: '041' and '400' both receive 'NÃO
            ' TRIBUTADA', so code, not text, identifies a row.
            sSql &= "		'NÃO TRIBUTADA',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            sSql &= " " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'050',  " & vbcrlf
            sSql &= "		'SUSPENSÃO',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            sSql &= " " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'051',  " & vbcrlf
            sSql &= "		'DIFERIMENTO',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            sSql &= " " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'060',  " & vbcrlf
            sSql &= "		'SUBST. TRIBUTÁRIA',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            sSql &= " " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'070',  " & vbcrlf
            sSql &= "		'REDUÇÃO C/ SUBST.',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            sSql &= " " & vbcrlf
            sSql &= "		INSERT INTO TB_SITUACAO(" & vbcrlf
            sSql &= "		COD_SITUACAO,  " & vbcrlf
            sSql &= "		DSC_SITUACAO, " & vbcrlf
            sSql &= "      DTA_ULT_ALTERACAO )" & vbcrlf
            sSql &= "		VALUES( " & vbcrlf
            sSql &= "		'090',  " & vbcrlf
            sSql &= "		'OUTRAS',  " & vbcrlf
            sSql &= "       GETDATE()) " & vbcrlf
            ' Closes the whole-table block; everything above runs as one conditional group under
            ' the single COUNT(*) test.
            sSql &= "END " & vbcrlf

            ' These per-code blocks must stay after the COUNT(*) block: if they came first, on an
            ' empty table they would insert rows before the count runs, the count would no longer
            ' be zero, and the ten base codes would never be seeded.
            sSql &= " IF NOT EXISTS(SELECT COD_SITUACAO FROM TB_SITUACAO WHERE COD_SITUACAO = '101') " & vbCrLf
            ' sSQL and sSql are the same variable because Visual Basic identifiers are
            ' case-insensitive, so the mixed spelling appends to one string.
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		 INSERT INTO TB_SITUACAO( " & vbCrLf
            sSQL &= "                      COD_SITUACAO, " & vbCrLf
            sSQL &= "                      DSC_SITUACAO, " & vbCrLf
            sSQL &= "                      DTA_ULT_ALTERACAO )" & vbCrLf
            sSQL &= "                      VALUES( " & vbCrLf
            sSQL &= "                      '101', " & vbCrLf
            sSQL &= "                      'TRIB. COM PERMISSÃO', " & vbCrLf
            sSQL &= "                       GETDATE()) " & vbCrLf
            sSQL &= " END " & vbCrLf
            sSQL &= "  " & vbCrLf

            sSql &= " IF NOT EXISTS(SELECT COD_SITUACAO FROM TB_SITUACAO WHERE COD_SITUACAO = '102') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		 INSERT INTO TB_SITUACAO( " & vbCrLf
            sSQL &= "                      COD_SITUACAO, " & vbCrLf
            sSQL &= "                      DSC_SITUACAO, " & vbCrLf
            sSQL &= "                      DTA_ULT_ALTERACAO )" & vbCrLf
            sSQL &= "                      VALUES( " & vbCrLf
            sSQL &= "                      '102', " & vbCrLf
            sSQL &= "                      'TRIB. SEM PERMISSÃO', " & vbCrLf
            sSQL &= "                      GETDATE()) " & vbCrLf
            sSQL &= " END " & vbCrLf
            sSQL &= "  " & vbCrLf

            sSql &= " IF NOT EXISTS(SELECT COD_SITUACAO FROM TB_SITUACAO WHERE COD_SITUACAO = '300') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		 INSERT INTO TB_SITUACAO( " & vbCrLf
            sSQL &= "                      COD_SITUACAO, " & vbCrLf
            sSQL &= "                      DSC_SITUACAO, " & vbCrLf
            sSQL &= "                      DTA_ULT_ALTERACAO )" & vbCrLf
            sSQL &= "                      VALUES( " & vbCrLf
            sSQL &= "                      '300', " & vbCrLf
            sSQL &= "                      'IMUNE', " & vbCrLf
            sSQL &= "                      GETDATE()) " & vbCrLf
            sSQL &= " END " & vbCrLf

            sSql &= " IF NOT EXISTS(SELECT COD_SITUACAO FROM TB_SITUACAO WHERE COD_SITUACAO = '400') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		 INSERT INTO TB_SITUACAO( " & vbCrLf
            sSQL &= "                      COD_SITUACAO, " & vbCrLf
            sSQL &= "                      DSC_SITUACAO, " & vbCrLf
            sSQL &= "                      DTA_ULT_ALTERACAO )" & vbCrLf
            sSQL &= "                      VALUES( " & vbCrLf
            sSQL &= "                      '400', " & vbCrLf
            ' Same description as '041' above, but under a different code, so both rows coexist.
            sSQL &= "                      'NÃO TRIBUTADA', " & vbCrLf
            sSQL &= "                      GETDATE()) " & vbCrLf
            sSQL &= " END " & vbCrLf
            sSQL &= "  " & vbCrLf

            sSQL &= " IF NOT EXISTS(SELECT COD_SITUACAO FROM TB_SITUACAO WHERE COD_SITUACAO = '500') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		 INSERT INTO TB_SITUACAO( " & vbCrLf
            sSQL &= "                      COD_SITUACAO, " & vbCrLf
            sSQL &= "                      DSC_SITUACAO, " & vbCrLf
            sSQL &= "                      DTA_ULT_ALTERACAO )" & vbCrLf
            sSQL &= "                      VALUES( " & vbCrLf
            sSQL &= "                      '500', " & vbCrLf
            sSQL &= "                      'ICMS COBRADO', " & vbCrLf
            sSQL &= "                      GETDATE()) " & vbCrLf
            sSQL &= " END " & vbCrLf
            sSQL &= "  " & vbCrLf

            sSQL &= " IF NOT EXISTS(SELECT COD_SITUACAO FROM TB_SITUACAO WHERE COD_SITUACAO = '900') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		 INSERT INTO TB_SITUACAO( " & vbCrLf
            sSQL &= "                      COD_SITUACAO, " & vbCrLf
            sSQL &= "                      DSC_SITUACAO, " & vbCrLf
            sSQL &= "                      DTA_ULT_ALTERACAO )" & vbCrLf
            sSQL &= "                      VALUES( " & vbCrLf
            sSQL &= "                      '900', " & vbCrLf
            sSQL &= "                      'OUTROS', " & vbCrLf
            sSQL &= "                      GETDATE()) " & vbCrLf
            sSQL &= " END " & vbCrLf

            ' The string holds both the whole-table block and the six guarded blocks, always in
            ' that order.
            Return sSql
        Catch ex As Exception
            ' A failure yields an empty fragment, which leaves TB_SITUACAO unseeded when
            ' concatenated into Alimenta_Tabelas.
            Return string.empty
        End Try
    End Function
    ''' <summary>
    ''' Concatenates the fragments of many seeding builders into one script, in the listed order,
    ''' which is also the order the statements run. A builder that returns an empty string just
    ''' contributes nothing. Alimenta_Tef is not appended here, so its rows are not part of this
    ''' script.
    ''' </summary>
    Public Shared Function Alimenta_Tabelas() As String
        Try
            ' Starting from String.Empty rather than Nothing keeps the first &= a plain append of
            ' the first fragment.
            Dim sSql As String = String.Empty
            ' Fragments run in this sequence; a table whose seed rows refer to another table's
            ' codes needs its builder placed after that table's builder.
            sSql &= Alimenta_Ocorrencia_Estoque()
            sSql &= Alimenta_Tipo_Ocorrencia()
            sSql &= Alimenta_Uf()
            sSql &= Alimenta_Unidade()
            sSql &= Alimenta_Tipo_Fabricante()
            sSql &= Alimenta_Tipo_Produto()
            sSql &= Alimenta_Tributacao()
            ' Appended after Alimenta_Tributacao and before Alimenta_CFOP; moving it changes only
            ' when TB_SITUACAO is seeded within the script.
            sSql &= Alimenta_Situacao()
            sSql &= Alimenta_CFOP()
            sSql &= Alimenta_Web()
            sSql &= Alimenta_Tipo_Cliente()
            sSql &= Alimenta_MeioPagto()
            sSql &= Alimenta_Tipo_Desconto()
            sSql &= Alimenta_Estado_Titulo()
            sSql &= Alimenta_Modulo_Shp()
            sSql &= Alimenta_Modulos()
            sSql &= Alimenta_NFe_CAD()
            sSql &= Alimenta_Tipo_Endereco()
            sSql &= Alimenta_Campos()
            sSql &= Alimenta_Origem()
            sSql &= Alimenta_Layout_Conciliacao()
            sSql &= Alimenta_Tipo_Operacao()
            sSql &= Alimenta_Tipo_Documento()
            sSql &= Alimenta_Curva()
            sSql &= Alimenta_Ramo()
            sSql &= Alimenta_Usuario()
            sSql &= Alimenta_Etiqueta()
            sSql &= Alimenta_Etiqueta_Campos()
            ' The five prescription types from Alimenta_Receituario enter the script at this
            ' point.
            sSql &= Alimenta_Receituario()
            sSql &= Alimenta_Tipo_Obs()
            sSql &= Alimenta_Origem_Documento()
            sSql &= Alimenta_Impressora()
            sSql &= Alimenta_Tipo_Deletado()
            sSql &= Alimenta_Down()
            sSql &= Alimenta_Tipo_Servico()
            sSql &= Alimenta_Tipo_Plano_Contas()
            sSql &= Alimenta_Plano_Contas()
            sSql &= Alimenta_Tipo_Configuracao()
            sSql &= Alimenta_Regime()
            sSql &= Alimenta_PBM()
            sSql &= Alimenta_Dados_Sangria()
            sSql &= Alimenta_Classificacao()
            sSql &= Alimenta_Promocao_Basico()
            sSql &= Alimenta_ICMS()
            sSql &= Alimenta_Tipo_Sequencial()
            sSql &= Alimenta_Tipo_Terminal()
            sSql &= Alimenta_Grupo_Comissao()
            sSql &= Alimenta_Grupo_Produto()
            ' Alimenta_Tipo_Cupom has no Try of its own, so an exception raised inside it reaches
            ' the Catch below and discards every fragment gathered so far.
            sSql &= Alimenta_Tipo_Cupom()
            sSql &= Alimenta_Tipo_Fidelidade()
            sSql &= Alimenta_eCommerce_Config()

            ' The result can be very long; it is one string with every fragment separated only by
            ' the line breaks each builder adds.
            Return sSql
        Catch ex As Exception
            ' Any exception here returns an empty script, so nothing at all is seeded instead of a
            ' partial set.
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns the TB_TEF seed: twelve rows inserted only when the table is empty. Each row has a
    ''' one-letter code, a display name, status 'I' and an empty dsc_descricao. Unlike most other
    ''' fragments there is no DTA_ULT_ALTERACAO column in the insert list.
    ''' </summary>
    Public Shared Function Alimenta_Tef() As String
        Try
            Dim sSql As String
            ' Whole-table guard: an empty table receives all twelve rows; a table with even one
            ' row receives none, so a code missing from a populated table is not added by
            ' rerunning this.
            sSql = "IF (SELECT COUNT(*) FROM TB_TEF) = 0 " & vbCrLf
            sSql &= " BEGIN  " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            ' Every row starts with status_tef 'I'; the same literal is repeated in all twelve
            ' inserts, so changing the initial status means editing each one.
            sSql &= "'E','CHECKEXPRESS','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'C','Cliente Sitef','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'V','ConvCard','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'O','GetNet','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'H','HiperTef','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'N','Nenhum','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'R','ScCard','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'M','SmarTEF','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'S','SoroCred','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'D','Tef Dial','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'G','Tef Disc','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= "insert into tb_tef " & vbCrLf
            sSql &= "(cod_tef,dsc_tef,status_tef,dsc_descricao) " & vbCrLf
            sSql &= "         values( " & vbCrLf
            sSql &= "'T','TransactionCentre','I','') " & vbCrLf
            sSql &= " " & vbCrLf
            ' Closes the block opened after the COUNT(*) test; all twelve inserts depend on that
            ' single test.
            sSql &= " END  " & vbCrLf

            Return sSql
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns the TB_TIPO_CLIENTE seed of six rows, codes 1 to 6, inserted only when the table is
    ''' empty. The insert lists only code and description, with no date column.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Cliente() As String
        Try
            Dim sSql As String

            ' A table already holding any row, for example only code 1, gets none of the six rows
            ' from this fragment.
            sSql = " IF((SELECT COUNT(*) FROM TB_TIPO_CLIENTE) = 0 ) " & vbCrLf
            sSql &= "BEGIN " & vbCrLf
            ' The vbTab characters only indent the generated SQL text; they have no effect when it
            ' runs.
            sSql &= vbTab & vbTab & "INSERT INTO TB_TIPO_CLIENTE  " & vbCrLf
            sSql &= vbTab & vbTab & "(COD_TIPO_CLIENTE, " & vbCrLf
            sSql &= vbTab & vbTab & "DSC_TIPO_CLIENTE)  " & vbCrLf
            sSql &= "         VALUES " & vbCrLf
            ' The code is written as an unquoted number here, unlike the quoted codes in the other
            ' fragments.
            sSql &= vbTab & vbTab & "(1, " & vbCrLf
            sSql &= "      'Normal') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= vbTab & vbTab & "INSERT INTO TB_TIPO_CLIENTE  " & vbCrLf
            sSql &= vbTab & vbTab & "(COD_TIPO_CLIENTE, " & vbCrLf
            sSql &= vbTab & vbTab & "DSC_TIPO_CLIENTE)  " & vbCrLf
            sSql &= "         VALUES " & vbCrLf
            sSql &= vbTab & vbTab & "(2, " & vbCrLf
            sSql &= "      'Crediário') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= vbTab & vbTab & "INSERT INTO TB_TIPO_CLIENTE  " & vbCrLf
            sSql &= vbTab & vbTab & "(COD_TIPO_CLIENTE, " & vbCrLf
            sSql &= vbTab & vbTab & "DSC_TIPO_CLIENTE)  " & vbCrLf
            sSql &= "         VALUES " & vbCrLf
            sSql &= vbTab & vbTab & "(3, " & vbCrLf
            sSql &= "      'Conta Corrente') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= vbTab & vbTab & "INSERT INTO TB_TIPO_CLIENTE  " & vbCrLf
            sSql &= vbTab & vbTab & "(COD_TIPO_CLIENTE, " & vbCrLf
            sSql &= vbTab & vbTab & "DSC_TIPO_CLIENTE)  " & vbCrLf
            sSql &= "         VALUES " & vbCrLf
            sSql &= vbTab & vbTab & "(4, " & vbCrLf
            sSql &= "      'Convênio') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= vbTab & vbTab & "INSERT INTO TB_TIPO_CLIENTE  " & vbCrLf
            sSql &= vbTab & vbTab & "(COD_TIPO_CLIENTE, " & vbCrLf
            sSql &= vbTab & vbTab & "DSC_TIPO_CLIENTE)  " & vbCrLf
            sSql &= "         VALUES " & vbCrLf
            sSql &= vbTab & vbTab & "(5, " & vbCrLf
            sSql &= "     'PBM') " & vbCrLf
            sSql &= " " & vbCrLf
            sSql &= vbTab & vbTab & "INSERT INTO TB_TIPO_CLIENTE  " & vbCrLf
            sSql &= vbTab & vbTab & "(COD_TIPO_CLIENTE, " & vbCrLf
            sSql &= vbTab & vbTab & "DSC_TIPO_CLIENTE)  " & vbCrLf
            sSql &= "         VALUES " & vbCrLf
            sSql &= vbTab & vbTab & "(6, " & vbCrLf
            sSql &= "      'Convênio On-Line') " & vbCrLf
            ' Lower-case End is accepted because T-SQL keywords are not case-sensitive.
            sSql &= "End " & vbCrLf

            Return sSql
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns nine independent guarded inserts into TB_TIPO_CONFIGURACAO for codes '1' to '9'.
    ''' Each code is tested separately, so a table holding '1' to '7' gains only '8' and '9' on the
    ''' next run. Existing rows are never updated.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Configuracao() As String
        Try
        Dim sSQL As String
            ' The code is compared as the quoted literal '1', and the INSERT below writes the same
            ' literal, so the test and the inserted value always match.
            sSQL = " IF NOT EXISTS(SELECT COD_TIPO_CONFIGURACAO FROM TB_TIPO_CONFIGURACAO WHERE COD_TIPO_CONFIGURACAO = '1') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		INSERT INTO TB_TIPO_CONFIGURACAO( " & vbcrlf
            sSQL &= " 			COD_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DSC_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DTA_ULT_ALTERACAO) " & vbcrlf
            sSQL &= " 			VALUES( " & vbcrlf
            sSQL &= " 			'1', " & vbcrlf
            sSQL &= " 			'APOTHEKE', " & vbcrlf
            sSQL &= " 			GETDATE()) " & vbcrlf
            sSQL &= " END " & vbcrlf

            sSQL &= " IF NOT EXISTS(SELECT COD_TIPO_CONFIGURACAO FROM TB_TIPO_CONFIGURACAO WHERE COD_TIPO_CONFIGURACAO = '2') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		INSERT INTO TB_TIPO_CONFIGURACAO( " & vbcrlf
            sSQL &= " 			COD_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DSC_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DTA_ULT_ALTERACAO) " & vbcrlf
            sSQL &= " 			VALUES( " & vbcrlf
            sSQL &= " 			'2', " & vbcrlf
            sSQL &= " 			'7SHOP', " & vbcrlf
            sSQL &= " 			GETDATE()) " & vbcrlf
            sSQL &= " END " & vbcrlf

            sSQL &= " IF NOT EXISTS(SELECT COD_TIPO_CONFIGURACAO FROM TB_TIPO_CONFIGURACAO WHERE COD_TIPO_CONFIGURACAO = '3') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		INSERT INTO TB_TIPO_CONFIGURACAO( " & vbcrlf
            sSQL &= " 			COD_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DSC_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DTA_ULT_ALTERACAO) " & vbcrlf
            sSQL &= " 			VALUES( " & vbcrlf
            sSQL &= " 			'3', " & vbcrlf
            sSQL &= " 			'NOTAS', " & vbcrlf
            sSQL &= " 			GETDATE()) " & vbcrlf
            sSQL &= " END " & vbcrlf

            sSQL &= " IF NOT EXISTS(SELECT COD_TIPO_CONFIGURACAO FROM TB_TIPO_CONFIGURACAO WHERE COD_TIPO_CONFIGURACAO = '4') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		INSERT INTO TB_TIPO_CONFIGURACAO( " & vbcrlf
            sSQL &= " 			COD_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DSC_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DTA_ULT_ALTERACAO) " & vbcrlf
            sSQL &= " 			VALUES( " & vbcrlf
            sSQL &= " 			'4', " & vbcrlf
            sSQL &= " 			'CLIEN', " & vbcrlf
            sSQL &= " 			GETDATE()) " & vbcrlf
            sSQL &= " END " & vbcrlf

            sSQL &= " IF NOT EXISTS(SELECT COD_TIPO_CONFIGURACAO FROM TB_TIPO_CONFIGURACAO WHERE COD_TIPO_CONFIGURACAO = '5') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		INSERT INTO TB_TIPO_CONFIGURACAO( " & vbcrlf
            sSQL &= " 			COD_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DSC_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DTA_ULT_ALTERACAO) " & vbcrlf
            sSQL &= " 			VALUES( " & vbcrlf
            sSQL &= " 			'5', " & vbcrlf
            sSQL &= " 			'ONLINE', " & vbcrlf
            sSQL &= " 			GETDATE()) " & vbcrlf
            sSQL &= " END " & vbcrlf

            sSQL &= " IF NOT EXISTS(SELECT COD_TIPO_CONFIGURACAO FROM TB_TIPO_CONFIGURACAO WHERE COD_TIPO_CONFIGURACAO = '6') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		INSERT INTO TB_TIPO_CONFIGURACAO( " & vbcrlf
            sSQL &= " 			COD_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DSC_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DTA_ULT_ALTERACAO) " & vbcrlf
            sSQL &= " 			VALUES( " & vbcrlf
            sSQL &= " 			'6', " & vbcrlf
            sSQL &= " 			'SHPDN', " & vbcrlf
            sSQL &= " 			GETDATE()) " & vbcrlf
            sSQL &= " END " & vbcrlf

            sSQL &= " IF NOT EXISTS(SELECT COD_TIPO_CONFIGURACAO FROM TB_TIPO_CONFIGURACAO WHERE COD_TIPO_CONFIGURACAO = '7') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		INSERT INTO TB_TIPO_CONFIGURACAO( " & vbcrlf
            sSQL &= " 			COD_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DSC_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DTA_ULT_ALTERACAO) " & vbcrlf
            sSQL &= " 			VALUES( " & vbcrlf
            sSQL &= " 			'7', " & vbcrlf
            sSQL &= " 			'SHPUP', " & vbcrlf
            sSQL &= " 			GETDATE()) " & vbcrlf
            sSQL &= " END " & vbcrlf

            sSQL &= " IF NOT EXISTS(SELECT COD_TIPO_CONFIGURACAO FROM TB_TIPO_CONFIGURACAO WHERE COD_TIPO_CONFIGURACAO = '8') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		INSERT INTO TB_TIPO_CONFIGURACAO( " & vbcrlf
            sSQL &= " 			COD_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DSC_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DTA_ULT_ALTERACAO) " & vbcrlf
            sSQL &= " 			VALUES( " & vbcrlf
            sSQL &= " 			'8', " & vbcrlf
            sSQL &= " 			'COBRANCA', " & vbcrlf
            sSQL &= " 			GETDATE()) " & vbcrlf
            sSQL &= " END " & vbcrlf

            ' Last block; a new configuration type follows the same shape with the next code.
            sSQL &= " IF NOT EXISTS(SELECT COD_TIPO_CONFIGURACAO FROM TB_TIPO_CONFIGURACAO WHERE COD_TIPO_CONFIGURACAO = '9') " & vbCrLf
            sSQL &= " BEGIN " & vbCrLf
            sSQL &= " 		INSERT INTO TB_TIPO_CONFIGURACAO( " & vbcrlf
            sSQL &= " 			COD_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DSC_TIPO_CONFIGURACAO, " & vbcrlf
            sSQL &= " 			DTA_ULT_ALTERACAO) " & vbcrlf
            sSQL &= " 			VALUES( " & vbcrlf
            sSQL &= " 			'9', " & vbcrlf
            sSQL &= " 			'COMISSAO', " & vbcrlf
            sSQL &= " 			GETDATE()) " & vbcrlf
            sSQL &= " END " & vbcrlf

            ' The text contains nine IF/BEGIN/END blocks, each ending in a line break.
            Return sSQL
        Catch ex As Exception
            ' On failure the fragment is empty and Alimenta_Tabelas seeds no configuration types.
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns five independent guarded inserts into TB_TIPO_CUPOM with two-letter codes 'RV',
    ''' 'CC', 'CN', 'NC' and 'RG'. Unlike its neighbours it has no Try/Catch, so any exception
    ''' propagates to the caller instead of becoming an empty string.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Cupom() As String
        dim sSql as String
        ' The test matches the code exactly, so 'CN' and 'NC' are distinct rows and each is
        ' inserted only when its own code is absent.
        sSQL = "IF NOT EXISTS(SELECT COD_TIPO_CUPOM FROM TB_TIPO_CUPOM WHERE COD_TIPO_CUPOM = 'RV') " & vbCrLf
        sSQL &= " BEGIN " & vbCrLf
        sSQL &= "		INSERT INTO TB_TIPO_CUPOM( " & vbCrLf
        sSQL &= "					 COD_TIPO_CUPOM, " & vbCrLf
        sSQL &= "					 DSC_TIPO_CUPOM, " & vbCrLf
        sSQL &= "					 DTA_ULT_ALTERACAO) " & vbCrLf
        sSQL &= "					 VALUES( " & vbCrLf
        sSQL &= "					 'RV', " & vbCrLf
        sSQL &= "					 'CONFERÊNCIA DE MESA CM REGISTRO DE VENDA', " & vbCrLf
        sSQL &= "					 GETDATE()) " & vbCrLf
        sSQL &= " END " & vbCrLf

        sSQL &= "IF NOT EXISTS(SELECT COD_TIPO_CUPOM FROM TB_TIPO_CUPOM WHERE COD_TIPO_CUPOM = 'CC') " & vbCrLf
        sSQL &= " BEGIN " & vbCrLf
        sSQL &= "		INSERT INTO TB_TIPO_CUPOM( " & vbCrLf
        sSQL &= "					 COD_TIPO_CUPOM, " & vbCrLf
        sSQL &= "					 DSC_TIPO_CUPOM, " & vbCrLf
        sSQL &= "					 DTA_ULT_ALTERACAO) " & vbCrLf
        sSQL &= "					 VALUES( " & vbCrLf
        sSQL &= "					 'CC', " & vbCrLf
        sSQL &= "					 'COMPROVANTE DE CRÉDITO OU DÉBITO', " & vbCrLf
        sSQL &= "					 GETDATE()) " & vbCrLf
        sSQL &= " END " & vbCrLf

        sSQL &= "IF NOT EXISTS(SELECT COD_TIPO_CUPOM FROM TB_TIPO_CUPOM WHERE COD_TIPO_CUPOM = 'CN') " & vbCrLf
        sSQL &= " BEGIN " & vbCrLf
        sSQL &= "		INSERT INTO TB_TIPO_CUPOM( " & vbCrLf
        sSQL &= "					 COD_TIPO_CUPOM, " & vbCrLf
        sSQL &= "					 DSC_TIPO_CUPOM, " & vbCrLf
        sSQL &= "					 DTA_ULT_ALTERACAO) " & vbCrLf
        sSQL &= "					 VALUES( " & vbCrLf
        sSQL &= "					 'CN', " & vbCrLf
        sSQL &= "					 'COMPROVANTE NÃO-FISCAL', " & vbCrLf
        sSQL &= "					 GETDATE()) " & vbCrLf
        sSQL &= " END " & vbCrLf

        sSQL &= "IF NOT EXISTS(SELECT COD_TIPO_CUPOM FROM TB_TIPO_CUPOM WHERE COD_TIPO_CUPOM = 'NC') " & vbCrLf
        sSQL &= " BEGIN " & vbCrLf
        sSQL &= "		INSERT INTO TB_TIPO_CUPOM( " & vbCrLf
        sSQL &= "					 COD_TIPO_CUPOM, " & vbCrLf
        sSQL &= "					 DSC_TIPO_CUPOM, " & vbCrLf
        sSQL &= "					 DTA_ULT_ALTERACAO) " & vbCrLf
        sSQL &= "					 VALUES( " & vbCrLf
        sSQL &= "					 'NC', " & vbCrLf
        sSQL &= "					 'COMPROVANTE NÃO-FISCAL CANCELAMENTO', " & vbCrLf
        sSQL &= "					 GETDATE()) " & vbCrLf
        sSQL &= " END " & vbCrLf

        ' The extra leading space on this line only changes spacing in the generated text; the SQL
        ' is unaffected.
        sSQL &= " IF NOT EXISTS(SELECT COD_TIPO_CUPOM FROM TB_TIPO_CUPOM WHERE COD_TIPO_CUPOM = 'RG') " & vbCrLf
        sSQL &= " BEGIN " & vbCrLf
        sSQL &= "		INSERT INTO TB_TIPO_CUPOM( " & vbCrLf
        sSQL &= "					 COD_TIPO_CUPOM, " & vbCrLf
        sSQL &= "					 DSC_TIPO_CUPOM, " & vbCrLf
        sSQL &= "					 DTA_ULT_ALTERACAO) " & vbCrLf
        sSQL &= "					 VALUES( " & vbCrLf
        sSQL &= "					 'RG', " & vbCrLf
        sSQL &= "					 'RELATÓRIO GERENCIAL', " & vbCrLf
        sSQL &= "					 GETDATE()) " & vbCrLf
        sSQL &= " END " & vbCrLf
        ' The blocks are returned in the order built, so the five coupon types are inserted in
        ' that order when missing.
        Return sSql

    End Function

End Class
