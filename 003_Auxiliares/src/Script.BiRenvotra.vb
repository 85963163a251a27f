' Builds one T-SQL script, as a single string, that removes and then re-creates twelve reporting
' views over a SQL Server schema of TB_ tables (users, products, stock, manufacturers, customers,
' sales, notes and movement items). The one shared function appends one block per view to a local
' string in a fixed order: first a conditional DROP for every view, then, for each view, an IF NOT
' EXISTS check wrapping a CREATE VIEW passed to sp_executesql. Because every view is dropped
' before any is created, each run of the returned script leaves the current definitions in place,
' whether or not the views already existed. The views read only base tables and never each other,
' so their creation order does not matter. The function only returns the text; executing it is up
' to the caller.
Partial Public Class Script

    ''' <summary>
    ''' Takes no input and keeps no state, so every call returns the same script text. The result is
    ''' a single batch: the CREATE VIEW statements are run through sp_executesql because CREATE VIEW
    ''' must start its own batch and cannot sit directly inside an IF ... BEGIN block. Wrapping it
    ''' as dynamic SQL lets each creation be conditional within the one script.
    ''' </summary>
    Public Shared Function BiRenvotra() As String

        ' Accumulates the script piece by piece with vbCrLf separators, so the text stays readable
        ' when printed. The lines starting with -- are SQL comments inside the generated script,
        ' not Visual Basic comments.
        Dim Retorno As String
        ' The drop section must come before every create section. If a create ran first, its IF
        ' NOT EXISTS check would find the old view and skip it, and the later DROP would then
        ' leave the database with no view at all. Each of the twelve names dropped here has a
        ' matching create block further down. Each DROP is guarded by a lookup in SYS.VIEWS, so a
        ' view that does not exist yet is simply skipped instead of raising an error.
        Retorno = " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Vendedores') DROP VIEW Consulta_de_Vendedores " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Produtos') DROP VIEW Consulta_de_Produtos " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_Grupo_Produtos') DROP VIEW Consulta_Grupo_Produtos " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Clientes') DROP VIEW Consulta_de_Clientes " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Fornecedores') DROP VIEW Consulta_de_Fornecedores " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Tipo') DROP VIEW Consulta_de_Tipo " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Fabricante') DROP VIEW Consulta_de_Fabricante " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Vendas') DROP VIEW Consulta_de_Vendas " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Informacoes') DROP VIEW Consulta_de_Informacoes " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Identificadores') DROP VIEW Consulta_de_Identificadores " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Estoque') DROP VIEW Consulta_de_Estoque " & vbCrLf &
                  " IF EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Compras') DROP VIEW Consulta_de_Compras " & vbCrLf

        ' Inside the N'...' literal passed to sp_executesql, every quote the view needs is written
        ' twice. For example, ''0'' becomes the literal '0' in the created view, and '''' becomes
        ' a pair of quotes. The ATIVO rule replaces a null ST_REG with 'E', so only a stored 'A'
        ' yields '1', and a null status yields '0'. VENDEDORID and VENDEDORSISTEMAID both come
        ' from COD_USUARIO_SISTEMA, and CEP is always the constant '0'.
        Retorno = Retorno & " --Consulta de Vendedores" & vbCrLf &
                     "IF Not EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Vendedores')" & vbCrLf &
                     "BEGIN" & vbCrLf & vbCrLf &
                     vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Vendedores AS" & vbCrLf &
                                "				SELECT" & vbCrLf &
                                "				COD_USUARIO_SISTEMA AS VENDEDORID," & vbCrLf &
                                "				DSC_USUARIO_SISTEMA AS NOME," & vbCrLf &
                                "			        ISNULL(NRO_CGCPF,'''') AS CPF," & vbCrLf &
                                "				''0'' AS CEP," & vbCrLf &
                                "				ISNULL(EMAIL,'''') AS EMAIL," & vbCrLf &
                                "				CASE WHEN ISNULL(ST_REG,''E'') = ''A'' THEN ''1'' ELSE ''0'' END  AS ATIVO," & vbCrLf &
                                "				COD_USUARIO_SISTEMA AS VENDEDORSISTEMAID" & vbCrLf &
                                "				FROM TB_USUARIO_SISTEMA'" & vbCrLf & vbCrLf &
                     "END" & vbCrLf

        ' Per-unit costs divide the pack price by QTA_EMBALAGEM, and a null or zero pack size is
        ' replaced with 1 to avoid dividing by zero. For example, VALOR_COMPRA 24 with
        ' QTA_EMBALAGEM 12 gives CUSTOUNITARIO 2; with pack size 0 it gives 24; a null price gives
        ' 0 through the outer ISNULL. The left join to TB_PRODUTO_ESTOQUE yields one row per
        ' product per stock row, tagged with COD_LOJA. A product with no stock row still appears
        ' once, with a null COD_LOJA and ATIVO '0', because a null STATUS_PRODUTO becomes 'N'.
        ' COD_BARRA repeats the product code. The modality, category and classification columns
        ' are fixed '0' or 'SEM CLASSIFICAÇÃO' values.
        Retorno = Retorno & "--Consulta de Produtos" & vbCrLf &
                            "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Produtos')" & vbCrLf &
                            "BEGIN" & vbCrLf & vbCrLf &
                            vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Produtos AS" & vbCrLf &
                                       "						SELECT" & vbCrLf &
                                       "						PB.COD_PRODUTO AS PRODUTOID," & vbCrLf &
                                       "						PB.DSC_PRODUTO AS DESCRICAO," & vbCrLf &
                                       "						ISNULL(PE.VALOR_COMPRA / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,0) END,0) AS CUSTOUNITARIO," & vbCrLf &
                                       "						ISNULL(PE.VALOR_PMU / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,0) END,0) AS CUSTOMEDIO," & vbCrLf &
                                       "						ISNULL(PE.QTA_ESTOQUE,0) AS QTDEATUAEMESTOQUE," & vbCrLf &
                                       "						ISNULL(PB.COD_UNIDADE,''UN'') AS UNIDADE," & vbCrLf &
                                       "						ISNULL(PB.COD_PRODUTO,''0'') AS COD_BARRA," & vbCrLf &
                                       "						ISNULL(PB.COD_FABRICANTE,''0'') AS ExtracaoFabricante_FabricanteID," & vbCrLf &
                                       "						ISNULL(F.DSC_FANTASIA,''SEM CLASSIFICAÇÃO'') AS ExtracaoFabricante_Descricao," & vbCrLf &
                                       "						ISNULL(PB.COD_LINHA_PRODUTO,''0'') AS ExtracaoProdutoGrupo_ProdutoGrupoID," & vbCrLf &
                                       "						ISNULL(LP.DSC_LINHA_PRODUTO,''SEM CLASSIFICAÇÃO'') AS ExtracaoProdutoGrupo_Descricao," & vbCrLf &
                                       "						ISNULL(PD.COD_DETALHE,''0'') AS ExtracaoProdutoTipo_ProdutoTipoID," & vbCrLf &
                                       "						ISNULL(PD.DSC_DETALHE,''0'') AS ExtracaoProdutoTipo_Descricao," & vbCrLf &
                                       "						''0'' AS ExtracaoProdutoModalidade_ProdutoModalidadeID," & vbCrLf &
                                       "						''SEM CLASSIFICAÇÃO'' AS ExtracaoProdutoModalide_Descricao," & vbCrLf &
                                       "						''0'' AS ExtracaoProdutoCategoria_ProdutoCategoriaID," & vbCrLf &
                                       "						''SEM CLASSIFICAÇÃO'' AS ExtracaoProdutoCategoria_Descricao," & vbCrLf &
                                       "						''0'' AS ExtracaoProdutoClassificacao_ProdutoClassificacaoID," & vbCrLf &
                                       "						''SEM CLASSIFICAÇÃO'' AS ExtracaoProdutoClassificacao_Descricao," & vbCrLf &
                                       "						CASE WHEN ISNULL(PE.STATUS_PRODUTO,''N'') = ''A'' THEN ''1'' else ''0'' end as ATIVO," & vbCrLf &
                                       "						PE.COD_LOJA" & vbCrLf &
                                       "						FROM TB_PRODUTO_BASICO PB (NOLOCK)" & vbCrLf &
                                       "						LEFT OUTER JOIN TB_PRODUTO_ESTOQUE PE (NOLOCK) ON" & vbCrLf &
                                       "						PE.COD_PRODUTO = PB.COD_PRODUTO" & vbCrLf &
                                       "						LEFT OUTER JOIN TB_FABRICANTE F (NOLOCK) ON" & vbCrLf &
                                       "						F.COD_FABRICANTE = PB.COD_FABRICANTE" & vbCrLf &
                                       "						LEFT OUTER JOIN TB_GRUPO_PRODUTO GP (NOLOCK) ON" & vbCrLf &
                                       "						GP.COD_GRUPO_PRODUTO = PB.COD_GRUPO_PRODUTO" & vbCrLf &
                                       "						LEFT OUTER JOIN TB_TIPO_PRODUTO TP (NOLOCK) ON" & vbCrLf &
                                       "						TP.COD_TIPO_PRODUTO = PB.COD_TIPO_PRODUTO " & vbCrLf &
                                       "						LEFT OUTER JOIN TB_LINHA_PRODUTO LP (NOLOCK) ON " & vbCrLf &
                                       "						LP.COD_LINHA_PRODUTO = PB.COD_LINHA_PRODUTO " & vbCrLf &
                                       "						LEFT OUTER JOIN TB_PRODUTO_RELACIONA PR (NOLOCK) ON" & vbCrLf &
                                       "						PR.COD_PRODUTO = PB.COD_PRODUTO" & vbCrLf &
                                       "						LEFT OUTER JOIN TB_PRODUTO_DETALHE PD (NOLOCK) ON" & vbCrLf &
                                       "						PD.COD_DETALHE = PR.COD_DETALHE'" & vbCrLf & vbCrLf &
                            "END" & vbCrLf

        ' Lists every row of TB_GRUPO_PRODUTO with ATIVO fixed at '1', since no status column is
        ' read. The Produtos view's product-group columns instead come from TB_LINHA_PRODUTO, not
        ' from this table.
        Retorno = Retorno & "--Consulta de Grupo de Produtos" & vbCrLf &
                                   "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_Grupo_Produtos')" & vbCrLf &
                                    "BEGIN" & vbCrLf & vbCrLf &
                                             vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_Grupo_Produtos AS" & vbCrLf &
                                                        "						SELECT" & vbCrLf &
                                                        "						COD_GRUPO_PRODUTO AS ProdutoGrupoID," & vbCrLf &
                                                        "						DSC_GRUPO_PRODUTO AS DESCRICAO," & vbCrLf &
                                                        "						''1'' AS ATIVO" & vbCrLf &
                                                        "						FROM TB_GRUPO_PRODUTO'" & vbCrLf & vbCrLf &
                                    "END" & vbCrLf

        ' TELEFONE concatenates the area code and the number after each null becomes '0'. With
        ' character columns, DDD '11' and a null phone give '110', and two nulls give '00'. ESTADO
        ' is the description looked up in TB_UF by the customer's UF code, or '0' when there is no
        ' match. A null STATUS_CLIENTE becomes '0', so only 'A' counts as active. EMAIL and
        ' PodeSerExcluido are constants, and CLIENTEID and CLIENTESISTEMAID repeat COD_CLIENTE.
        Retorno = Retorno & "--Consulta de Clientes" & vbCrLf &
                                  "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Clientes')" & vbCrLf &
                                  "BEGIN" & vbCrLf & vbCrLf &
                                   vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Clientes AS" & vbCrLf &
                                              "						SELECT" & vbCrLf &
                                              "						COD_CLIENTE AS CLIENTEID," & vbCrLf &
                                              "						NOME_FANTASIA AS NOME," & vbCrLf &
                                              "						ISNULL(CNPJ_CPF,''0'') AS CPFCNPJ," & vbCrLf &
                                              "						ISNULL(MUNICIPIO,''0'') AS CIDADE," & vbCrLf &
                                              "						''0'' EMAIL," & vbCrLf &
                                              "						ISNULL(NRO_CEP,''0'') AS CEP," & vbCrLf &
                                              "						ISNULL(U.DSC_UF,''0'') AS ESTADO," & vbCrLf &
                                              "						ISNULL(NRO_DDD,''0'') + ISNULL(NRO_FONE,''0'') AS TELEFONE," & vbCrLf &
                                              "						ISNULL(BAIRRO,''0'') AS BAIRRO," & vbCrLf &
                                              "						ISNULL(C.NOME_LOGRADOURO,''0'') AS LOGRADOURO," & vbCrLf &
                                              "						ISNULL(NRO_IMOVEL,''0'') AS NUMERO," & vbCrLf &
                                              "						CASE WHEN ISNULL(C.STATUS_CLIENTE,''0'') = ''A'' THEN ''1'' ELSE ''0'' END AS ATIVO," & vbCrLf &
                                              "						''0'' AS PodeSerExcluido," & vbCrLf &
                                              "						COD_CLIENTE AS CLIENTESISTEMAID" & vbCrLf &
                                              "						FROM TB_CLIENTE C (NOLOCK)" & vbCrLf &
                                              "						LEFT OUTER JOIN TB_UF U (NOLOCK) ON" & vbCrLf &
                                              "						U.UF = C.UF'" & vbCrLf & vbCrLf &
                                       "END" & vbCrLf

        ' Reads TB_FABRICANTE and keeps only rows whose COD_TIPO_FABRICANTE is D, F or A. A null
        ' type code never matches IN, so those rows are left out. The Fabricante view below uses
        ' the same table and the same filter, so both views list the same set of codes. Missing
        ' text fields come out as '0', and ATIVO is '1' only for a status of 'A'.
        Retorno = Retorno & "--Consulta de Fornecedores" & vbCrLf &
                            "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Fornecedores')" & vbCrLf &
                            "BEGIN" & vbCrLf & vbCrLf &
                            vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Fornecedores AS" & vbCrLf &
                                       "						SELECT" & vbCrLf &
                                       "						COD_FABRICANTE AS FornecedorID," & vbCrLf &
                                       "						ISNULL(DSC_FANTASIA,''0'') AS NomeFantasia," & vbCrLf &
                                       "						ISNULL(DSC_RAZAO,''0'') AS RazaoSocial," & vbCrLf &
                                       "						ISNULL(CNPJCPF,''0'') AS CNPJ," & vbCrLf &
                                       "						ISNULL(DSC_MUNICIPIO,''0'') AS CIDADE ," & vbCrLf &
                                       "						ISNULL(DSC_EMAIL,''0'') AS EMAIL," & vbCrLf &
                                       "						CASE WHEN ISNULL(STATUS_FABRICANTE,''0'') = ''A'' THEN ''1'' ELSE ''0'' END AS ATIVO," & vbCrLf &
                                       "						''0'' AS PodeSerExcluido" & vbCrLf &
                                       "						FROM TB_FABRICANTE" & vbCrLf &
                                       "						WHERE" & vbCrLf &
                                       "						COD_TIPO_FABRICANTE IN (''D'',''F'',''A'')'" & vbCrLf & vbCrLf &
                             "END" & vbCrLf

        ' Unlike the other views, a null STATUS_DETALHE defaults to 'A' here, so a detail with no
        ' status counts as active ('1'). Only a non-null value other than 'A' gives '0'.
        ' TB_PRODUTO_DETALHE also feeds the ExtracaoProdutoTipo columns of the Produtos view
        ' through TB_PRODUTO_RELACIONA.
        Retorno = Retorno & "--Consulta de Tipo de Produto" & vbCrLf &
                                   "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Tipo')" & vbCrLf &
                                   "BEGIN" & vbCrLf & vbCrLf &
                                   vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Tipo AS" & vbCrLf &
                                              "						SELECT" & vbCrLf &
                                              "						COD_DETALHE AS ProdutoTipoID," & vbCrLf &
                                              "						DSC_DETALHE AS Descricao," & vbCrLf &
                                              "						CASE WHEN ISNULL(STATUS_DETALHE,''A'') = ''A'' THEN ''1'' ELSE ''0'' END AS ATIVO " & vbCrLf &
                                              "						from TB_PRODUTO_DETALHE'" & vbCrLf & vbCrLf &
                                        "END" & vbCrLf

        ' Uses the same source and D/F/A filter as the Fornecedores view, but exposes only the
        ' code, the trade name and the active flag. A missing trade name appears as '0'.
        Retorno = Retorno & "--Consulta de Fabricante" & vbCrLf &
                          "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Fabricante')" & vbCrLf &
                          "BEGIN" & vbCrLf & vbCrLf &
                          vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Fabricante AS" & vbCrLf &
                                     "						SELECT" & vbCrLf &
                                     "						COD_FABRICANTE AS FabricanteID," & vbCrLf &
                                     "						ISNULL(DSC_FANTASIA,''0'') AS Descricao," & vbCrLf &
                                     "						CASE WHEN ISNULL(STATUS_FABRICANTE,''0'') = ''A'' THEN ''1'' ELSE ''0'' END AS ATIVO" & vbCrLf &
                                     "						FROM TB_FABRICANTE" & vbCrLf &
                                     "						WHERE" & vbCrLf &
                                     "						COD_TIPO_FABRICANTE IN (''D'',''F'',''A'')'" & vbCrLf & vbCrLf &
                          "END" & vbCrLf

        ' DATAID counts whole days since 1970-01-01; a sale at 1970-02-01 10:30 gives 31. DATA
        ' converts to text in style 102 (yyyy.mm.dd) and back to DATE, which drops the time. Rows
        ' are grouped by day, product, seller, customer and store, and QTDE counts joined rows
        ' rather than summing quantities. A line is negated when its item status or the sale's
        ' return flag is 'D'. For example, VLR_ITEM 5 times QTD_PEDIDO 3 gives 15, or -15 when
        ' returned. The customer comes only from the TB_DADOS_VENDAS row flagged 'I', otherwise
        ' CLIENTEID is '0'. VALORCUSTOATUAL prices the line at the current stock VALOR_PMU per
        ' unit.
        Retorno = Retorno & "--Consulta de Vendas" & vbCrLf &
                                  "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Vendas')" & vbCrLf &
                                  "BEGIN" & vbCrLf & vbCrLf &
                                  vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Vendas AS" & vbCrLf &
                                             "						SELECT" & vbCrLf &
                                             "						DATEDIFF(DAY,CONVERT(DATE,''19700101''),V.DTA_HRA_VENDA) AS DATAID," & vbCrLf &
                                             "						CONVERT(DATE,CONVERT(VARCHAR,V.DTA_HRA_VENDA,102)) AS DATA," & vbCrLf &
                                             "						I.COD_PRODUTO AS PRODUTOID," & vbCrLf &
                                             "						ISNULL(I.COD_VENDEDOR,''0'') AS VENDEDORID," & vbCrLf &
                                             "						ISNULL(C.COD_CLIENTE,''0'') AS CLIENTEID," & vbCrLf &
                                             "						COUNT(*) AS QTDE," & vbCrLf &
                                             "						SUM(CASE WHEN I.STS_ITEM_MOVIMENTACAO = ''D'' OR ISNULL(V.STS_DEVOLUCAO,'''') = ''D'' THEN (I.VLR_ITEM * I.QTD_PEDIDO) * -1 ELSE I.VLR_ITEM * I.QTD_PEDIDO END) AS VALORBRUTO," & vbCrLf &
                                             "						SUM(CASE WHEN I.STS_ITEM_MOVIMENTACAO = ''D'' OR ISNULL(V.STS_DEVOLUCAO,'''') = ''D'' THEN I.VLR_LIQUIDO * -1 ELSE I.VLR_LIQUIDO END) AS VALORLIQUIDO," & vbCrLf &
                                             "						SUM(CASE WHEN I.STS_ITEM_MOVIMENTACAO = ''D'' OR ISNULL(V.STS_DEVOLUCAO,'''') = ''D'' THEN (I.VLR_PMU * I.QTD_PEDIDO) * -1 ELSE (I.VLR_PMU * I.QTD_PEDIDO) END) AS VALORCUSTO," & vbCrLf &
                                             "						SUM(CASE WHEN I.STS_ITEM_MOVIMENTACAO = ''D'' OR ISNULL(V.STS_DEVOLUCAO,'''') = ''D'' THEN ((PE.VALOR_PMU / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,1) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,1) END ) * I.QTD_PEDIDO) * -1 ELSE ((PE.VALOR_PMU / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,1) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,1) END ) * I.QTD_PEDIDO) END) AS VALORCUSTOATUAL," & vbCrLf &
                                             "						''0'' AS DEPARTAMENTOID," & vbCrLf &
                                             "						V.COD_LOJA" & vbCrLf &
                                             "						FROM TB_VENDAS V (NOLOCK)" & vbCrLf &
                                             "						LEFT OUTER JOIN TB_DADOS_VENDAS DV (NOLOCK) ON" & vbCrLf &
                                             "						DV.NRO_VENDA = V.NRO_VENDA AND" & vbCrLf &
                                             "						DV.COD_LOJA = V.COD_LOJA AND" & vbCrLf &
                                             "						DV.DTA_HRA_VENDA = V.DTA_HRA_VENDA AND" & vbCrLf &
                                             "						DV.FLG_DADOS_VENDAS = ''I''" & vbCrLf &
                                             "						LEFT OUTER JOIN TB_ITENS_MOVIMENTACAO I (NOLOCK) ON" & vbCrLf &
                                             "						I.NRO_MOVIMENTACAO = V.NRO_VENDA AND" & vbCrLf &
                                             "						I.DTA_MOVIMENTACAO = V.DTA_HRA_VENDA AND" & vbCrLf &
                                             "						I.COD_LOJA = V.COD_LOJA" & vbCrLf &
                                             "						LEFT OUTER JOIN TB_CLIENTE C (NOLOCK) ON" & vbCrLf &
                                             "						C.COD_CLIENTE = DV.COD_CLIENTE" & vbCrLf &
                                             "						LEFT OUTER JOIN TB_PRODUTO_ESTOQUE PE (NOLOCK) ON" & vbCrLf &
                                             "						PE.COD_PRODUTO = I.COD_PRODUTO AND" & vbCrLf &
                                             "						PE.COD_LOJA = I.COD_LOJA" & vbCrLf &
                                             "						GROUP BY DATEDIFF(DAY,CONVERT(DATE,''19700101''), V.DTA_HRA_VENDA)," & vbCrLf &
                                             "								 CONVERT(DATE,CONVERT(VARCHAR,V.DTA_HRA_VENDA,102)), " & vbCrLf &
                                             "								 I.COD_PRODUTO, ISNULL(I.COD_VENDEDOR,''0''), ISNULL(C.COD_CLIENTE,''0''), V.COD_LOJA'" & vbCrLf & vbCrLf &
                                 "END" & vbCrLf

        ' Takes notes whose FLAG_RELACIONA is 'F' and joins their 'R' items by note number and
        ' exact date-time. The WHERE tests on I.COD_LOJA and F.COD_FABRICANTE discard notes
        ' without items or without a matching manufacturer, so those two left joins act as inner
        ' joins. CUSTOTABELA and CUSTOUNITARIO are averages per group, computed as SUM divided by
        ' COUNT(*). For example, unit costs 10 and 14 give 24 / 2 = 12. VALORBRUTO evaluates left
        ' to right as (VLR_ITEM / pack) * QTD_PEDIDO; price 24, pack 12 and quantity 5 give 10. A
        ' null VLR_SUBSTITUICAO counts as 0 in VALORST.
        Retorno = Retorno & "--Consulta de Compras" & vbCrLf &
                            "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Compras')" & vbCrLf &
                            "BEGIN" & vbCrLf & vbCrLf &
                            vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Compras AS" & vbCrLf &
                                       "						SELECT" & vbCrLf &
                                       "						DATEDIFF(DAY,CONVERT(DATE,''19700101''),N.DTA_HRA_NOTA) AS DATAID," & vbCrLf &
                                       "						CONVERT(DATE,CONVERT(VARCHAR,N.DTA_HRA_NOTA,102)) AS DATA," & vbCrLf &
                                       "						ISNULL(F.COD_FABRICANTE,''0'') AS FORNCEDORID," & vbCrLf &
                                       "						ISNULL(PB.COD_PRODUTO,''0'') AS PRODUTOID," & vbCrLf &
                                       "						SUM(PE.VALOR_COMPRA / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,0) END) / COUNT(*) AS CUSTOTABELA," & vbCrLf &
                                       "						SUM(I.VLR_ITEM / CASE WHEN ISNULL(I.QTD_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(I.QTD_EMBALAGEM,0) END) / COUNT(*) AS CUSTOUNITARIO ," & vbCrLf &
                                       "						SUM(I.VLR_ITEM / CASE WHEN ISNULL(I.QTD_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(I.QTD_EMBALAGEM,0) END * I.QTD_PEDIDO) AS VALORBRUTO," & vbCrLf &
                                       "						SUM(I.VLR_LIQUIDO) AS VALORLIQUIDO," & vbCrLf &
                                       "						SUM(ISNULL(I.VLR_SUBSTITUICAO,0)) AS VALORST,  " & vbCrLf &
                                       "						SUM(I.QTD_PEDIDO) AS QTDE," & vbCrLf &
                                       "						I.COD_LOJA" & vbCrLf &
                                       "						FROM TB_NOTA N (NOLOCK)" & vbCrLf &
                                       "						LEFT OUTER JOIN TB_ITENS_MOVIMENTACAO I (NOLOCK) ON" & vbCrLf &
                                       "						I.NRO_MOVIMENTACAO = N.NRO_NOTA AND" & vbCrLf &
                                       "						I.DTA_MOVIMENTACAO = N.DTA_HRA_NOTA AND" & vbCrLf &
                                       "						I.FLG_MOVIMENTACAO = ''R'' " & vbCrLf &
                                       "						LEFT OUTER JOIN TB_PRODUTO_BASICO PB (NOLOCK) ON" & vbCrLf &
                                       "						PB.COD_PRODUTO = I.COD_PRODUTO" & vbCrLf &
                                       "						LEFT OUTER JOIN TB_PRODUTO_ESTOQUE PE (NOLOCK) ON" & vbCrLf &
                                       "						PE.COD_PRODUTO = I.COD_PRODUTO AND" & vbCrLf &
                                       "						PE.COD_LOJA = I.COD_LOJA" & vbCrLf &
                                       "						LEFT OUTER JOIN TB_FABRICANTE F (NOLOCK) ON" & vbCrLf &
                                       "						F.COD_FABRICANTE = N.COD_RELACIONA" & vbCrLf &
                                       "						WHERE" & vbCrLf &
                                       "						N.FLAG_RELACIONA = ''F'' AND" & vbCrLf &
                                       "						I.COD_LOJA IS NOT NULL and" & vbCrLf &
                                       "						F.COD_FABRICANTE IS NOT NULL" & vbCrLf &
                                       "						GROUP BY DATEDIFF(DAY,CONVERT(DATE,''19700101''),N.DTA_HRA_NOTA), " & vbCrLf &
                                       "								 CONVERT(DATE,CONVERT(VARCHAR,N.DTA_HRA_NOTA,102))," & vbCrLf &
                                       "								 ISNULL(PB.COD_PRODUTO,''0''), ISNULL(F.COD_FABRICANTE,''0''),I.COD_LOJA'" & vbCrLf & vbCrLf &
                             "END" & vbCrLf

        ' Yields one identifier row per product per stock row, and the identifier is the product
        ' code itself. ATUAL is '1' only when the stock row's status is 'A'. A product with no
        ' stock row gets ATUAL '0' and a null COD_LOJA.
        Retorno = Retorno & "--Consulta de Códigos de Barras" & vbCrLf &
                            "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Identificadores')" & vbCrLf &
                            "BEGIN" & vbCrLf & vbCrLf &
                            vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Identificadores AS" & vbCrLf &
                                       "						SELECT" & vbCrLf &
                                       "						PB.COD_PRODUTO AS PRODUTOID," & vbCrLf &
                                       "						PB.COD_PRODUTO AS IDENTIFICADOR," & vbCrLf &
                                       "						CASE WHEN ISNULL(STATUS_PRODUTO,'''') = ''A'' THEN ''1'' ELSE ''0'' END AS ATUAL," & vbCrLf &
                                       "						PE.COD_LOJA" & vbCrLf &
                                       "						FROM TB_PRODUTO_BASICO PB (NOLOCK) " & vbCrLf &
                                       "						LEFT OUTER JOIN TB_PRODUTO_ESTOQUE PE (NOLOCK) ON" & vbCrLf &
                                       "						PE.COD_PRODUTO = PB.COD_PRODUTO '" & vbCrLf & vbCrLf &
                             "END" & vbCrLf

        ' Groups sale items (FLG_MOVIMENTACAO 'V' with a seller set) by day, seller and store, and
        ' QTDEITEM counts item rows. QTDETICKET is a correlated subquery that counts distinct sale
        ' numbers on the same day, in the same store, that contain an item from the same seller.
        ' Days are compared as DATEDIFF values, so times of day are ignored. For example, three
        ' sales at 09:00, 12:00 and 18:00 by one seller count as 3. The last three measures are
        ' fixed at 0.
        Retorno = Retorno & "--Consulta de Vendas por Vendedor" & vbCrLf &
                                  "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Informacoes')" & vbCrLf &
                                  "BEGIN" & vbCrLf & vbCrLf &
                                  vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Informacoes AS" & vbCrLf &
                                             "						SELECT" & vbCrLf &
                                             "						DATEDIFF(DAY,CONVERT(DATE,''19700101''),I.DTA_MOVIMENTACAO) AS DATAID," & vbCrLf &
                                             "						CONVERT(DATE,CONVERT(VARCHAR,I.DTA_MOVIMENTACAO,102)) AS DATA," & vbCrLf &
                                             "						I.COD_VENDEDOR AS VENDEDORID," & vbCrLf &
                                             "						COUNT(*) AS QTDEITEM," & vbCrLf &
                                             "						(SELECT COUNT(DISTINCT V.NRO_VENDA) FROM TB_VENDAS V " & vbCrLf &
                                             "										 LEFT OUTER JOIN TB_ITENS_MOVIMENTACAO IM (NOLOCK) ON " & vbCrLf &
                                             "										 IM.NRO_MOVIMENTACAO = V.NRO_VENDA AND" & vbCrLf &
                                             "										 IM.DTA_MOVIMENTACAO = V.DTA_HRA_VENDA AND" & vbCrLf &
                                             "										 IM.COD_LOJA = V.COD_LOJA" & vbCrLf &
                                             "										 WHERE " & vbCrLf &
                                             "										 DATEDIFF(DAY,CONVERT(DATE,''19700101''),V.DTA_HRA_VENDA) = DATEDIFF(DAY,CONVERT(DATE,''19700101''),I.DTA_MOVIMENTACAO) AND" & vbCrLf &
                                             "										 V.COD_LOJA = I.COD_LOJA AND" & vbCrLf &
                                             "										 IM.COD_VENDEDOR = I.COD_VENDEDOR) AS QTDETICKET," & vbCrLf &
                                             "						0 AS QTDEATENDIDO," & vbCrLf &
                                             "						0 AS VALORDIATRABALHO," & vbCrLf &
                                             "						0 AS HORASDIATRABALHO," & vbCrLf &
                                             "						I.COD_LOJA" & vbCrLf &
                                             "						FROM TB_ITENS_MOVIMENTACAO I (NOLOCK) " & vbCrLf &
                                             "						WHERE " & vbCrLf &
                                             "						I.FLG_MOVIMENTACAO = ''V'' AND" & vbCrLf &
                                             "						I.COD_VENDEDOR IS NOT NULL" & vbCrLf &
                                             "						GROUP BY DATEDIFF(DAY,CONVERT(DATE,''19700101''), I.DTA_MOVIMENTACAO), " & vbCrLf &
                                             "								 CONVERT(DATE,CONVERT(VARCHAR,I.DTA_MOVIMENTACAO,102)), I.COD_VENDEDOR, I.COD_LOJA'" & vbCrLf & vbCrLf &
                                 "END" & vbCrLf

        ' A snapshot as of the moment the view is queried: DATAID and DATA come from GETDATE(), so
        ' the same stock rows report a new day each day. Here ISNULL wraps the price itself, so a
        ' null purchase price or PMU gives a cost of 0. A zero or null pack size again divides by
        ' 1. There is one row per product per stock row, and COD_LOJA is null when a product has
        ' no stock row.
        Retorno = Retorno & "--Consulta de Estoque " & vbCrLf &
                            "IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Estoque')" & vbCrLf &
                            "BEGIN" & vbCrLf & vbCrLf &
                            vbTab & "EXEC sp_executesql N'CREATE VIEW Consulta_de_Estoque AS" & vbCrLf &
                                       "						SELECT" & vbCrLf &
                                       "						DATEDIFF(DAY,CONVERT(DATE,''19700101''),getdate()) AS DATAID," & vbCrLf &
                                       "						CONVERT(DATE,CONVERT(VARCHAR,GETDATE(),102)) AS DATA," & vbCrLf &
                                       "						PB.COD_PRODUTO AS PRODUTOID," & vbCrLf &
                                       "						ISNULL(PE.QTA_ESTOQUE,0) AS QTDE," & vbCrLf &
                                       "						ISNULL(PE.VALOR_COMPRA,0) / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,0) END CUSTOUNITARIO," & vbCrLf &
                                       "						ISNULL(PE.VALOR_PMU,0) / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,0) END CUSTOMEDIO, " & vbCrLf &
                                       "						PE.COD_LOJA" & vbCrLf &
                                       "						FROM TB_PRODUTO_BASICO PB (NOLOCK) " & vbCrLf &
                                       "						LEFT OUTER JOIN TB_PRODUTO_ESTOQUE PE (NOLOCK) ON" & vbCrLf &
                                       "						PE.COD_PRODUTO = PB.COD_PRODUTO'" & vbCrLf & vbCrLf &
                             "END" & vbCrLf

        ' Returns the full drop-then-create text; nothing is executed against a database here.
        Return Retorno

    End Function

End Class
