' Builds one long T-SQL schema script as a string, which a caller can run against SQL Server to
' bring a database up to the expected layout. ScriptGeral is the only public entry point: it calls
' the private shared builders in a fixed sequence and joins their output, so the text order of the
' script is the call order. TEF, Terminal and Tipo_Cliente follow the same three-part pattern.
' They create the table when it is absent, otherwise they add only the columns it lacks, and then
' they add the primary key when no object of that name exists, so the script can be run again on a
' database that is already current. Subgrupo_Financeiro differs: it only drops its table. The
' builders share no state; each returns an independent string.
Partial Public Class Script

    ''' <summary>
    ''' Returns the full script by string concatenation, or an empty string if any builder throws.
    ''' Because the batches are joined in call order, a builder whose SQL relies on another table
    ''' must stay below that table's builder. The statements carry no GO separators, so the caller
    ''' receives one batch in which every IF NOT EXISTS test is evaluated in sequence as the script
    ''' runs. Callers should treat an empty result as failure and not as "nothing to do".
    ''' </summary>
    Public Shared Function ScriptGeral(bInicio As Boolean) As String
        Dim s As String

        Try

            ' The accumulator starts empty and grows with each call. The final string can run to
            ' many thousands of characters, since every builder repeats full catalog lookups for
            ' each column.
            s = String.Empty
            s = s & Cliente()
            s = s & Tipo_Obs()
            s = s & Cli_Obs()
            s = s & UF()
            s = s & Titulo_Venda()
            s = s & Tipo_Endereco()
            s = s & Tipo_Documento()
            s = s & Tipo_Desconto()
            s = s & Tipo_Contato()
            s = s & Tipo_Cliente()
            s = s & Setor()
            s = s & Promocao()
            s = s & Linha_Produto()
            s = s & Linha_Prod_Bloq()
            s = s & Grupo()
            s = s & Estado_Titulo()
            s = s & Enderecos()
            s = s & Contato()
            s = s & Consumidor_Sec()
            s = s & Consumidor_Princ()
            s = s & Meios_Pagto()
            s = s & Acompanhamento()
            s = s & Quitacao()
            s = s & Acomp_Produto()
            s = s & Apresentacao()
            s = s & Atributo1()
            s = s & Atributo2()
            s = s & Cfop()
            s = s & Cofins()
            s = s & Pis()
            s = s & Classificacao()
            s = s & Codigo_Alternativo()
            s = s & DEV()
            s = s & Dev_Prod()
            s = s & Detalhe_Fabricante()
            s = s & Empresas()
            s = s & Endereco_Produto()
            s = s & Fabricante()
            s = s & Grupo_Empresa()
            s = s & Grupo_Produto()
            s = s & Inter_Estadual()
            s = s & Kit()
            s = s & Linha_Padrao()
            s = s & Linha_Produto()
            s = s & Lote()
            s = s & Movimentacao()
            s = s & MVA()
            s = s & Nota()
            s = s & Nota_Geral()
            s = s & Ocorrencia()
            s = s & Ocorrencia_Estoque()
            s = s & Padrao_selecao()
            s = s & Pedido()
            s = s & Origem()
            s = s & Pedido_Produto()
            s = s & Produto_Basico()
            s = s & Produto_Detalhe()
            s = s & Produto_Estoque()
            s = s & Produto_Fornecedor()
            s = s & Produto_Relaciona()
            s = s & Promocao()
            s = s & Promo_Loja()
            s = s & Promo_Produto()
            s = s & Promo_Linha()
            s = s & Situacao()
            ' In this sequence the Subgrupo_Financeiro drop comes before Grupo_Financeiro, so
            ' running the full script removes TB_SUBGRUPO_FINANCEIRO each time, together with its
            ' rows.
            s = s & Subgrupo_Financeiro()
            s = s & Grupo_Financeiro()
            s = s & Tipo_Fabricante()
            s = s & Tipo_Ocorrencia()
            s = s & Tipo_Produto()
            s = s & Transloja()
            s = s & Tributacao()
            s = s & UF()
            s = s & Unidade()
            s = s & Unidade_Medida()

            s = s & Campos()
            s = s & ArquivoEmail()
            s = s & ArquivoFtp()
            s = s & ArquivoLayout()
            s = s & Acessos()
            s = s & Cartoes()
            s = s & Metas()
            s = s & Modulos()
            s = s & Modulos_Shp()
            s = s & Tipo_Movcaixa()
            s = s & MovCaixa()
            s = s & Grupo_Comissao()
            s = s & Grupo_Comissao_Linha()
            s = s & Usuario_Sistema()
            s = s & Conciliacao_Cartao()
            s = s & Empresa_Cartao()
            s = s & Layout_Conciliacao()
            s = s & Tipo_Conciliacao()
            s = s & Encomendas()
            s = s & Tipo_Operacao()
            s = s & Operacao_Fiscal()
            s = s & PBM()
            s = s & Gaveta()
            s = s & Consulta_Cheque()
            s = s & NFE_CAD()
            s = s & TEF()
            s = s & Tipo_Servico()
            s = s & Milhagem_Premio()
            s = s & Arquivo_Magmetico()
            s = s & Motivo_Estorno()
            s = s & Centro_Custo()
            s = s & Plano_Conta()
            s = s & Tipo_Livro()
            s = s & Via_Aplicacao()
            s = s & Tipo_Sangria()
            s = s & Impressora_Fiscal()
            s = s & Impressora_Cheque()
            s = s & Tipo_Premio()
            s = s & Premio()
            s = s & Premio_Loja()
            s = s & Inventario()
            s = s & Banco()
            s = s & Dados_Banco()
            s = s & Itens_Movimentacao()
            s = s & Vendas()
            s = s & Dados_Vendas()
            s = s & Titulo_Financeiro()
            s = s & Info_Estoque()
            s = s & Pagamentos()
            s = s & Deletado()
            s = s & Curvas()
            s = s & Crediario()
            s = s & CEP()
            s = s & Brinde()
            s = s & Brinde_Premio()
            s = s & Comissao()
            s = s & Linha_Bloqueada()
            s = s & Ramo()
            s = s & Etiqueta()
            s = s & Etiqueta_Campos()
            s = s & Receituario()
            s = s & Origem_Documento()
            s = s & Municipio()
            s = s & Caixa()
            s = s & Campanha()
            s = s & Campanha_Atributo()
            s = s & Down()
            s = s & Imposto()
            s = s & Tipo_Deletado()
            s = s & Reducao()
            s = s & Preco_Fornecedor()
            s = s & Plano_Pagamento()
            s = s & Fornecedor_Desconto()
            s = s & Usuarios()
            s = s & Tipo_Plano_Contas()
            s = s & Controle()
            s = s & Itens_Controlado()
            s = s & Itens_Comissão()
            s = s & Orcamento()
            s = s & Orcamento_Pbm()
            s = s & Itens_Orcamento()
            s = s & Itens_Receita()
            s = s & Ecf()
            s = s & Dados_Ecf()
            s = s & Tipo_Configuracao()
            s = s & Configuracao()
            s = s & Balanca()
            ' The Terminal batch creates a table whose primary key spans two columns. Anything
            ' that references TB_TERMINAL by key must supply both COD_TERMINAL and COD_LOJA.
            s = s & Terminal()
            s = s & Dados_Caixa()
            s = s & Regime()
            s = s & Digitado()
            s = s & NFE()
            s = s & Cartao_Orcamento()
            s = s & SHP()
            s = s & CFEC()
            s = s & NumeroSeq()
            s = s & Entregas()
            s = s & Dados_Sangria()
            s = s & Preco()
            s = s & IcmsRelacionado()
            s = s & ICMS()
            s = s & ProdutoFiscalRemoto()
            s = s & Dados_Operacao()
            s = s & Tipo_Terminal()
            s = s & Tipo_Sequencial()
            s = s & Ponto()
            s = s & Criar_ECOMC()
            s = s & Criar_ECOMD()
            s = s & eCommerce_Config()
            s = s & PAF()
            s = s & Tipo_Cupom()
            s = s & Cupom()
            s = s & Tipo_Fidelidade()
            s = s & FCP_UF()
            s = s & Pagto_Orcamento()

            s = s & Produto_Auxiliar()

            ' Chave_Estrangeira and the Alimenta_ calls are appended after every table builder. In
            ' the executed script, their statements therefore run only after all the CREATE and
            ' ALTER blocks above them.
            s = s & Chave_Estrangeira()
            s = s & Alimenta_Usuario()
            s = s & Alimenta_Uf()
            s = s & Alimenta_Regime()
            s = s & Alimenta_Ramo()
            s = s & Alimenta_Tipo_Configuracao()
            s = s & Alimenta_Grupo_Produto()
            s = s & Alimenta_Tipo_Deletado()

        Catch ex As Exception
            ' A failure in any single builder discards everything built so far, including the
            ' output of builders that succeeded. This means the caller never receives a partial
            ' script.
            s = String.Empty
        End Try
        ' If no exception occurred, s holds every builder's output in call order. Builders that
        ' caught their own exceptions contribute an empty string and leave no gap marker.
        Return s
    End Function

    ''' <summary>
    ''' Emits a conditional DROP of TB_SUBGRUPO_FINANCEIRO and creates nothing. After the script
    ''' runs, the table no longer exists, whatever state it was in before. When the table is already
    ''' absent, the batch does nothing, so repeated runs do not raise an error.
    ''' </summary>
    Private Shared Function Subgrupo_Financeiro() As String
        Dim s As String
        Try
            ' The existence test matches SYS.TABLES by bare name with no schema filter, so a table
            ' with this name in any schema satisfies it. The DROP itself, however, resolves the
            ' unqualified name through the executing user's default schema.
            s = "IF  EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_SUBGRUPO_FINANCEIRO')  " & vbCrLf &
                "BEGIN " & vbCrLf &
                "DROP TABLE TB_SUBGRUPO_FINANCEIRO " & vbCrLf &
                "END " & vbCrLf

        Catch ex As Exception
            ' Building a literal string cannot realistically throw here; the catch keeps the
            ' builder's contract of returning empty on failure, like the other builders.
            s = String.Empty
        End Try
        ' The returned text is self-contained; it carries no GO, so it runs inside whatever batch
        ' ScriptGeral's caller submits.
        Return s
    End Function

    ''' <summary>
    ''' Produces the SQL for TB_TEF in three parts that are joined in order: a create-or-upgrade
    ''' IF/ELSE, then the primary key. The key is added outside the IF/ELSE so that it covers both a
    ''' freshly created table and an older one that was upgraded column by column.
    ''' </summary>
    Private Shared Function TEF() As String
        Dim s As String
        Try
            ' The creation branch declares COD_TEF as NOT NULL with DEFAULT ''. A primary-key
            ' column must be non-nullable, and the constraint added later in this method is built
            ' on it.
            s = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TEF')" & vbCrLf &
                "BEGIN" & vbCrLf &
                vbTab & vbTab & "CREATE TABLE TB_TEF(" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "COD_TEF VARCHAR(1) NOT NULL DEFAULT ''," & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "DSC_TEF VARCHAR(30)," & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "STATUS_TEF VARCHAR (1)," & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "DSC_DESCRICAO VARCHAR (30)," & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "COD_LOJA VARCHAR(10)," & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO DATETIME)" & vbCrLf &
                "END" & vbCrLf
            ' The ELSE must follow the END of the creation block directly, because T-SQL pairs
            ' IF/ELSE only when nothing comes between them. Placing another statement between
            ' these two strings would make the ELSE a syntax error. Each inner test looks up
            ' SYS.COLUMNS by column name and by the OBJECT_ID of TB_TEF, so a column of the same
            ' name in another table does not count. Only missing columns are added, and existing
            ' data and types are left as they are.
            s = s & "ELSE" & vbCrLf &
                "BEGIN" & vbCrLf &
                vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'COD_TEF' AND " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TEF'))" & vbCrLf &
                vbTab & vbTab & "BEGIN" & vbCrLf &
                vbTab & vbTab & vbTab & "   ALTER TABLE TB_TEF" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "  ADD COD_TEF VARCHAR(1) NOT NULL DEFAULT ''" & vbCrLf &
                vbTab & vbTab & "END" & vbCrLf &
                vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'DSC_TEF' AND " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TEF'))" & vbCrLf &
                vbTab & vbTab & "BEGIN" & vbCrLf &
                vbTab & vbTab & vbTab & "   ALTER TABLE TB_TEF" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "  ADD DSC_TEF VARCHAR(30)" & vbCrLf &
                vbTab & vbTab & "END" & vbCrLf &
                vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'STATUS_TEF' AND " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TEF'))" & vbCrLf &
                vbTab & vbTab & "BEGIN" & vbCrLf &
                vbTab & vbTab & vbTab & "   ALTER TABLE TB_TEF" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "  ADD STATUS_TEF VARCHAR (1)" & vbCrLf &
                vbTab & vbTab & "END" & vbCrLf &
                vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'DSC_DESCRICAO' AND " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TEF'))" & vbCrLf &
                vbTab & vbTab & "BEGIN" & vbCrLf &
                vbTab & vbTab & vbTab & "   ALTER TABLE TB_TEF" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "  ADD DSC_DESCRICAO VARCHAR (30)" & vbCrLf &
                vbTab & vbTab & "END" & vbCrLf &
                vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'COD_LOJA' AND " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TEF'))" & vbCrLf &
                vbTab & vbTab & "BEGIN" & vbCrLf &
                vbTab & vbTab & vbTab & "   ALTER TABLE TB_TEF" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "  ADD COD_LOJA VARCHAR (10)" & vbCrLf &
                vbTab & vbTab & "END" & vbCrLf &
                vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TEF'))" & vbCrLf &
                vbTab & vbTab & "BEGIN" & vbCrLf &
                vbTab & vbTab & vbTab & "   ALTER TABLE TB_TEF" & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "  ADD DTA_ULT_ALTERACAO DATETIME" & vbCrLf &
                vbTab & vbTab & "END" & vbCrLf &
                "END" & vbCrLf
            ' The key constraint is looked up by name in SYS.OBJECTS, so it is created at most
            ' once. If COD_TEF was just added to an existing table with, say, three rows, all
            ' three hold '' and the PRIMARY KEY fails with a duplicate-key error. The same happens
            ' whenever duplicate codes already exist.
            s = s & "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TEF_PK')" & vbCrLf &
                "BEGIN" & vbCrLf &
                vbTab & vbTab & "ALTER TABLE TB_TEF" & vbCrLf &
                vbTab & vbTab & vbTab & "ADD CONSTRAINT TB_TEF_PK PRIMARY KEY (COD_TEF)" & vbCrLf &
                "END" & vbCrLf
        Catch ex As Exception
            ' Any exception while building the text yields an empty string, so ScriptGeral appends
            ' nothing for TEF rather than aborting.
            s = String.Empty
        End Try
        Return s
    End Function

    ''' <summary>
    ''' Builds the create-or-upgrade script for TB_TERMINAL without a Try/Catch. Any exception while
    ''' building the text therefore propagates to ScriptGeral, which then discards the whole script.
    ''' The structure matches TEF: a CREATE branch, an ELSE branch that adds each missing column,
    ''' and then the primary key.
    ''' </summary>
    Private Shared Function Terminal() As String
        ' The fresh table has three NOT NULL columns: COD_TERMINAL, COD_LOJA and DSC_TERMINAL. The
        ' three flag columns default to 'N' when an INSERT omits them. In the ELSE branch the same
        ' NOT NULL columns are added with DEFAULT '', so existing rows receive empty strings
        ' instead of being rejected.
        Dim s As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL') " & vbCrLf &
            " BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & "CREATE TABLE TB_TERMINAL( " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_TERMINAL VARCHAR(2) NOT NULL, " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " DSC_TERMINAL VARCHAR(50) NOT NULL, " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " FLG_TIPO_TERMINAL VARCHAR(2), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " FLG_IDENTIFICACAO VARCHAR(2) DEFAULT ('N'), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " FLG_REDUCAO VARCHAR(2) DEFAULT ('N'), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_BALANCA VARCHAR(2), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_TIPO_PORTAB VARCHAR(2), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " IDE_PORTA_BALANCA VARCHAR(2), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_GAVETA VARCHAR(1), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_TIPO_PORTAG VARCHAR(2), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " IDE_PORTA_GAVETA VARCHAR(2), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_IMPRESSORA_CHEQUE VARCHAR(1), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_TIPO_PORTAC VARCHAR(2), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " IDE_PORTA_CHEQUE VARCHAR(2), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_IMPRESSORA_FISCAL VARCHAR(1), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " IDE_PORTA VARCHAR(2), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_TIPO_PORTA VARCHAR(2),  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " FLG_ARQUIVO_TEXTO VARCHAR(2) DEFAULT ('N'), " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " QTD_VIAS_CUPOM INT, " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " DTA_ULT_ALTERACAO DATETIME, " & vbCrLf &
            "                   NRO_SERIE VARCHAR(3), " & vbCrLf &
            "                   NRO_MODELO VARCHAR(5), " & vbCrLf &
            "                   FLG_TIPO VARCHAR(2)) " & vbCrLf &
            " END " & vbCrLf &
            " ELSE " & vbCrLf &
            " BEGIN " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TERMINAL' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_TERMINAL VARCHAR(2) NOT NULL DEFAULT '' " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT '' " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_TERMINAL' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD DSC_TERMINAL VARCHAR(50) NOT NULL DEFAULT '' " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_TIPO_TERMINAL' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD FLG_TIPO_TERMINAL VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_IDENTIFICACAO' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD FLG_IDENTIFICACAO VARCHAR(2) DEFAULT ('N') " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_REDUCAO' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD FLG_REDUCAO VARCHAR(2) DEFAULT ('N') " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_BALANCA' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_BALANCA VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_PORTAB' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_TIPO_PORTAB VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_PORTA_BALANCA' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD IDE_PORTA_BALANCA VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_GAVETA' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_GAVETA VARCHAR(1) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_PORTAG' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_TIPO_PORTAG VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_PORTA_GAVETA' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD IDE_PORTA_GAVETA VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_IMPRESSORA_CHEQUE' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_IMPRESSORA_CHEQUE VARCHAR(1) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_PORTAC' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_TIPO_PORTAC VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_PORTA_CHEQUE' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD IDE_PORTA_CHEQUE VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_IMPRESSORA_FISCAL' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_IMPRESSORA_FISCAL VARCHAR(1) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_PORTA' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD IDE_PORTA VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            "  " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_PORTA' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_TIPO_PORTA VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            "  " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_ARQUIVO_TEXTO' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD FLG_ARQUIVO_TEXTO VARCHAR(2) DEFAULT ('N') " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & " " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_VIAS_CUPOM' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD QTD_VIAS_CUPOM INT " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_SERIE' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD NRO_SERIE VARCHAR(3) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_MODELO' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD NRO_MODELO VARCHAR(5) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_TIPO' AND  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TERMINAL')) " & vbCrLf &
            " " & vbTab & vbTab & "BEGIN " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_TERMINAL " & vbCrLf &
            " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD FLG_TIPO VARCHAR(2) " & vbCrLf &
            " " & vbTab & vbTab & "END " & vbCrLf &
            " END " & vbCrLf
        ' The composite key allows the same terminal code in different stores but not twice in one
        ' store. For example, ('01','L1') and ('01','L2') can coexist, while a second ('01','L1')
        ' is rejected. When COD_TERMINAL and COD_LOJA were both just added to rows that already
        ' exist, every row holds ('','') and the constraint creation fails.
        s = s & " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TERMINAL_PK') " & vbCrLf &
            " BEGIN " & vbCrLf &
            " " & vbTab & vbTab & "ALTER TABLE TB_TERMINAL  " & vbCrLf &
            " " & vbTab & vbTab & vbTab & "ADD CONSTRAINT TB_TERMINAL_PK PRIMARY KEY (COD_TERMINAL, COD_LOJA) " & vbCrLf &
            " END " & vbCrLf

        ' The returned text always contains both the create-or-upgrade block and the primary-key
        ' block, whatever the database's current state, because the decision is made by SQL Server
        ' at run time and not here.
        Return s
    End Function

    ''' <summary>
    ''' Produces the create-or-upgrade SQL for TB_TIPO_CLIENTE, then its primary key on
    ''' COD_TIPO_CLIENTE. The key is decimal(3,0), so it holds whole numbers from -999 to 999;
    ''' inserting 1000 raises an arithmetic overflow in SQL Server.
    ''' </summary>
    Private Shared Function Tipo_Cliente() As String
        Dim s As String
        Try
            ' These existence tests use SELECT * against SYS.COLUMNS. This is equivalent to the
            ' SELECT NAME form used by the other builders, because EXISTS only checks whether a
            ' row is found.
            s = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CLIENTE')   " & vbCrLf &
                "BEGIN  " & vbCrLf &
                "CREATE TABLE TB_TIPO_CLIENTE (   " & vbCrLf &
                vbTab & vbTab & vbTab & " COD_TIPO_CLIENTE decimal(3,0) not null,  " & vbCrLf &
                vbTab & vbTab & vbTab & " DSC_TIPO_CLIENTE varchar(40) not null, " & vbCrLf &
                "         DTA_ULT_ALTERACAO DATETIME)    " & vbCrLf &
                "  " & vbCrLf &
                "END  " & vbCrLf &
                "ELSE  " & vbCrLf &
                "BEGIN  " & vbCrLf &
                vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CLIENTE') AND  " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_TIPO_CLIENTE') " & vbCrLf &
                "        BEGIN " & vbCrLf &
                vbTab & vbTab & vbTab & "ALTER TABLE TB_TIPO_CLIENTE " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "ADD  COD_TIPO_CLIENTE decimal(3,0) not null DEFAULT 0 " & vbCrLf &
                " " & vbCrLf &
                "        END " & vbCrLf &
                vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CLIENTE') AND  " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_TIPO_CLIENTE') " & vbCrLf &
                "        BEGIN " & vbCrLf &
                vbTab & vbTab & vbTab & "ALTER TABLE TB_TIPO_CLIENTE " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "ADD  DSC_TIPO_CLIENTE varchar(40) not null DEFAULT '' " & vbCrLf &
                " " & vbCrLf &
                "        END " & vbCrLf &
                vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CLIENTE') AND  " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
                "        BEGIN " & vbCrLf &
                vbTab & vbTab & vbTab & "ALTER TABLE TB_TIPO_CLIENTE " & vbCrLf &
                vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                " " & vbCrLf &
                "        END " & vbCrLf &
                "END " & vbCrLf
            ' The constraint name is tested through SYS.OBJECTS, so re-running the script does not
            ' try to add a second primary key. A table that already carries a key under a
            ' different name would still receive this ALTER, and it would fail.
            s = s & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_CLIENTE_PK') " & vbCrLf &
                " BEGIN " & vbCrLf &
                "    ALTER TABLE TB_TIPO_CLIENTE  " & vbCrLf &
                vbTab & "      ADD CONSTRAINT TB_TIPO_CLIENTE_PK PRIMARY KEY (COD_TIPO_CLIENTE)   " & vbCrLf &
                " END " & vbCrLf
        Catch ex As Exception
            ' On failure this builder contributes nothing, and ScriptGeral continues with the next
            ' call.
            s = String.Empty
        End Try
        ' s always ends with the primary-key block, so the caller cannot run the column changes
        ' without also attempting the constraint.
        Return s
    End Function

End Class
