Option Strict Off
Option Explicit On
Imports System
Imports System.Data.SqlClient

Partial Public Class Script


    ''' <summary>
    ''' Builds the seed script for the electronic-invoice provider table and returns it as text.
    ''' Nothing is executed here. The caller runs it, and the caller supplies the store code.
    ''' </summary>
    Public Shared Function Alimenta_NFe_CAD() As String
        ' The Try covers only the building of the text, so the catch path returns a script string
        ' and never reports a database error. Those surface only when the caller runs the text.
        ' GETDATE() is evaluated by the database server when the batch executes, not when this
        ' string is built, so both rows carry the server's clock. Provider 'G' is stored with
        ' status 'A' and provider 'I' with status 'I', and both get an empty dsc_descricao. The
        ' text ends with a newline, so a caller joining it to another script starts the next
        ' statement on its own line.
        Try

            ' The COUNT guard makes this all or nothing. If the table holds any row, neither
            ' provider row is added and a partly filled table is not topped up. Running the script
            ' twice never duplicates the two rows. The text declares no @CODLOJA variable, so
            ' whoever executes it must bind a parameter with exactly that name, or SQL Server
            ' rejects the batch. Both rows receive the same store code from that one parameter.
            Alimenta_NFe_CAD = "IF ((SELECT COUNT(*) FROM TB_NFE_CAD) = 0) " & vbNewLine &
                " BEGIN  " & vbNewLine &
                "insert tb_nfe_cad " & vbNewLine &
                "(cod_nfe, dsc_nfe, status_nfe, dsc_descricao, dta_ult_alteracao, cod_loja) " & vbNewLine &
                "values " & vbNewLine &
                "('G', 'GNFe Desktop TXT', 'A', '', GETDATE(), @CODLOJA) " & vbNewLine &
                " " & vbNewLine &
                "insert tb_nfe_cad " & vbNewLine &
                "(cod_nfe, dsc_nfe, status_nfe, dsc_descricao, dta_ult_alteracao, cod_loja) " & vbNewLine &
                "values " & vbNewLine &
                "('I', 'Invoicy WS', 'I', '', GETDATE(), @CODLOJA) " & vbNewLine &
                " " & vbNewLine &
                " END  " & vbNewLine

        Catch ex As Exception
            ' An empty string means no script. Callers should check for it before handing the text
            ' to a command.
            Alimenta_NFe_CAD = String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Builds the seed script for stock-movement reasons and returns it as text without executing
    ''' it. The script first fills an empty table, then adds any missing reasons that carry
    ''' FLAG_PSICO.
    ''' </summary>
    Public Shared Function Alimenta_Ocorrencia_Estoque() As String
        ' The result is assembled in two steps on the function's own name. The first assignment
        ' builds the empty-table block, and the += further down appends the per-code guards to it.
        ' Of the 11 rows in the first block, ACE is the only one with type 'A'. CPM, DEV and ENT
        ' get 'E', and the other 7 get 'S'. These rows never name FLAG_PSICO, and apart from SDC
        ' they never name FLAG_OPERACAO, so those columns take whatever default or NULL the table
        ' defines. Because the later guards test only the code, a row created here keeps those
        ' unset flags on every rerun.
        Try

            ' The first block fires only when TB_OCORRENCIA_ESTOQUE is completely empty, so a
            ' table with even one row gets none of these 11 rows and relies on the guarded inserts
            ' appended below. SDC is the only row here that sets FLAG_OPERACAO, to 'D'; the others
            ' leave that column out of the insert. The VAL description here keeps its trailing
            ' spaces, while the VAL insert below uses the text without them. The script opens no
            ' transaction of its own, so if one insert fails the rows written before it stay.
            Alimenta_Ocorrencia_Estoque = "IF ((SELECT COUNT(*) FROM TB_OCORRENCIA_ESTOQUE) = 0 )" & vbNewLine &
                "BEGIN " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE(" & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'ACE',  " & vbNewLine &
                "		'Acerto-Substitui Qtd',  " & vbNewLine &
                "		'A',  " & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE( " & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'CPM',  " & vbNewLine &
                "		'Compra Manual',  " & vbNewLine &
                "		'E',  " & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE( " & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'DEV',  " & vbNewLine &
                "		'Devolução',  " & vbNewLine &
                "		'E',  " & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE( " & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'ENT',  " & vbNewLine &
                "		'Outras Entradas',  " & vbNewLine &
                "		'E',  " & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE( " & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'FAL',  " & vbNewLine &
                "		'Falta',  " & vbNewLine &
                "		'S',  " & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE( " & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'QUE',  " & vbNewLine &
                "		'Quebra',  " & vbNewLine &
                "		'S',  " & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE( " & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'SAI',  " & vbNewLine &
                "		'Outras Saida',  " & vbNewLine &
                "		'S',  " & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE( " & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'VAL',  " & vbNewLine &
                "		'Validade Vencida    ',  " & vbNewLine &
                "		'S',  " & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE( " & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		FLAG_OPERACAO,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'SDC',  " & vbNewLine &
                "		'Devolução/Compras',  " & vbNewLine &
                "		'S',  " & vbNewLine &
                "    'D'," & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE( " & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'FUR',  " & vbNewLine &
                "		'Furto/Roubo',  " & vbNewLine &
                "		'S',  " & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "" & vbNewLine &
                "		INSERT TB_OCORRENCIA_ESTOQUE( " & vbNewLine &
                "		COD_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DSC_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		TIP_OCORRENCIA_ESTOQUE,  " & vbNewLine &
                "		DTA_ULT_ALTERACAO)" & vbNewLine &
                "		VALUES( " & vbNewLine &
                "		'APR',  " & vbNewLine &
                "		'Apreensão/Recol.VISA',  " & vbNewLine &
                "		'S',  " & vbNewLine &
                "		GETDATE()) " & vbNewLine &
                "END " & vbNewLine
            ' This part runs whatever the table held before, and each insert is keyed on the code
            ' alone, so a code that already exists keeps its old description and flags. On an
            ' empty table the block above has just created APR, FUR and VAL without FLAG_PSICO, so
            ' those three guards skip and only AVA, CCQ, DDQ, PEP, PNP and RCF are added here,
            ' with FLAG_PSICO 'S' and an empty FLAG_OPERACAO. Worked count: an empty table ends
            ' with 11 rows from the first block plus 6 from here, 17 in all. A table holding only
            ' ACE gets all 9 rows below. The += appends to the function's own return value, so
            ' this text must stay after the first block for that outcome to hold.
            Alimenta_Ocorrencia_Estoque += "	IF NOT EXISTS (SELECT COD_OCORRENCIA_ESTOQUE " & vbNewLine &
            "	               FROM TB_OCORRENCIA_ESTOQUE " & vbNewLine &
            "				   WHERE		 " & vbNewLine &
            "				   COD_OCORRENCIA_ESTOQUE ='APR')" & vbNewLine &
            "	BEGIN 					 " & vbNewLine &
            "	INSERT INTO TB_OCORRENCIA_ESTOQUE	" & vbNewLine &
            "	           (COD_OCORRENCIA_ESTOQUE	" & vbNewLine &
            "	           ,DSC_OCORRENCIA_ESTOQUE	" & vbNewLine &
            "	           ,TIP_OCORRENCIA_ESTOQUE	" & vbNewLine &
            "	           ,DTA_ULT_ALTERACAO			" & vbNewLine &
            "	           ,FLAG_OPERACAO				" & vbNewLine &
            "	           ,FLAG_PSICO)					" & vbNewLine &
            "	     VALUES(					 " & vbNewLine &
            "	           'APR',					 " & vbNewLine &
            "	           'Apreensão/Recol.VISA', " & vbNewLine &
            "	           'S',					 " & vbNewLine &
            "	           GETDATE() ,					 " & vbNewLine &
            "	           '',					 " & vbNewLine &
            "	          'S')					 " & vbNewLine &
            "	END					 " & vbNewLine &
            "						 " & vbNewLine &
            "	IF NOT EXISTS (SELECT COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	               FROM TB_OCORRENCIA_ESTOQUE 					 " & vbNewLine &
            "				   WHERE		 " & vbNewLine &
            "				   COD_OCORRENCIA_ESTOQUE ='AVA')		 " & vbNewLine &
            "	BEGIN 					 " & vbNewLine &
            "	INSERT INTO TB_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           (COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DSC_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,TIP_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DTA_ULT_ALTERACAO					 " & vbNewLine &
            "	           ,FLAG_OPERACAO					 " & vbNewLine &
            "	           ,FLAG_PSICO)					 " & vbNewLine &
            "	     VALUES(					 " & vbNewLine &
            "	           'AVA',					 " & vbNewLine &
            "	           'Avaria',					 " & vbNewLine &
            "	           'S',					 " & vbNewLine &
            "	           GETDATE() ,					 " & vbNewLine &
            "	           '',					 " & vbNewLine &
            "	          'S')					 " & vbNewLine &
            "	END					 " & vbNewLine &
            "						 " & vbNewLine &
            "	IF NOT EXISTS (SELECT COD_OCORRENCIA_ESTOQUE		 " & vbNewLine &
            "	               FROM TB_OCORRENCIA_ESTOQUE 					 " & vbNewLine &
            "				   WHERE		 " & vbNewLine &
            "				   COD_OCORRENCIA_ESTOQUE ='CCQ')		 " & vbNewLine &
            "	BEGIN 					 " & vbNewLine &
            "	INSERT INTO TB_OCORRENCIA_ESTOQUE	 " & vbNewLine &
            "	           (COD_OCORRENCIA_ESTOQUE	 " & vbNewLine &
            "	           ,DSC_OCORRENCIA_ESTOQUE	 " & vbNewLine &
            "	           ,TIP_OCORRENCIA_ESTOQUE	" & vbNewLine &
            "	           ,DTA_ULT_ALTERACAO		 " & vbNewLine &
            "	           ,FLAG_OPERACAO					 " & vbNewLine &
            "	           ,FLAG_PSICO)					 " & vbNewLine &
            "	     VALUES(					 " & vbNewLine &
            "	           'CCQ',					 " & vbNewLine &
            "	           'Coleta Para Controle De Qualidade',					 " & vbNewLine &
            "	           'S',					 " & vbNewLine &
            "	           GETDATE() ,					 " & vbNewLine &
            "	           '',					 " & vbNewLine &
            "	          'S')					 " & vbNewLine &
            "	END					 " & vbNewLine &
            "						 " & vbNewLine &
            "						 " & vbNewLine &
            "	IF NOT EXISTS (SELECT COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	               FROM TB_OCORRENCIA_ESTOQUE 					 " & vbNewLine &
            "				   WHERE		 " & vbNewLine &
            "				   COD_OCORRENCIA_ESTOQUE ='DDQ')		 " & vbNewLine &
            "	BEGIN 					 " & vbNewLine &
            "	INSERT INTO TB_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           (COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DSC_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,TIP_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DTA_ULT_ALTERACAO					 " & vbNewLine &
            "	           ,FLAG_OPERACAO					 " & vbNewLine &
            "	           ,FLAG_PSICO)					 " & vbNewLine &
            "	     VALUES(					 " & vbNewLine &
            "	           'DDQ',					 " & vbNewLine &
            "	           'Desvio de Qualidade',					 " & vbNewLine &
            "	           'S',					 " & vbNewLine &
            "	           GETDATE() ,					 " & vbNewLine &
            "	           '',					 " & vbNewLine &
            "	          'S')					 " & vbNewLine &
            "	END					 " & vbNewLine &
            "						 " & vbNewLine &
            "						 " & vbNewLine &
            "	IF NOT EXISTS (SELECT COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	               FROM TB_OCORRENCIA_ESTOQUE 					 " & vbNewLine &
            "				   WHERE		 " & vbNewLine &
            "				   COD_OCORRENCIA_ESTOQUE ='FUR')		 " & vbNewLine &
            "	BEGIN 					 " & vbNewLine &
            "	INSERT INTO TB_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           (COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DSC_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,TIP_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DTA_ULT_ALTERACAO					 " & vbNewLine &
            "	           ,FLAG_OPERACAO					 " & vbNewLine &
            "	           ,FLAG_PSICO)					 " & vbNewLine &
            "	     VALUES(					 " & vbNewLine &
            "	           'FUR',					 " & vbNewLine &
            "	           'Furto/Roubo',					 " & vbNewLine &
            "	           'S',					 " & vbNewLine &
            "	           GETDATE() ,					 " & vbNewLine &
            "	           '',					 " & vbNewLine &
            "	          'S')					 " & vbNewLine &
            "	END					 " & vbNewLine &
            "						 " & vbNewLine &
            "						 " & vbNewLine &
            "	IF NOT EXISTS (SELECT COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	               FROM TB_OCORRENCIA_ESTOQUE 					 " & vbNewLine &
            "				   WHERE		 " & vbNewLine &
            "				   COD_OCORRENCIA_ESTOQUE ='PEP')		 " & vbNewLine &
            "	BEGIN 					 " & vbNewLine &
            "	INSERT INTO TB_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           (COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DSC_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,TIP_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DTA_ULT_ALTERACAO					 " & vbNewLine &
            "	           ,FLAG_OPERACAO					 " & vbNewLine &
            "	           ,FLAG_PSICO)					 " & vbNewLine &
            "	     VALUES(					 " & vbNewLine &
            "	           'PEP',					 " & vbNewLine &
            "	           'Perda De Exclusão Da Portaria 344',					 " & vbNewLine &
            "	           'S',					 " & vbNewLine &
            "	           GETDATE() ,					 " & vbNewLine &
            "	           '',					 " & vbNewLine &
            "	          'S')					 " & vbNewLine &
            "	END					 " & vbNewLine &
            "						 " & vbNewLine &
            "						 " & vbNewLine &
            "	IF NOT EXISTS (SELECT COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	               FROM TB_OCORRENCIA_ESTOQUE 					 " & vbNewLine &
            "				   WHERE		 " & vbNewLine &
            "				   COD_OCORRENCIA_ESTOQUE ='PNP')		 " & vbNewLine &
            "	BEGIN 					 " & vbNewLine &
            "	INSERT INTO TB_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           (COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DSC_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,TIP_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DTA_ULT_ALTERACAO					 " & vbNewLine &
            "	           ,FLAG_OPERACAO					 " & vbNewLine &
            "	           ,FLAG_PSICO)					 " & vbNewLine &
            "	     VALUES(					 " & vbNewLine &
            "	           'PNP',					 " & vbNewLine &
            "	           'Perda No Processo',					 " & vbNewLine &
            "	           'S',					 " & vbNewLine &
            "	           GETDATE() ,					 " & vbNewLine &
            "	           '',					 " & vbNewLine &
            "	          'S')					 " & vbNewLine &
            "	END					 " & vbNewLine &
            "						 " & vbNewLine &
            "	IF NOT EXISTS (SELECT COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	               FROM TB_OCORRENCIA_ESTOQUE 					 " & vbNewLine &
            "				   WHERE		 " & vbNewLine &
            "				   COD_OCORRENCIA_ESTOQUE ='RCF')		 " & vbNewLine &
            "	BEGIN 					 " & vbNewLine &
            "	INSERT INTO TB_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           (COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DSC_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,TIP_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DTA_ULT_ALTERACAO					 " & vbNewLine &
            "	           ,FLAG_OPERACAO					 " & vbNewLine &
            "	           ,FLAG_PSICO)					 " & vbNewLine &
            "	     VALUES(					 " & vbNewLine &
            "	           'RCF',					 " & vbNewLine &
            "	           'Recolhimento Fabricante',					 " & vbNewLine &
            "	           'S',					 " & vbNewLine &
            "	           GETDATE() ,					 " & vbNewLine &
            "	           '',					 " & vbNewLine &
            "	          'S')					 " & vbNewLine &
            "	END					 " & vbNewLine &
            "						 " & vbNewLine &
            "						 " & vbNewLine &
            "	IF NOT EXISTS (SELECT COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	               FROM TB_OCORRENCIA_ESTOQUE 					 " & vbNewLine &
            "				   WHERE		 " & vbNewLine &
            "				   COD_OCORRENCIA_ESTOQUE ='VAL')		 " & vbNewLine &
            "	BEGIN 					 " & vbNewLine &
            "	INSERT INTO TB_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           (COD_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DSC_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,TIP_OCORRENCIA_ESTOQUE					 " & vbNewLine &
            "	           ,DTA_ULT_ALTERACAO					 " & vbNewLine &
            "	           ,FLAG_OPERACAO					 " & vbNewLine &
            "	           ,FLAG_PSICO)					 " & vbNewLine &
            "	     VALUES(					 " & vbNewLine &
            "	           'VAL',					 " & vbNewLine &
            "	           'Validade Vencida',					 " & vbNewLine &
            "	           'S',					 " & vbNewLine &
            "	           GETDATE() ,					 " & vbNewLine &
            "	           '',					 " & vbNewLine &
            "	          'S')					 " & vbNewLine &
            "	END					 " & vbNewLine
        Catch ex As Exception
            ' On failure the whole script is dropped, including the first block, so an empty
            ' string here means nothing should be run.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the seed script for the product-origin codes and returns it as text without executing
    ''' it. The script is written so it can run repeatedly without creating duplicate codes.
    ''' </summary>
    Public Shared Function Alimenta_Origem() As String
        ' Unlike the other two scripts, this one binds no parameter and uses no GETDATE(), so it
        ' can run with no parameters attached, and only COD_ORIGEM and DSC_ORIGEM are set. The two
        ' descriptions of code '1' differ: the ELSE path writes it with a trailing space, and the
        ' empty-table path writes it without one. For example, a table holding only '0' takes the
        ' ELSE path and stores '1' with that space, while a fresh table stores it without. The NOT
        ' EXISTS subqueries select DSC_ORIGEM, but only whether a row exists affects the result.
        Try

            ' Two paths keep TB_ORIGEM complete. On an empty table all 8 codes, '0' to '7', are
            ' inserted in one go. Otherwise each code is checked and inserted on its own, so a
            ' table holding only '0' and '3' receives the other 6. A code already present keeps
            ' its existing description. Each description is written twice, once per path, so a
            ' changed text has to be changed in both places. The codes are quoted, so COD_ORIGEM
            ' is compared and stored as text. The literals carry no N prefix, so the accented
            ' letters and the dash in code '2' pass through the database's code page.
            Alimenta_Origem = "IF (SELECT COUNT(*) FROM TB_ORIGEM) = 0 " & vbNewLine &
                "BEGIN " & vbNewLine &
                "     INSERT INTO TB_ORIGEM( " & vbNewLine &
                "	               COD_ORIGEM, " & vbNewLine &
                "		            DSC_ORIGEM) " & vbNewLine &
                "		            VALUES( " & vbNewLine &
                "                 '0', " & vbNewLine &
                "                 'Nacional') " & vbNewLine &
                " " & vbNewLine &
                "	   INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				      COD_ORIGEM, " & vbNewLine &
                "				      DSC_ORIGEM) " & vbNewLine &
                "				      VALUES( " & vbNewLine &
                "                 '1', " & vbNewLine &
                "                 'Estrangeira - Importação Direta') " & vbNewLine &
                " " & vbNewLine &
                "	   INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				      COD_ORIGEM, " & vbNewLine &
                "				      DSC_ORIGEM) " & vbNewLine &
                "				      VALUES( " & vbNewLine &
                "                 '2', " & vbNewLine &
                "                 'Estrangeira – Adquirida no Mercado Interno') " & vbNewLine &
                " " & vbNewLine &
                "	   INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				      COD_ORIGEM, " & vbNewLine &
                "				      DSC_ORIGEM) " & vbNewLine &
                "				      VALUES( " & vbNewLine &
                "                 '3', " & vbNewLine &
                "                 'Nacional com Importação Maior que 40%') " & vbNewLine &
                " " & vbNewLine &
                "	   INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				      COD_ORIGEM, " & vbNewLine &
                "				      DSC_ORIGEM) " & vbNewLine &
                "				      VALUES( " & vbNewLine &
                "                 '4', " & vbNewLine &
                "                 'Nacional Produção Conforme Decreto/Leis') " & vbNewLine &
                " " & vbNewLine &
                "	   INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				      COD_ORIGEM, " & vbNewLine &
                "				      DSC_ORIGEM) " & vbNewLine &
                "				      VALUES( " & vbNewLine &
                "                 '5', " & vbNewLine &
                "                 'Nacional com Importação Menor que 40%') " & vbNewLine &
                " " & vbNewLine &
                "	   INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				      COD_ORIGEM, " & vbNewLine &
                "				      DSC_ORIGEM) " & vbNewLine &
                "				      VALUES( " & vbNewLine &
                "                 '6', " & vbNewLine &
                "                 'Estrangeira de Importação Direta Sem Similar') " & vbNewLine &
                " " & vbNewLine &
                "	   INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				      COD_ORIGEM, " & vbNewLine &
                "				      DSC_ORIGEM) " & vbNewLine &
                "				      VALUES( " & vbNewLine &
                "                 '7', " & vbNewLine &
                "                 'Estrangeira Adquirida Sem Similar') " & vbNewLine &
                " " & vbNewLine &
                "END " & vbNewLine &
                "ELSE " & vbNewLine &
                "BEGIN " & vbNewLine &
                "	   IF NOT EXISTS(SELECT DSC_ORIGEM FROM TB_ORIGEM WHERE COD_ORIGEM = '0') " & vbNewLine &
                "     BEGIN " & vbNewLine &
                "		      INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				            COD_ORIGEM, " & vbNewLine &
                "				            DSC_ORIGEM) " & vbNewLine &
                "				            VALUES( " & vbNewLine &
                "                       '0', " & vbNewLine &
                "                       'Nacional') " & vbNewLine &
                "     END " & vbNewLine &
                "	   IF NOT EXISTS(SELECT DSC_ORIGEM FROM TB_ORIGEM WHERE COD_ORIGEM = '1') " & vbNewLine &
                "     BEGIN " & vbNewLine &
                "		      INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				            COD_ORIGEM, " & vbNewLine &
                "				            DSC_ORIGEM) " & vbNewLine &
                "				            VALUES( " & vbNewLine &
                "                       '1', " & vbNewLine &
                "                       'Estrangeira - Importação Direta ') " & vbNewLine &
                "     END " & vbNewLine &
                "	   IF NOT EXISTS(SELECT DSC_ORIGEM FROM TB_ORIGEM WHERE COD_ORIGEM = '2') " & vbNewLine &
                "     BEGIN " & vbNewLine &
                "		     INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				            COD_ORIGEM, " & vbNewLine &
                "				            DSC_ORIGEM) " & vbNewLine &
                "				            VALUES( " & vbNewLine &
                "                       '2', " & vbNewLine &
                "                       'Estrangeira – Adquirida no Mercado Interno') " & vbNewLine &
                "     END " & vbNewLine &
                "	   IF NOT EXISTS(SELECT DSC_ORIGEM FROM TB_ORIGEM WHERE COD_ORIGEM = '3') " & vbNewLine &
                "     BEGIN " & vbNewLine &
                "		     INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				            COD_ORIGEM, " & vbNewLine &
                "				            DSC_ORIGEM) " & vbNewLine &
                "				            VALUES( " & vbNewLine &
                "                       '3', " & vbNewLine &
                "                       'Nacional com Importação Maior que 40%') " & vbNewLine &
                "     END " & vbNewLine &
                "	   IF NOT EXISTS(SELECT DSC_ORIGEM FROM TB_ORIGEM WHERE COD_ORIGEM = '4') " & vbNewLine &
                "     BEGIN " & vbNewLine &
                "		     INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				            COD_ORIGEM, " & vbNewLine &
                "				            DSC_ORIGEM) " & vbNewLine &
                "				            VALUES( " & vbNewLine &
                "                       '4', " & vbNewLine &
                "                       'Nacional Produção Conforme Decreto/Leis') " & vbNewLine &
                "     END " & vbNewLine &
                "	   IF NOT EXISTS(SELECT DSC_ORIGEM FROM TB_ORIGEM WHERE COD_ORIGEM = '5') " & vbNewLine &
                "     BEGIN " & vbNewLine &
                "		     INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				            COD_ORIGEM, " & vbNewLine &
                "				            DSC_ORIGEM) " & vbNewLine &
                "				            VALUES( " & vbNewLine &
                "                       '5', " & vbNewLine &
                "                       'Nacional com Importação Menor que 40%') " & vbNewLine &
                "     END " & vbNewLine &
                "	   IF NOT EXISTS(SELECT DSC_ORIGEM FROM TB_ORIGEM WHERE COD_ORIGEM = '6') " & vbNewLine &
                "     BEGIN " & vbNewLine &
                "		     INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				            COD_ORIGEM, " & vbNewLine &
                "				            DSC_ORIGEM) " & vbNewLine &
                "				            VALUES( " & vbNewLine &
                "                       '6', " & vbNewLine &
                "                       'Estrangeira de Importação Direta Sem Similar') " & vbNewLine &
                "     END " & vbNewLine &
                "	   IF NOT EXISTS(SELECT DSC_ORIGEM FROM TB_ORIGEM WHERE COD_ORIGEM = '7') " & vbNewLine &
                "     BEGIN " & vbNewLine &
                "		     INSERT INTO TB_ORIGEM( " & vbNewLine &
                "				            COD_ORIGEM, " & vbNewLine &
                "				            DSC_ORIGEM) " & vbNewLine &
                "				            VALUES( " & vbNewLine &
                "                       '7', " & vbNewLine &
                "                       'Estrangeira Adquirida Sem Similar') " & vbNewLine &
                "     END " & vbNewLine &
                "END  " & vbNewLine


        Catch ex As Exception
            ' Failure yields an empty string rather than a partial script, so callers should test
            ' for it before executing.
            Return String.Empty
        End Try
    End Function

End Class
