' Two shared functions of the partial Script class each build a T-SQL script as a string that
' brings one SQL Server table to an expected shape without dropping its data. Each script creates
' the table when sys.tables has no entry for it. Otherwise it adds, one at a time, every expected
' column that sys.columns does not list, so a second run against an up-to-date database adds no
' columns. Each then sets a composite primary key: Controle drops any existing key, and the
' foreign key on TB_ITENS_CONTROLADO that depends on it, before adding the key again, while
' Consumidor_Princ adds its key only when it is absent. Neither function opens a connection; both
' are Private Shared, so only code inside Script can take the text and execute it.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports System.ServiceProcess
Imports System.Data
Imports System.IO.File
Imports Correios.Servicos.WebServices
Imports Auxiliares.Framework
Imports System.IO.Compression
Imports System.Web.Script.Serialization
Imports Auxiliares.Constantes

Partial Public Class Script

    ''' <summary>
    ''' Takes no parameters and reads no state, so every call returns the same text for
    ''' TB_CONTROLADO. The column section of that text is guarded by existence checks and can be run
    ''' repeatedly. The key section at its end does work on every execution, because it drops an
    ''' existing primary key and adds it again.
    ''' </summary>
    Private Shared Function Controle() As String
        ' Accumulates the script in two assignments: the table and column section first, then the
        ' primary key section appended to it.
        Dim _retorno As String

        ' SQL Server, not VB, picks the branch when the script runs: CREATE on a new database,
        ' otherwise the ELSE list of column checks. Each check matches the column name inside the
        ' object_id of TB_CONTROLADO, so a column with the same name in another table does not
        ' satisfy it. Only presence is tested, so a column that already exists with another type
        ' or length is left unchanged. COD_PRODUTO, COD_MS and COD_LOJA are added as NOT NULL
        ' DEFAULT(''), which SQL Server requires to add a non-null column to a table that holds
        ' rows. Existing rows receive '', and the other added columns start as NULL.
        _retorno = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO') " & vbCrLf &
                   " BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & "CREATE TABLE TB_CONTROLADO( " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_PRODUTO VARCHAR(14) NOT NULL, " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_MS VARCHAR(13) NOT NULL, " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_DCB VARCHAR(10), " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " DSC_APRESENTACAO VARCHAR(50), " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " DSC_SUBSTANCIA VARCHAR(30), " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_RECEITUARIO VARCHAR(2), " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_TIPO_LIVRO VARCHAR(2), " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " DSC_LISTA VARCHAR(4), " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " FLG_BMPO VARCHAR(1), " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " FLG_MENSAL VARCHAR(1), " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " STS_CONTROLADO VARCHAR(1), " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " QTD_PADRAO DECIMAL(11,3), " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & " FLG_SNGPC VARCHAR(1), " & vbCrLf &
                   "               DTA_ULT_ALTERACAO DATETIME, " & vbCrLf &
                   "               COD_LOJA VARCHAR(10) NOT NULL) " & vbCrLf &
                   " END " & vbCrLf &
                   " ELSE " & vbCrLf &
                   " BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PRODUTO' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT('') " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_MS' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_MS VARCHAR(13) NOT NULL DEFAULT('') " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_DCB' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_DCB VARCHAR(10) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_APRESENTACAO' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD DSC_APRESENTACAO VARCHAR(50) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_SUBSTANCIA' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD DSC_SUBSTANCIA VARCHAR(30) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_RECEITUARIO' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_RECEITUARIO VARCHAR(2) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_LIVRO' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_TIPO_LIVRO VARCHAR(2) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_LISTA' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD DSC_LISTA VARCHAR(4) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_BMPO' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD FLG_BMPO VARCHAR(1) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_MENSAL' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD FLG_MENSAL VARCHAR(1) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_CONTROLADO' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD STS_CONTROLADO VARCHAR(1) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_PADRAO' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD QTD_PADRAO DECIMAL(11,3) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_SNGPC' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD FLG_SNGPC VARCHAR(1) " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
                   " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CONTROLADO " & vbCrLf &
                   " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                   " " & vbTab & vbTab & "END " & vbCrLf &
                   "" & vbCrLf &
                   "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND" & vbCrLf &
                   vbTab & vbTab & vbTab & vbTab & vbTab & "      OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO'))" & vbCrLf &
                   "     BEGIN" & vbCrLf &
                   vbTab & vbTab & "      ALTER TABLE TB_CONTROLADO" & vbCrLf &
                   vbTab & vbTab & vbTab & "      ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT('')" & vbCrLf &
                   "     END" & vbCrLf &
                   " END " & vbCrLf

        ' Rebuilds the key on every run. If TB_CONTROLADO_PK is found by name in sys.objects, the
        ' foreign key on TB_ITENS_CONTROLADO is dropped first, because SQL Server refuses to drop
        ' a primary key that a foreign key still references. After that the key is dropped. The
        ' final ADD runs unconditionally, so on a new table only that statement does work. Both
        ' key columns are NOT NULL in both branches, which a primary key needs. For example, if a
        ' table with two rows gained COD_PRODUTO and COD_LOJA through the ELSE branch, both rows
        ' hold ('',''), and the ADD fails with a duplicate key. The text opens no transaction of
        ' its own.
        _retorno &= " IF EXISTS  ( SELECT NAME FROM SYS.objects WHERE NAME = 'TB_CONTROLADO_PK') " & vbCrLf &
                    " BEGIN " & vbCrLf &
                    vbTab & vbTab & "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ITENS_CONTROLADO_TB_CONTROLADO_FK')" & vbCrLf &
                    vbTab & vbTab & "BEGIN" & vbCrLf &
                    vbTab & vbTab & vbTab & "ALTER TABLE TB_ITENS_CONTROLADO" & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & "DROP CONSTRAINT TB_ITENS_CONTROLADO_TB_CONTROLADO_FK" & vbCrLf &
                    vbTab & vbTab & "END" & vbCrLf &
                    vbTab & vbTab & "ALTER TABLE TB_CONTROLADO" & vbCrLf &
                    vbTab & vbTab & vbTab & "DROP CONSTRAINT TB_CONTROLADO_PK" & vbCrLf &
                    " END " & vbCrLf &
                    " ALTER TABLE TB_CONTROLADO " & vbCrLf &
                    " ADD CONSTRAINT TB_CONTROLADO_PK PRIMARY KEY(COD_PRODUTO, COD_LOJA) " & vbCrLf

        ' Controle has no exception handler, so an exception while building the text reaches the
        ' caller. It never returns String.Empty the way Consumidor_Princ does when its handler
        ' runs.
        Return _retorno
    End Function

#Region "Tabelas Auxiliares"

    ''' <summary>
    ''' Builds the script for TB_CONSUMIDOR_PRINC in four appends: the CREATE branch, two runs of
    ''' column checks, and the primary key block. Every fragment ends in vbCrLf, so adjacent
    ''' statements never merge into one token. The tabs and line breaks only lay out the text; SQL
    ''' Server ignores them when it parses the script.
    ''' </summary>
    Private Shared Function Consumidor_Princ() As String
        ' Receives the CREATE text first, then three appends. The Catch block overwrites it, so
        ' the value returned is either the whole script or an empty string, never a partial one.
        Dim _retorno As String

        ' The handler covers every concatenation. On any exception the function returns
        ' String.Empty instead of throwing, so a caller can tell that the build failed by testing
        ' for an empty result.
        Try

            ' Only COD_CLIENTE and COD_CONSUMIDOR are NOT NULL, because the primary key added at
            ' the end is built on those two columns. NRO_IMOVEL is decimal(5,0), so its largest
            ' value is 99999. NRO_CEP is decimal(8,0) and stores a number, not text, so leading
            ' zeros are not kept. For example, 01234567 is stored as 1234567 and must be padded
            ' back to eight digits when it is read. This fragment ends at END with no ELSE, so the
            ' IF is only complete once the next append is joined to it.
            _retorno = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC')  " & vbCrLf &
                       "BEGIN " & vbCrLf &
                       "CREATE TABLE TB_CONSUMIDOR_PRINC (  " & vbCrLf &
                       vbTab & vbTab & vbTab & " DTA_CADASTRO datetime null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " NOME_LOGRADOURO varchar(50) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " NRO_IMOVEL decimal(5,0) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " COMPL_LOGR varchar(15) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " BAIRRO varchar(25) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " MUNICIPIO varchar(30) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " UF varchar(2) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " NRO_CEP decimal(8,0) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " NRO_FONE varchar(15) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " NRO_CELULAR varchar(20) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " CPF varchar(15) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " COD_GRUPO varchar(2) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " COD_SETOR varchar(2) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " DTA_GENERICA datetime null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " DTA_ADMISSAO datetime null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " FLAG_MILHAGEM char(1) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " TIPO_DATA varchar(10) null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " COD_CLIENTE varchar(7) not null, " & vbCrLf &
                       vbTab & vbTab & vbTab & " COD_CONSUMIDOR varchar(15) not null)   " & vbCrLf &
                       " " & vbCrLf &
                       "END " & vbCrLf

            _retorno &= "ELSE " & vbCrLf &
            "BEGIN " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_CADASTRO') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  DTA_CADASTRO datetime null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NOME_LOGRADOURO') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  NOME_LOGRADOURO varchar(50) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_IMOVEL') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  NRO_IMOVEL decimal(5,0) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COMPL_LOGR') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  COMPL_LOGR varchar(15) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'BAIRRO') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  BAIRRO varchar(25) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'MUNICIPIO') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  MUNICIPIO varchar(30) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf

            ' Continues the same BEGIN block with no new IF/ELSE around it; the split into
            ' separate appends only changes how the VB string is built, not the resulting SQL. The
            ' lowercase "End" after the CPF check still closes that block, because T-SQL keywords
            ' are case-insensitive. The type in each ADD repeats the matching CREATE column, so a
            ' table built by either branch ends up with the same definitions.
            _retorno &= vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'UF') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  UF varchar(2) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_CEP') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  NRO_CEP decimal(8,0) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_FONE') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  NRO_FONE varchar(15) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_CELULAR') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  NRO_CELULAR VARCHAR(20) NULL " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'CPF') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  CPF varchar(15) null " & vbCrLf &
            " " & vbCrLf &
            "        End " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_GRUPO') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  COD_GRUPO varchar(2) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_SETOR') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  COD_SETOR varchar(2) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_GENERICA') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  DTA_GENERICA datetime null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf

            _retorno &= vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ADMISSAO') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ADMISSAO datetime null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_MILHAGEM') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_MILHAGEM char(1) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'TIPO_DATA') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  TIPO_DATA varchar(10) null " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_CLIENTE') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  COD_CLIENTE varchar(7) not null DEFAULT('') " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND  " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_CONSUMIDOR') " & vbCrLf &
            "        BEGIN " & vbCrLf &
            vbTab & vbTab & vbTab & "ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            vbTab & vbTab & vbTab & vbTab & "ADD  COD_CONSUMIDOR varchar(15) not null DEFAULT('') " & vbCrLf &
            " " & vbCrLf &
            "        END " & vbCrLf &
            " END " & vbCrLf

            ' Unlike Controle, this key is added only when no object named TB_CONSUMIDOR_PRINC_PK
            ' is found in sys.objects, and an existing key is never dropped. A key with that name
            ' but different columns would therefore stay as it is. The lookup is by name alone,
            ' across every object type and schema. The long run of tabs inside the column list is
            ' whitespace in the SQL text and does not change the key's definition.
            _retorno &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONSUMIDOR_PRINC_PK') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        "     ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
                        vbTab & "      ADD CONSTRAINT TB_CONSUMIDOR_PRINC_PK PRIMARY KEY (COD_CLIENTE,  " & vbCrLf &
                        "     " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab &
                        "               COD_CONSUMIDOR) " & vbCrLf &
                        " END " & vbCrLf

        Catch ex As Exception
            ' Replaces whatever text was built before the exception, so a caller never receives a
            ' partial script that ends in the middle of an IF/BEGIN block.
            _retorno = String.Empty
        End Try

        ' Returns either the full four-part script or String.Empty when the handler ran; no other
        ' result is possible.
        Return _retorno
    End Function
#End Region

End Class
