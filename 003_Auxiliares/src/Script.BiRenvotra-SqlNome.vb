Imports System.Text

Partial Public Class Script
    ''' <summary>
    ''' Builds one T-SQL script that creates the reporting views, then a SQL login and a database
    ''' user with db_datareader. The script is only returned as text, and the caller runs it in the
    ''' target database. sUsuario and sSenha are placed only through SqlNome and SqlTexto, so they
    ''' always land inside brackets or inside a quoted literal.
    ''' </summary>
    Public Shared Function BiRenvotra(ByVal sBanco As String, ByVal sUsuario As String, ByVal sSenha As String) As String
        ' The script is only built as text here; nothing opens a connection. AppendLine ends every
        ' fragment with a line break, which keeps consecutive statements and the -- label lines
        ' apart. The text has no GO separators, so the caller can send it as one batch, and the
        ' order below matters: the views are dropped, then recreated, then the login and the user
        ' are set up.
        Dim sbSql As New StringBuilder

        ' OBJECT_ID with type 'V' is non-null only when the name belongs to a view, so a table or
        ' procedure with one of these names is not dropped, and the later CREATE VIEW for that
        ' name then fails because the name is already taken. The name is resolved in the default
        ' schema of the session that runs the script.
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Vendedores', 'V') IS NOT NULL DROP VIEW Consulta_de_Vendedores ")
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Produtos', 'V') IS NOT NULL DROP VIEW Consulta_de_Produtos")
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_Grupo_Produtos', 'V') IS NOT NULL DROP VIEW Consulta_Grupo_Produtos")
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Clientes', 'V') IS NOT NULL DROP VIEW Consulta_de_Clientes")
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Fornecedores', 'V') IS NOT NULL DROP VIEW Consulta_de_Fornecedores")
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Tipo', 'V') IS NOT NULL DROP VIEW Consulta_de_Tipo")
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Fabricante', 'V') IS NOT NULL DROP VIEW Consulta_de_Fabricante")
        ' None of these views reads another of them; each reads base tables only, so the drops can
        ' run in any order.
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Vendas', 'V') IS NOT NULL DROP VIEW Consulta_de_Vendas")
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Identificadores', 'V') IS NOT NULL DROP VIEW Consulta_de_Identificadores")
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Informacoes', 'V') IS NOT NULL DROP VIEW Consulta_de_Informacoes")
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Estoque', 'V') IS NOT NULL DROP VIEW Consulta_de_Estoque")
        ' These twelve drops pair one for one with the twelve creation blocks below. A new view
        ' needs both a drop line here and a creation block, or a later run finds the old view,
        ' skips its creation block and keeps the old definition.
        sbSql.AppendLine(" IF OBJECT_ID('Consulta_de_Compras', 'V') IS NOT NULL DROP VIEW Consulta_de_Compras")

        ' Each existing view is dropped above, and each view is then created only when no view of
        ' that name exists, so the definitions below replace any view already present.
        sbSql.AppendLine("--Consulta de Vendedores")
        ' SYS.VIEWS is searched by name only, across every schema, so a view with this name in
        ' another schema, which the drop above does not reach, also makes this block be skipped.
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Vendedores')")
        sbSql.AppendLine("BEGIN")
        ' One row per row of TB_USUARIO_SISTEMA with no filter, so inactive users are listed too
        ' and only ATIVO tells them apart. VENDEDORID and VENDEDORSISTEMAID carry the same code,
        ' and CEP is the constant '0'. A null ST_REG is read as 'E', which is not 'A', so such a
        ' user gets ATIVO '0'; only ST_REG 'A' gives '1'.
        sbSql.AppendLine("")
        ' CREATE VIEW must be the first statement of its batch, so it runs through sp_executesql
        ' inside the IF block. Inside the N'...' literal every single quote is doubled. ''''
        ' therefore reaches the view as an empty string, and ''0'' reaches it as '0'.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Vendedores AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + "COD_USUARIO_SISTEMA AS VENDEDORID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + "DSC_USUARIO_SISTEMA AS NOME," + vbCrLf + _
                                 vbTab + vbTab + vbTab + "        ISNULL(NRO_CGCPF,'''') AS CPF," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + "''0'' AS CEP," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + "ISNULL(EMAIL,'''') AS EMAIL," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + "CASE WHEN ISNULL(ST_REG,''E'') = ''A'' THEN ''1'' ELSE ''0'' END  AS ATIVO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + "COD_USUARIO_SISTEMA AS VENDEDORSISTEMAID" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + "FROM TB_USUARIO_SISTEMA'" + vbCrLf)
        sbSql.AppendLine("END")
        ' Each -- label is a T-SQL line comment and reaches the server with the script. It ends at
        ' the line break AppendLine adds; if a label shared a line with the following IF, that IF
        ' would become part of the comment and be ignored.
        sbSql.AppendLine("--Consulta de Produtos")
        ' Besides the one row per store, the join through TB_PRODUTO_RELACIONA adds a row for each
        ' related detail, so a product stocked in 2 stores with 3 related details appears 6 times.
        ' A product with no related row keeps one row per store, and both of its type columns read
        ' '0'.
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Produtos')")
        sbSql.AppendLine("BEGIN")
        ' CUSTOUNITARIO and CUSTOMEDIO divide the stock row's VALOR_COMPRA and VALOR_PMU by
        ' QTA_EMBALAGEM, with a null or zero package count replaced by 1 so the division never
        ' hits zero. VALOR_COMPRA 120 with QTA_EMBALAGEM 12 gives 10, and with QTA_EMBALAGEM 0
        ' gives 120. The outer ISNULL turns a missing stock row into 0. Each (NOLOCK) hint reads
        ' without waiting on locks, so uncommitted changes can show up in the results.
        sbSql.AppendLine("")
        ' The join to TB_PRODUTO_ESTOQUE has no store condition, so a product gets one row per
        ' COD_LOJA. A product with no stock row gets a single row with a null COD_LOJA and zero
        ' cost and stock.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Produtos AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PB.COD_PRODUTO AS PRODUTOID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PB.DSC_PRODUTO AS DESCRICAO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PE.VALOR_COMPRA / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,0) END,0) AS CUSTOUNITARIO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PE.VALOR_PMU / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,0) END,0) AS CUSTOMEDIO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PE.QTA_ESTOQUE,0) AS QTDEATUAEMESTOQUE," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PB.COD_UNIDADE,''UN'') AS UNIDADE," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PB.COD_PRODUTO,''0'') AS COD_BARRA," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PB.COD_FABRICANTE,''0'') AS ExtracaoFabricante_FabricanteID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(F.DSC_FANTASIA,''SEM CLASSIFICAÇÃO'') AS ExtracaoFabricante_Descricao," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PB.COD_LINHA_PRODUTO,''0'') AS ExtracaoProdutoGrupo_ProdutoGrupoID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(LP.DSC_LINHA_PRODUTO,''SEM CLASSIFICAÇÃO'') AS ExtracaoProdutoGrupo_Descricao," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PD.COD_DETALHE,''0'') AS ExtracaoProdutoTipo_ProdutoTipoID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PD.DSC_DETALHE,''0'') AS ExtracaoProdutoTipo_Descricao," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''0'' AS ExtracaoProdutoModalidade_ProdutoModalidadeID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''SEM CLASSIFICAÇÃO'' AS ExtracaoProdutoModalide_Descricao," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''0'' AS ExtracaoProdutoCategoria_ProdutoCategoriaID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''SEM CLASSIFICAÇÃO'' AS ExtracaoProdutoCategoria_Descricao," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''0'' AS ExtracaoProdutoClassificacao_ProdutoClassificacaoID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''SEM CLASSIFICAÇÃO'' AS ExtracaoProdutoClassificacao_Descricao," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "CASE WHEN ISNULL(PE.STATUS_PRODUTO,''N'') = ''A'' THEN ''1'' else ''0'' end as ATIVO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PE.COD_LOJA" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "FROM TB_PRODUTO_BASICO PB (NOLOCK)" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_PRODUTO_ESTOQUE PE (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PE.COD_PRODUTO = PB.COD_PRODUTO" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_FABRICANTE F (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "F.COD_FABRICANTE = PB.COD_FABRICANTE" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_GRUPO_PRODUTO GP (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "GP.COD_GRUPO_PRODUTO = PB.COD_GRUPO_PRODUTO" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_TIPO_PRODUTO TP (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "TP.COD_TIPO_PRODUTO = PB.COD_TIPO_PRODUTO " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_LINHA_PRODUTO LP (NOLOCK) ON " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LP.COD_LINHA_PRODUTO = PB.COD_LINHA_PRODUTO " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_PRODUTO_RELACIONA PR (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PR.COD_PRODUTO = PB.COD_PRODUTO" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_PRODUTO_DETALHE PD (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PD.COD_DETALHE = PR.COD_DETALHE'" + vbCrLf)
        sbSql.AppendLine("END")
        sbSql.AppendLine("--Consulta de Grupo de Produtos")
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_Grupo_Produtos')")
        sbSql.AppendLine("BEGIN")
        ' A direct projection of TB_GRUPO_PRODUTO, one row per group. It has no (NOLOCK) hint, so
        ' its reads take shared locks as usual, unlike the views around it.
        sbSql.AppendLine("")
        ' Every group is reported as active ('1'); the table holds no status for it here.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_Grupo_Produtos AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "COD_GRUPO_PRODUTO AS ProdutoGrupoID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "DSC_GRUPO_PRODUTO AS DESCRICAO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''1'' AS ATIVO" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "FROM TB_GRUPO_PRODUTO'" + vbCrLf)
        sbSql.AppendLine("END")
        sbSql.AppendLine("--Consulta de Clientes")
        ' CLIENTEID here is COD_CLIENTE, the same column Consulta_de_Vendas reads through its
        ' TB_CLIENTE join, so the two views match on it. Sales without a client carry '0' there,
        ' which matches a row here only if a client has that code.
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Clientes')")
        sbSql.AppendLine("BEGIN")
        ' One row per client. ESTADO comes from TB_UF matched on C.UF, so a client whose UF has no
        ' match reads '0'. EMAIL and PodeSerExcluido are the constant '0', and each other nullable
        ' text column also falls back to '0', so consumers see '0' rather than null. ATIVO is '1'
        ' only for STATUS_CLIENTE 'A'; a null status becomes '0' and reads as inactive.
        sbSql.AppendLine("")
        ' TELEFONE joins DDD and number as strings. When either part is null it becomes '0', so a
        ' missing DDD with number 12345678 gives '012345678'.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Clientes AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "COD_CLIENTE AS CLIENTEID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "NOME_FANTASIA AS NOME," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(CNPJ_CPF,''0'') AS CPFCNPJ," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(MUNICIPIO,''0'') AS CIDADE," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''0'' EMAIL," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(NRO_CEP,''0'') AS CEP," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(U.DSC_UF,''0'') AS ESTADO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(NRO_DDD,''0'') + ISNULL(NRO_FONE,''0'') AS TELEFONE," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(BAIRRO,''0'') AS BAIRRO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(C.NOME_LOGRADOURO,''0'') AS LOGRADOURO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(NRO_IMOVEL,''0'') AS NUMERO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "CASE WHEN ISNULL(C.STATUS_CLIENTE,''0'') = ''A'' THEN ''1'' ELSE ''0'' END AS ATIVO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''0'' AS PodeSerExcluido," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "COD_CLIENTE AS CLIENTESISTEMAID" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "FROM TB_CLIENTE C (NOLOCK)" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_UF U (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "U.UF = C.UF'" + vbCrLf)
        sbSql.AppendLine("END")
        sbSql.AppendLine("--Consulta de Fornecedores")
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Fornecedores')")
        sbSql.AppendLine("BEGIN")
        ' FornecedorID here and FabricanteID in Consulta_de_Fabricante are both COD_FABRICANTE
        ' from the same filtered rows, so the two views match on that code. A null text field
        ' becomes '0', ATIVO is '1' only for STATUS_FABRICANTE 'A', and PodeSerExcluido is the
        ' constant '0'.
        sbSql.AppendLine("")
        ' Suppliers are read from TB_FABRICANTE and restricted to the same COD_TIPO_FABRICANTE
        ' codes as Consulta_de_Fabricante, so the two views list the same rows.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Fornecedores AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "COD_FABRICANTE AS FornecedorID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(DSC_FANTASIA,''0'') AS NomeFantasia," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(DSC_RAZAO,''0'') AS RazaoSocial," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(CNPJCPF,''0'') AS CNPJ," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(DSC_MUNICIPIO,''0'') AS CIDADE ," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(DSC_EMAIL,''0'') AS EMAIL," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "CASE WHEN ISNULL(STATUS_FABRICANTE,''0'') = ''A'' THEN ''1'' ELSE ''0'' END AS ATIVO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''0'' AS PodeSerExcluido" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "FROM TB_FABRICANTE" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "WHERE" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "COD_TIPO_FABRICANTE IN (''D'',''F'',''A'')'" + vbCrLf)
        sbSql.AppendLine("END")
        sbSql.AppendLine("--Consulta de Tipo de Produto")
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Tipo')")
        sbSql.AppendLine("BEGIN")
        ' Reads TB_PRODUTO_DETALHE, the table Consulta_de_Produtos reaches through
        ' TB_PRODUTO_RELACIONA, so ProdutoTipoID here matches ExtracaoProdutoTipo_ProdutoTipoID
        ' there. A product without a related detail shows '0' in that column, a code that appears
        ' here only if TB_PRODUTO_DETALHE holds it.
        sbSql.AppendLine("")
        ' Here a null STATUS_DETALHE defaults to 'A' and so counts as active. The other views
        ' treat a null status as inactive.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Tipo AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "COD_DETALHE AS ProdutoTipoID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "DSC_DETALHE AS Descricao," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "CASE WHEN ISNULL(STATUS_DETALHE,''A'') = ''A'' THEN ''1'' ELSE ''0'' END AS ATIVO " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "from TB_PRODUTO_DETALHE'" + vbCrLf)
        sbSql.AppendLine("END")

        sbSql.AppendLine("--Consulta de Fabricante")
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Fabricante')")
        sbSql.AppendLine("BEGIN")
        ' Lists the same COD_TIPO_FABRICANTE codes as Consulta_de_Fornecedores, with Descricao
        ' taken from DSC_FANTASIA or '0'. Consulta_de_Produtos takes
        ' ExtracaoFabricante_FabricanteID from PB.COD_FABRICANTE without this filter, so a product
        ' can carry a manufacturer code whose type is outside D, F and A and which has no row
        ' here.
        sbSql.AppendLine("")
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Fabricante AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "COD_FABRICANTE AS FabricanteID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(DSC_FANTASIA,''0'') AS Descricao," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "CASE WHEN ISNULL(STATUS_FABRICANTE,''0'') = ''A'' THEN ''1'' ELSE ''0'' END AS ATIVO" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "FROM TB_FABRICANTE" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "WHERE" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "COD_TIPO_FABRICANTE IN (''D'',''F'',''A'')'" + vbCrLf)
        sbSql.AppendLine("END")

        ' Consulta_de_Vendas yields one row per day, product, seller, client and store. Items join
        ' to a sale on number, full date and time, and store. The client comes from the
        ' TB_DADOS_VENDAS row flagged 'I'; a sale without that row, or whose client is not found,
        ' groups under CLIENTEID '0', and an item without a seller under VENDEDORID '0'. QTDE is
        ' COUNT(*), the number of joined item rows in the group, not the sum of QTD_PEDIDO.
        sbSql.AppendLine("--Consulta de Vendas")
        ' DATA converts the date to text in style 102, which is yyyy.mm.dd, and back to DATE,
        ' which drops the time. The GROUP BY repeats the DATEDIFF, DATA and ISNULL expressions of
        ' the SELECT exactly; a change to one of them must be copied there, or SQL Server rejects
        ' the view.
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Vendas')")
        sbSql.AppendLine("BEGIN")
        ' Each amount is negated when the item status or the sale's STS_DEVOLUCAO is 'D', so
        ' returns subtract. With VLR_ITEM 5 and QTD_PEDIDO 3, VALORBRUTO adds 15 for a sale and
        ' -15 for a return. VALORCUSTO uses the VLR_PMU stored on the item, while VALORCUSTOATUAL
        ' uses the current PE.VALOR_PMU per unit: VALOR_PMU 24, QTA_EMBALAGEM 12 and QTD_PEDIDO 3
        ' give 6. There a null QTA_EMBALAGEM becomes 1, and so does 0.
        sbSql.AppendLine("")
        ' DATAID is the whole number of days from 19700101 to the sale, with the time ignored. A
        ' sale ten days after that epoch gives 10.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Vendas AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "DATEDIFF(DAY,CONVERT(DATE,''19700101''),V.DTA_HRA_VENDA) AS DATAID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "CONVERT(DATE,CONVERT(VARCHAR,V.DTA_HRA_VENDA,102)) AS DATA," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.COD_PRODUTO AS PRODUTOID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(I.COD_VENDEDOR,''0'') AS VENDEDORID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(C.COD_CLIENTE,''0'') AS CLIENTEID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "COUNT(*) AS QTDE," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SUM(CASE WHEN I.STS_ITEM_MOVIMENTACAO = ''D'' OR ISNULL(V.STS_DEVOLUCAO,'''') = ''D'' THEN (I.VLR_ITEM * I.QTD_PEDIDO) * -1 ELSE I.VLR_ITEM * I.QTD_PEDIDO END) AS VALORBRUTO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SUM(CASE WHEN I.STS_ITEM_MOVIMENTACAO = ''D'' OR ISNULL(V.STS_DEVOLUCAO,'''') = ''D'' THEN I.VLR_LIQUIDO * -1 ELSE I.VLR_LIQUIDO END) AS VALORLIQUIDO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SUM(CASE WHEN I.STS_ITEM_MOVIMENTACAO = ''D'' OR ISNULL(V.STS_DEVOLUCAO,'''') = ''D'' THEN (I.VLR_PMU * I.QTD_PEDIDO) * -1 ELSE (I.VLR_PMU * I.QTD_PEDIDO) END) AS VALORCUSTO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SUM(CASE WHEN I.STS_ITEM_MOVIMENTACAO = ''D'' OR ISNULL(V.STS_DEVOLUCAO,'''') = ''D'' THEN ((PE.VALOR_PMU / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,1) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,1) END ) * I.QTD_PEDIDO) * -1 ELSE ((PE.VALOR_PMU / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,1) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,1) END ) * I.QTD_PEDIDO) END) AS VALORCUSTOATUAL," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "''0'' AS DEPARTAMENTOID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "V.COD_LOJA" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "FROM TB_VENDAS V (NOLOCK)" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_DADOS_VENDAS DV (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "DV.NRO_VENDA = V.NRO_VENDA AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "DV.COD_LOJA = V.COD_LOJA AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "DV.DTA_HRA_VENDA = V.DTA_HRA_VENDA AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "DV.FLG_DADOS_VENDAS = ''I''" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_ITENS_MOVIMENTACAO I (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.NRO_MOVIMENTACAO = V.NRO_VENDA AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.DTA_MOVIMENTACAO = V.DTA_HRA_VENDA AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.COD_LOJA = V.COD_LOJA" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_CLIENTE C (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "C.COD_CLIENTE = DV.COD_CLIENTE" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_PRODUTO_ESTOQUE PE (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PE.COD_PRODUTO = I.COD_PRODUTO AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PE.COD_LOJA = I.COD_LOJA" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "GROUP BY DATEDIFF(DAY,CONVERT(DATE,''19700101''), V.DTA_HRA_VENDA)," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " CONVERT(DATE,CONVERT(VARCHAR,V.DTA_HRA_VENDA,102)), " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " I.COD_PRODUTO, ISNULL(I.COD_VENDEDOR,''0''), ISNULL(C.COD_CLIENTE,''0''), V.COD_LOJA'" + vbCrLf)
        sbSql.AppendLine("END")

        ' Consulta_de_Compras takes only notas with FLAG_RELACIONA 'F', finds their supplier in
        ' TB_FABRICANTE by N.COD_RELACIONA, and their items by number, full date and time, and
        ' FLG_MOVIMENTACAO 'R', with no store condition on that join. The store in each row is the
        ' item's COD_LOJA, and rows group per day, product, supplier and store.
        sbSql.AppendLine("--Consulta de Compras")
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Compras')")
        sbSql.AppendLine("BEGIN")
        ' CUSTOTABELA and CUSTOUNITARIO divide a sum by COUNT(*), giving the mean per item row:
        ' two rows with unit costs 10 and 14 give 12. Both replace a null or zero package count by
        ' 1. VALORBRUTO evaluates left to right as (VLR_ITEM / QTD_EMBALAGEM) * QTD_PEDIDO, so
        ' VLR_ITEM 24, QTD_EMBALAGEM 12 and QTD_PEDIDO 5 give 10. VALORST counts a null
        ' VLR_SUBSTITUICAO as 0, while SUM simply skips a null VLR_LIQUIDO.
        sbSql.AppendLine("")
        ' The WHERE tests on I.COD_LOJA and F.COD_FABRICANTE drop any nota without matching 'R'
        ' items or without a matching supplier. The outer joins to those tables therefore keep no
        ' unmatched rows.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Compras AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "DATEDIFF(DAY,CONVERT(DATE,''19700101''),N.DTA_HRA_NOTA) AS DATAID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "CONVERT(DATE,CONVERT(VARCHAR,N.DTA_HRA_NOTA,102)) AS DATA," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(F.COD_FABRICANTE,''0'') AS FORNCEDORID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PB.COD_PRODUTO,''0'') AS PRODUTOID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SUM(PE.VALOR_COMPRA / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,0) END) / COUNT(*) AS CUSTOTABELA," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SUM(I.VLR_ITEM / CASE WHEN ISNULL(I.QTD_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(I.QTD_EMBALAGEM,0) END) / COUNT(*) AS CUSTOUNITARIO ," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SUM(I.VLR_ITEM / CASE WHEN ISNULL(I.QTD_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(I.QTD_EMBALAGEM,0) END * I.QTD_PEDIDO) AS VALORBRUTO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SUM(I.VLR_LIQUIDO) AS VALORLIQUIDO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SUM(ISNULL(I.VLR_SUBSTITUICAO,0)) AS VALORST,  " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SUM(I.QTD_PEDIDO) AS QTDE," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.COD_LOJA" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "FROM TB_NOTA N (NOLOCK)" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_ITENS_MOVIMENTACAO I (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.NRO_MOVIMENTACAO = N.NRO_NOTA AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.DTA_MOVIMENTACAO = N.DTA_HRA_NOTA AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.FLG_MOVIMENTACAO = ''R'' " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_PRODUTO_BASICO PB (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PB.COD_PRODUTO = I.COD_PRODUTO" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_PRODUTO_ESTOQUE PE (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PE.COD_PRODUTO = I.COD_PRODUTO AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PE.COD_LOJA = I.COD_LOJA" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_FABRICANTE F (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "F.COD_FABRICANTE = N.COD_RELACIONA" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "WHERE" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "N.FLAG_RELACIONA = ''F'' AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.COD_LOJA IS NOT NULL and" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "F.COD_FABRICANTE IS NOT NULL" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "GROUP BY DATEDIFF(DAY,CONVERT(DATE,''19700101''),N.DTA_HRA_NOTA), " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " CONVERT(DATE,CONVERT(VARCHAR,N.DTA_HRA_NOTA,102))," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " ISNULL(PB.COD_PRODUTO,''0''), ISNULL(F.COD_FABRICANTE,''0''),I.COD_LOJA'" + vbCrLf)
        sbSql.AppendLine("END")

        sbSql.AppendLine("--Consulta de Códigos de Barras")
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Identificadores')")
        sbSql.AppendLine("BEGIN")
        ' IDENTIFICADOR repeats PRODUTOID, so each row gives a product exactly one identifier, its
        ' own code, for each store row it has.
        sbSql.AppendLine("")
        ' The product code itself serves as the identifier, and the row repeats once per stock
        ' row, as in Consulta_de_Produtos. A product with no stock row reads ATUAL '0', because a
        ' null status is treated as empty.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Identificadores AS" + vbCrLf + _
                                  vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                  vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PB.COD_PRODUTO AS PRODUTOID," + vbCrLf + _
                                  vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PB.COD_PRODUTO AS IDENTIFICADOR," + vbCrLf + _
                                  vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "CASE WHEN ISNULL(STATUS_PRODUTO,'''') = ''A'' THEN ''1'' ELSE ''0'' END AS ATUAL," + vbCrLf + _
                                  vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PE.COD_LOJA" + vbCrLf + _
                                  vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "FROM TB_PRODUTO_BASICO PB (NOLOCK) " + vbCrLf + _
                                  vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_PRODUTO_ESTOQUE PE (NOLOCK) ON" + vbCrLf + _
                                  vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PE.COD_PRODUTO = PB.COD_PRODUTO '" + vbCrLf)
        sbSql.AppendLine("END")

        ' Consulta_de_Informacoes reads TB_ITENS_MOVIMENTACAO directly and groups per day, seller
        ' and store. QTDEATENDIDO, VALORDIATRABALHO and HORASDIATRABALHO are the constant 0 in
        ' every row.
        sbSql.AppendLine("--Consulta de Vendas por Vendedor")
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Informacoes')")
        sbSql.AppendLine("BEGIN")
        ' QTDETICKET runs a subquery per group that counts distinct NRO_VENDA in the same store
        ' and day having at least one item by this seller; days are compared as DATEDIFF day
        ' numbers, so the time of day plays no part. A seller with 7 'V' items spread over 3 sales
        ' that day, and no other items, gets QTDEITEM 7 and QTDETICKET 3. The subquery does not
        ' test FLG_MOVIMENTACAO, so any item of that seller in a sale makes it count.
        sbSql.AppendLine("")
        ' Only items with FLG_MOVIMENTACAO 'V' and a non-null seller are counted. QTDEITEM is the
        ' number of such item rows per day, seller and store.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Informacoes AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "DATEDIFF(DAY,CONVERT(DATE,''19700101''),I.DTA_MOVIMENTACAO) AS DATAID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "CONVERT(DATE,CONVERT(VARCHAR,I.DTA_MOVIMENTACAO,102)) AS DATA," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.COD_VENDEDOR AS VENDEDORID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "COUNT(*) AS QTDEITEM," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "(SELECT COUNT(DISTINCT V.NRO_VENDA) FROM TB_VENDAS V " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " LEFT OUTER JOIN TB_ITENS_MOVIMENTACAO IM (NOLOCK) ON " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " IM.NRO_MOVIMENTACAO = V.NRO_VENDA AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " IM.DTA_MOVIMENTACAO = V.DTA_HRA_VENDA AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " IM.COD_LOJA = V.COD_LOJA" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " WHERE " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " DATEDIFF(DAY,CONVERT(DATE,''19700101''),V.DTA_HRA_VENDA) = DATEDIFF(DAY,CONVERT(DATE,''19700101''),I.DTA_MOVIMENTACAO) AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " V.COD_LOJA = I.COD_LOJA AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " IM.COD_VENDEDOR = I.COD_VENDEDOR) AS QTDETICKET," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "0 AS QTDEATENDIDO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "0 AS VALORDIATRABALHO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "0 AS HORASDIATRABALHO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.COD_LOJA" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "FROM TB_ITENS_MOVIMENTACAO I (NOLOCK) " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "WHERE " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.FLG_MOVIMENTACAO = ''V'' AND" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "I.COD_VENDEDOR IS NOT NULL" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "GROUP BY DATEDIFF(DAY,CONVERT(DATE,''19700101''), I.DTA_MOVIMENTACAO), " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + " CONVERT(DATE,CONVERT(VARCHAR,I.DTA_MOVIMENTACAO,102)), I.COD_VENDEDOR, I.COD_LOJA'" + vbCrLf)
        sbSql.AppendLine("END")

        sbSql.AppendLine("--Consulta de Estoque ")
        sbSql.AppendLine("IF NOT EXISTS (SELECT NAME FROM SYS.VIEWS WHERE NAME = 'Consulta_de_Estoque')")
        sbSql.AppendLine("BEGIN")
        ' One row per product and stock row, like Consulta_de_Produtos without the detail join.
        ' The cost columns divide by QTA_EMBALAGEM with null or zero replaced by 1, so
        ' VALOR_COMPRA 50 with a null package count gives 50. A product with no stock row yields
        ' one row with a null COD_LOJA, QTDE 0 and both costs 0.
        sbSql.AppendLine("")
        ' DATAID and DATA come from GETDATE() when the view is queried, so every row carries the
        ' current day and the view shows current stock only.
        sbSql.AppendLine(vbTab + "EXEC sp_executesql N'CREATE VIEW Consulta_de_Estoque AS" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "SELECT" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "DATEDIFF(DAY,CONVERT(DATE,''19700101''),getdate()) AS DATAID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "CONVERT(DATE,CONVERT(VARCHAR,GETDATE(),102)) AS DATA," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PB.COD_PRODUTO AS PRODUTOID," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PE.QTA_ESTOQUE,0) AS QTDE," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PE.VALOR_COMPRA,0) / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,0) END CUSTOUNITARIO," + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "ISNULL(PE.VALOR_PMU,0) / CASE WHEN ISNULL(PE.QTA_EMBALAGEM,0) = 0 THEN 1 ELSE ISNULL(PE.QTA_EMBALAGEM,0) END CUSTOMEDIO, " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PE.COD_LOJA" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "FROM TB_PRODUTO_BASICO PB (NOLOCK) " + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "LEFT OUTER JOIN TB_PRODUTO_ESTOQUE PE (NOLOCK) ON" + vbCrLf + _
                                 vbTab + vbTab + vbTab + vbTab + vbTab + vbTab + "PE.COD_PRODUTO = PB.COD_PRODUTO'" + vbCrLf)
        sbSql.AppendLine("END")

        ' The name is compared as a string literal, so it goes through SqlTexto. SQL logins are
        ' checked here whether enabled or disabled.
        sbSql.AppendLine("IF NOT EXISTS(SELECT NAME FROM SYS.sql_logins WHERE NAME = '" + SqlTexto(sUsuario) + "')")
        ' DEFAULT_LANGUAGE = PORTUGUESE makes this login's sessions read ambiguous date strings
        ' day first. The views compare against '19700101', a form SQL Server reads the same under
        ' any language, so their day numbers do not depend on this setting.
        sbSql.AppendLine("BEGIN")
        ' The login name and default database are identifiers, so they go through SqlNome. The
        ' password is a literal, so it goes through SqlTexto. CHECK_POLICY = OFF means the
        ' password is not tested against the Windows password policy.
        sbSql.AppendLine(vbTab + " create login " & SqlNome(sUsuario) & " with password ='" & SqlTexto(sSenha) & "', DEFAULT_DATABASE = " & SqlNome(sBanco) & ", DEFAULT_LANGUAGE = PORTUGUESE, CHECK_POLICY = OFF")
        ' When the login already exists this whole block is skipped, so a new sSenha does not
        ' replace the existing password and DEFAULT_DATABASE is not changed.
        sbSql.AppendLine("END")
        ' The user is created in the database where the script runs, which is not necessarily
        ' sBanco. The check matches by name only, so an existing user of that name is kept as it
        ' is and is not added to db_datareader.
        sbSql.AppendLine("IF NOT EXISTS(SELECT * FROM SYS.sysusers WHERE NAME = '" + SqlTexto(sUsuario) + "')")
        ' sys.sysusers lists both users and roles of the current database, so a role with this
        ' name also makes this block be skipped.
        sbSql.AppendLine("BEGIN")
        ' FOR LOGIN ties the database user to the login created or found above. The user name
        ' equals the login name, which is why sp_addrolemember below can name the same value.
        sbSql.AppendLine(vbTab + "  CREATE USER " + SqlNome(sUsuario) + " FOR LOGIN " + SqlNome(sUsuario))
        ' db_datareader grants SELECT on every table and view in this database and no write
        ' rights.
        sbSql.AppendLine(vbTab + "  EXEC sp_addrolemember N'db_datareader', N'" + SqlTexto(sUsuario) + "'")
        sbSql.AppendLine("END")

        ' The same arguments always produce the same text. Running it again drops and recreates
        ' all twelve views and skips the login and user steps once they exist.
        Return sbSql.ToString

    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a T-SQL '...' literal. O'Brien becomes
    ''' O''Brien.
    ''' </summary>
    Private Shared Function SqlTexto(ByVal sValor As String) As String
        ' Only the single quote is changed, and the result is meant for one level of '...'
        ' literal. The login and user statements use it once, outside any sp_executesql text, so
        ' one doubling is enough there; text placed inside a nested N'...' literal would need its
        ' quotes doubled a second time.
        Return Replace(sValor, "'", "''")
    End Function

    ''' <summary>
    ''' Wraps the value as a bracketed T-SQL identifier and doubles any closing bracket inside it.
    ''' a]b becomes [a]]b], and a space or hyphen in a name stays valid.
    ''' </summary>
    Private Shared Function SqlNome(ByVal sValor As String) As String
        ' Only ']' needs doubling inside brackets; '[' and every other character pass through
        ' unchanged. The whole value becomes one identifier, so dbo.x turns into [dbo.x], a single
        ' name containing a dot rather than a schema-qualified name.
        Return "[" & Replace(sValor, "]", "]]") & "]"
    End Function

End Class
