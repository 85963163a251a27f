Partial Public Class Script

    ''' <summary>
    ''' Builds the script for TB_ICMS, one row per year with origin and destination rates held as
    ''' DECIMAL(6,3). That type has three integer and three decimal digits, e.g. up to 999.999, so
    ''' 12 is stored as 12.000. There is no Try here, so an exception while building reaches the
    ''' caller instead of becoming an empty string.
    ''' </summary>
    Private Shared Function ICMS() As String

        ' The table lookup is by name only, so a TB_ICMS in any schema counts as existing. The
        ' ELSE branch runs only for an existing table and adds each missing column on its own.
        ' Columns that already exist keep whatever type and nullability they have. Added columns
        ' go to the end of the table, so column order can differ from the CREATE list.
        Dim strSQL As String = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ICMS') " & vbNewLine &
                               " BEGIN " & vbNewLine &
                               " " & StrDup(2, vbTab) & "CREATE TABLE TB_ICMS( " & vbNewLine &
                               " " & StrDup(5, vbTab) & " NRO_ANO INT NOT NULL, " & vbNewLine &
                               " " & StrDup(5, vbTab) & " PER_DESTINO DECIMAL(6,3), " & vbNewLine &
                               " " & StrDup(5, vbTab) & " PER_ORIGEM DECIMAL(6,3)) " & vbNewLine &
                               " END " & vbNewLine &
                               " ELSE " & vbNewLine &
                               " BEGIN " & vbNewLine &
                               " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_ANO' AND  " & vbNewLine &
                               " " & StrDup(6, vbTab) & "OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ICMS')) " & vbNewLine &
                               " " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                               " " & StrDup(3, vbTab) & "ALTER TABLE TB_ICMS " & vbNewLine &
                               " " & StrDup(4, vbTab) & "ADD NRO_ANO INT NOT NULL DEFAULT 0 " & vbNewLine &
                               " " & StrDup(2, vbTab) & "END " & vbNewLine &
                               " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_DESTINO' AND  " & vbNewLine &
                               " " & StrDup(6, vbTab) & "OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ICMS')) " & vbNewLine &
                               " " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                               " " & StrDup(3, vbTab) & "ALTER TABLE TB_ICMS " & vbNewLine &
                               " " & StrDup(4, vbTab) & "ADD PER_DESTINO DECIMAL(6,3) " & vbNewLine &
                               " " & StrDup(2, vbTab) & "END " & vbNewLine &
                               " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_ORIGEM' AND  " & vbNewLine &
                               " " & StrDup(6, vbTab) & "OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ICMS')) " & vbNewLine &
                               " " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                               " " & StrDup(3, vbTab) & "ALTER TABLE TB_ICMS " & vbNewLine &
                               " " & StrDup(4, vbTab) & "ADD PER_ORIGEM DECIMAL(6,3) " & vbNewLine &
                               " " & StrDup(2, vbTab) & "END " & vbNewLine &
                               " END " & vbNewLine

        ' The key step is appended after the create-or-alter block because it needs NRO_ANO to
        ' exist. Its check matches any object named TB_ICMS_PK, so any object with that name skips
        ' the step. Keying on NRO_ANO alone allows one row per year.
        strSQL = strSQL & " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ICMS_PK') " & vbNewLine &
                          " BEGIN " & vbNewLine &
                          " " & StrDup(2, vbTab) & "ALTER TABLE TB_ICMS " & vbNewLine &
                          " " & StrDup(3, vbTab) & "ADD CONSTRAINT TB_ICMS_PK PRIMARY KEY(NRO_ANO) " & vbNewLine &
                          " END " & vbNewLine
        ' Every fragment ends with vbNewLine, and that is what keeps keywords apart, such as an
        ' END and the next IF. The tabs and spaces only indent the generated script.
        Return strSQL

    End Function
    ''' <summary>
    ''' Builds the script for TB_ICMS_RELACIONADO, rates per store and state, using the same
    ''' create-or-add-columns pattern as TB_ICMS.
    ''' </summary>
    Private Shared Function IcmsRelacionado() As String

        ' strSQL has no initial value. The Try path assigns the full script and the Catch path
        ' assigns String.Empty, so it is set on every path before the Return. The text comes only
        ' from literals, with no inputs, so each successful call yields the same script. Every
        ' step sits behind IF NOT EXISTS, so running it again where the table, all five columns
        ' and the key exist changes nothing. The CREATE gives COD_LOJA, UF and PER_ORIGEM no
        ' defaults, so on a freshly created table an INSERT that omits UF fails. A table that
        ' gained UF through the ADD stores '' instead.
        Dim strSQL As String

        ' On any exception the result is reset to an empty string, so a caller never receives part
        ' of a script.
        Try

            ' The NOT NULL on COD_LOJA, UF and PER_ORIGEM is repeated in their ADD statements, so
            ' a column added later matches the one the CREATE would have made.
            strSQL = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ICMS_RELACIONADO') " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     " " & StrDup(2, vbTab) & "CREATE TABLE TB_ICMS_RELACIONADO( " & vbNewLine &
                     " " & StrDup(5, vbTab) & " COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                     " " & StrDup(5, vbTab) & " UF VARCHAR(2) NOT NULL, " & vbNewLine &
                     " " & StrDup(5, vbTab) & " PER_ORIGEM DECIMAL(6,3) NOT NULL, " & vbNewLine &
                     " " & StrDup(5, vbTab) & " PER_DESTINO DECIMAL(6,3),  " & vbNewLine &
                     " " & StrDup(5, vbTab) & " DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                     " END " & vbNewLine &
                     " ELSE " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbNewLine &
                     " " & StrDup(5, vbTab) & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ICMS_RELACIONADO')) " & vbNewLine &
                     " " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     " " & StrDup(3, vbTab) & "ALTER TABLE TB_ICMS_RELACIONADO " & vbNewLine &
                     " " & StrDup(4, vbTab) & "ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT '' " & vbNewLine &
                     " " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'UF' AND  " & vbNewLine &
                     " " & StrDup(5, vbTab) & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ICMS_RELACIONADO')) " & vbNewLine &
                     " " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     " " & StrDup(3, vbTab) & "ALTER TABLE TB_ICMS_RELACIONADO " & vbNewLine &
                     " " & StrDup(4, vbTab) & "ADD UF VARCHAR(2) NOT NULL DEFAULT '' " & vbNewLine &
                     " " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_ORIGEM' AND  " & vbNewLine &
                     " " & StrDup(5, vbTab) & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ICMS_RELACIONADO')) " & vbNewLine &
                     " " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     " " & StrDup(3, vbTab) & "ALTER TABLE TB_ICMS_RELACIONADO " & vbNewLine &
                     " " & StrDup(4, vbTab) & "ADD  PER_ORIGEM DECIMAL(6,3) NOT NULL DEFAULT 0 " & vbNewLine &
                     " " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_DESTINO' AND  " & vbNewLine &
                     " " & StrDup(5, vbTab) & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ICMS_RELACIONADO')) " & vbNewLine &
                     " " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     " " & StrDup(3, vbTab) & "ALTER TABLE TB_ICMS_RELACIONADO " & vbNewLine &
                     " " & StrDup(4, vbTab) & "ADD PER_DESTINO DECIMAL(6,3) " & vbNewLine &
                     " " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbNewLine &
                     " " & StrDup(5, vbTab) & "  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ICMS_RELACIONADO')) " & vbNewLine &
                     " " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     " " & StrDup(3, vbTab) & "ALTER TABLE TB_ICMS_RELACIONADO " & vbNewLine &
                     " " & StrDup(4, vbTab) & "ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                     " " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " END " & vbNewLine

            ' PER_ORIGEM is part of the key, so one store and state can hold several rows that
            ' differ only by origin rate. PER_DESTINO and DTA_ULT_ALTERACAO can change without
            ' creating a row. All three key columns are declared NOT NULL, which a primary key
            ' requires.
            strSQL = strSQL & " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ICMS_RELACIONADO_PK') " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              "   " & StrDup(2, vbTab) & "ALTER TABLE TB_ICMS_RELACIONADO " & vbNewLine &
                              "   " & StrDup(3, vbTab) & "ADD CONSTRAINT TB_ICMS_RELACIONADO_PK PRIMARY KEY(COD_LOJA, UF, PER_ORIGEM) " & vbNewLine &
                              " END " & vbNewLine

        Catch ex As Exception

            ' The caught exception is not read, logged or rethrown, so String.Empty is the only
            ' sign of a failure. A caller that needs to tell a failure apart from a script has to
            ' test for it. The Try covers only the concatenation of the two fragments and no
            ' database is touched here. Errors raised when the script later runs, such as a key
            ' step that fails, therefore never reach this Catch.
            strSQL = String.Empty

        End Try

        ' The returned text holds two top-level statements, the create-or-alter block and then the
        ' key block. Suppose the table already held rows and lacked UF. The ADD fills UF with ''
        ' on every row, so two rows with COD_LOJA '01' and PER_ORIGEM 12.000 both become ('01',
        ' '', 12.000), and the key step then fails on the duplicate. Because the key holds a
        ' DECIMAL(6,3), 12 and 12.000 are one value, while 12.0005 is rounded to 12.001 before it
        ' is stored and compared.
        Return strSQL

    End Function

    ''' <summary>
    ''' Builds the script for TB_INFO_ESTOQUE, stock records per product and store.
    ''' </summary>
    Private Shared Function Info_Estoque() As String

        ' strSQL is set on both the Try and the Catch path before the Return. The create-or-alter
        ' block covers ten columns, five of them NOT NULL. The CREATE declares those five without
        ' defaults, so on a freshly created table every INSERT must supply COD_PRODUTO, COD_LOJA,
        ' FLG_INFO_ESTOQUE, FLG_MOVIMENTACAO and DTA_INFO_ESTOQUE. On a table that gained them
        ' through the ELSE branch, each has a default: '' for the text columns and GETDATE() for
        ' the date. An INSERT that omits them succeeds there. Only the steps whose object is
        ' missing run.
        Dim strSQL As String

        ' Nothing inside the Try reads data, so the only work it guards is building the string.
        ' The widths set hard limits on stored values: COD_PRODUTO holds up to 14 characters,
        ' COD_LOJA 10, FLG_INFO_ESTOQUE 2, FLG_MOVIMENTACAO and FLG_STATUS 1, COD_USUARIO 5 and
        ' DSC_MAQUINA 100. With SQL Server's default ANSI_WARNINGS setting, inserting a
        ' 15-character product code raises a truncation error rather than storing a shortened
        ' value. DSC_MAQUINA is indented with literal spaces instead of StrDup, which changes only
        ' the layout of the script.
        Try

            ' QTA_INFO_ESTOQUE is DECIMAL(12,4), with eight integer and four decimal digits, e.g.
            ' up to 99999999.9999, so 2.5 is stored as 2.5000.
            strSQL = "IF NOT EXISTS ( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE') " & vbNewLine &
                     " BEGIN" & vbNewLine &
                     StrDup(2, vbTab) & "CREATE TABLE TB_INFO_ESTOQUE( " & vbNewLine &
                     StrDup(5, vbTab) & " COD_PRODUTO VARCHAR(14) NOT NULL, " & vbNewLine &
                     StrDup(5, vbTab) & " COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                     StrDup(5, vbTab) & " FLG_INFO_ESTOQUE VARCHAR(2) NOT NULL, " & vbNewLine &
                     StrDup(5, vbTab) & " FLG_MOVIMENTACAO VARCHAR(1) NOT NULL, " & vbNewLine &
                     StrDup(5, vbTab) & " DTA_INFO_ESTOQUE DATETIME NOT NULL, " & vbNewLine &
                     StrDup(5, vbTab) & " QTA_INFO_ESTOQUE DECIMAL(12,4), " & vbNewLine &
                     StrDup(5, vbTab) & " FLG_STATUS VARCHAR(1), " & vbNewLine &
                     StrDup(5, vbTab) & " COD_USUARIO VARCHAR(5), " & vbNewLine &
                     StrDup(5, vbTab) & " DTA_DOWN DATETIME, " & vbNewLine &
                     "               DSC_MAQUINA VARCHAR(100)) " & vbNewLine &
                     " END" & vbNewLine &
                     " ELSE" & vbNewLine &
                     " BEGIN" & vbNewLine &
                     vbTab & "  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PRODUTO' AND" & vbNewLine &
                     StrDup(6, vbTab) & "   OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE'))" & vbNewLine &
                     vbTab & "  BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                     StrDup(4, vbTab) & "ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ''" & vbNewLine &
                     vbTab & "  END" & vbNewLine &
                     vbTab & "  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND" & vbNewLine &
                     StrDup(6, vbTab) & "   OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE'))" & vbNewLine &
                     vbTab & "  BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                     StrDup(4, vbTab) & "ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ''" & vbNewLine &
                     vbTab & "  END" & vbNewLine &
                     vbTab & "  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_INFO_ESTOQUE' AND" & vbNewLine &
                     StrDup(6, vbTab) & "   OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE'))" & vbNewLine &
                     vbTab & "  BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                     StrDup(4, vbTab) & "ADD FLG_INFO_ESTOQUE VARCHAR(2) NOT NULL DEFAULT ''" & vbNewLine &
                     vbTab & "  END" & vbNewLine &
                     vbTab & "  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_MOVIMENTACAO' AND" & vbNewLine &
                     StrDup(6, vbTab) & "   OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE'))" & vbNewLine &
                     vbTab & "  BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                     StrDup(4, vbTab) & "ADD FLG_MOVIMENTACAO VARCHAR(1) NOT NULL DEFAULT ''" & vbNewLine &
                     vbTab & "  END" & vbNewLine &
                     vbTab & "  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_INFO_ESTOQUE' AND" & vbNewLine &
                     StrDup(6, vbTab) & "   OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE'))" & vbNewLine &
                     vbTab & "  BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                     StrDup(4, vbTab) & "ADD DTA_INFO_ESTOQUE DATETIME NOT NULL DEFAULT GETDATE()" & vbNewLine &
                     vbTab & "  END" & vbNewLine &
                     vbTab & "  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTA_INFO_ESTOQUE' AND" & vbNewLine &
                     StrDup(6, vbTab) & "   OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE'))" & vbNewLine &
                     vbTab & "  BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                     StrDup(4, vbTab) & "ADD QTA_INFO_ESTOQUE DECIMAL(12,4)" & vbNewLine &
                     vbTab & "  END" & vbNewLine &
                     vbTab & "  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_STATUS' AND" & vbNewLine &
                     StrDup(6, vbTab) & "   OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE'))" & vbNewLine &
                     vbTab & "  BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                     StrDup(4, vbTab) & "ADD  FLG_STATUS VARCHAR(1)" & vbNewLine &
                     vbTab & "  END" & vbNewLine &
                     vbTab & "  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO' AND" & vbNewLine &
                     StrDup(6, vbTab) & "   OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE'))" & vbNewLine &
                     vbTab & "  BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                     StrDup(4, vbTab) & "ADD COD_USUARIO VARCHAR(5)" & vbNewLine &
                     vbTab & "  END" & vbNewLine &
                     vbTab & "  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_DOWN' AND" & vbNewLine &
                     StrDup(6, vbTab) & "   OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE'))" & vbNewLine &
                     vbTab & "  BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                     StrDup(4, vbTab) & "ADD DTA_DOWN DATETIME" & vbNewLine &
                     vbTab & "  END" & vbNewLine &
                     vbTab & "  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MAQUINA' AND" & vbNewLine &
                     StrDup(6, vbTab) & "   OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INFO_ESTOQUE'))" & vbNewLine &
                     vbTab & "  BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                     StrDup(4, vbTab) & "ADD DSC_MAQUINA VARCHAR(100)" & vbNewLine &
                     vbTab & "  END" & vbNewLine &
                     " END" & vbNewLine

            ' The key includes DTA_INFO_ESTOQUE, so a product, store and FLG_INFO_ESTOQUE can hold
            ' one record per distinct date and time. FLG_MOVIMENTACAO is not in the key, so two
            ' records that differ only there collide. This step has to follow the column block
            ' because all four key columns must exist.
            strSQL = strSQL & "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INFO_ESTOQUE_PK')" & vbNewLine &
                              "BEGIN" & vbNewLine &
                              vbTab & " ALTER TABLE TB_INFO_ESTOQUE" & vbNewLine &
                              StrDup(2, vbTab) & "ADD CONSTRAINT TB_INFO_ESTOQUE_PK PRIMARY KEY (COD_PRODUTO, " & vbNewLine &
                              StrDup(13, vbTab) & "   COD_LOJA," & vbNewLine &
                              StrDup(13, vbTab) & "   FLG_INFO_ESTOQUE," & vbNewLine &
                              StrDup(13, vbTab) & "   DTA_INFO_ESTOQUE)" & vbNewLine &
                              "END" & vbNewLine

        Catch ex As Exception

            ' The exception is discarded, so an empty result is the only trace of a failure here.
            ' The ADD for DTA_INFO_ESTOQUE has a consequence for older data. Rows that existed
            ' before the column was added receive the server's date and time from GETDATE() at the
            ' moment the ALTER runs. On those rows the column records when it was added, not when
            ' each stock record was made. Rows inserted later without a date get the time of their
            ' own INSERT, because the default stays bound to the column.
            strSQL = String.Empty

        End Try

        ' The returned script ends with the key block. DTA_INFO_ESTOQUE is DATETIME, which SQL
        ' Server rounds to increments of .000, .003 or .007 seconds, and that rounding reaches the
        ' key. Take two records for the same product, store and FLG_INFO_ESTOQUE, stamped
        ' 10:00:00.000 and 10:00:00.001. Both are stored as 10:00:00.000, so the second insert
        ' violates TB_INFO_ESTOQUE_PK. Records a little further apart, such as .000 and .004
        ' (stored as .003), remain distinct.
        Return strSQL

    End Function

    ''' <summary>
    ''' Builds the script for TB_IMPOSTO, rates per product classification and state.
    ''' </summary>
    Private Shared Function Imposto() As String

        ' strSQL gets either the full script or String.Empty before the Return. Of the fifteen
        ' columns, only DSC_CLASSIFICACAO and UF are NOT NULL, and they are exactly the two key
        ' columns. The other thirteen are nullable, which is why their ADD statements need no
        ' default to succeed on a table that already holds rows. On the CREATE path neither key
        ' column has a default, so an INSERT must name both, while on the ADD path both default to
        ' ''. DECIMAL (8,4), written with a space in some lines, is the same type as DECIMAL(8,4).
        Dim strSQL As String

        ' The Try guards only the building of the string. The DECIMAL(8,4) rate columns round any
        ' value with more than four decimals on the way in, so 18.12345 becomes 18.1235. A value
        ' that needs five integer digits, such as 10000, does not fit and raises an arithmetic
        ' overflow error instead of being stored. IDE_EXCECAO is a plain INT, holding whole
        ' numbers from -2147483648 to 2147483647. IDE_TABELA and UF take at most two characters
        ' each.
        Try

            ' The rate columns are DECIMAL(8,4), with four integer and four decimal digits, e.g.
            ' up to 9999.9999, so 18.5 is stored as 18.5000.
            strSQL = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO') " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "CREATE TABLE TB_IMPOSTO( " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "DSC_CLASSIFICACAO VARCHAR(20) NOT NULL, " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "IDE_EXCECAO INT, " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "IDE_TABELA VARCHAR(2), " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "PER_NACIONAL DECIMAL(8,4), " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "PER_IMPORTADO DECIMAL(8,4), " & vbNewLine &
                     " " & StrDup(4, vbTab) & "PER_ESTADUAL DECIMAL (8,4), " & vbNewLine &
                     " " & StrDup(4, vbTab) & "PER_MUNICIPAL DECIMAL (8,4), " & vbNewLine &
                     " " & StrDup(4, vbTab) & "DTA_INICIO DATETIME, " & vbNewLine &
                     " " & StrDup(4, vbTab) & "DTA_FINAL DATETIME, " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "IDE_VERSAO VARCHAR(8), " & vbNewLine &
                     "             DSC_FONTE VARCHAR(50), " & vbNewLine &
                     "             DSC_IMPOSTO VARCHAR(50), " & vbNewLine &
                     "             UF VARCHAR(2) NOT NULL, " & vbNewLine &
                     "             DTA_ULT_ALTERACAO DATETIME, " & vbNewLine &
                     "             DSC_CHAVE VARCHAR(50)) " & vbNewLine &
                     " END " & vbNewLine &
                     " ELSE " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_CLASSIFICACAO' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD DSC_CLASSIFICACAO VARCHAR(20) NOT NULL DEFAULT '' " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_EXCECAO' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  IDE_EXCECAO INT " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_TABELA' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  IDE_TABELA VARCHAR(2) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_NACIONAL' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  PER_NACIONAL DECIMAL(8,4) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_IMPORTADO' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  PER_IMPORTADO DECIMAL(8,4) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_ESTADUAL' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  PER_ESTADUAL DECIMAL (8,4) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_MUNICIPAL' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  PER_MUNICIPAL DECIMAL (8,4) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_INICIO' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  DTA_INICIO DATETIME " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_FINAL' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  DTA_FINAL DATETIME " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_VERSAO' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  IDE_VERSAO VARCHAR(8) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_FONTE' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  DSC_FONTE VARCHAR(50) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_IMPOSTO' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  DSC_IMPOSTO VARCHAR(50) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'UF' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  UF VARCHAR(2) NOT NULL DEFAULT '' " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_CHAVE' AND " & vbNewLine &
                     "  " & StrDup(7, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "BEGIN " & vbNewLine &
                     "  " & StrDup(4, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                     "  " & StrDup(5, vbTab) & "ADD  DSC_CHAVE VARCHAR(50) " & vbNewLine &
                     "  " & StrDup(2, vbTab) & "END " & vbNewLine &
                     " END " & vbNewLine

            ' The key is only DSC_CLASSIFICACAO and UF, giving one row per classification and
            ' state. IDE_EXCECAO, DTA_INICIO and DTA_FINAL are outside the key, so two rows for
            ' the same classification and state that differ only by exception or by period
            ' collide.
            strSQL = strSQL & " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_IMPOSTO_PK') " & vbNewLine &
                      " BEGIN " & vbNewLine &
                      "   " & StrDup(2, vbTab) & "ALTER TABLE TB_IMPOSTO " & vbNewLine &
                      "   " & StrDup(3, vbTab) & "ADD CONSTRAINT TB_IMPOSTO_PK PRIMARY KEY(DSC_CLASSIFICACAO, UF) " & vbNewLine &
                      " END " & vbNewLine

        Catch ex As Exception

            ' The exception is dropped, leaving String.Empty as the caller's only signal. The key
            ' step depends on what the ADD path left behind. If TB_IMPOSTO already existed with
            ' rows but no UF column, the ADD sets UF to '' on each of them. Two rows sharing a
            ' DSC_CLASSIFICACAO such as '1234' both become ('1234', ''), and the key step then
            ' fails on the duplicate. The script relates DTA_INICIO and DTA_FINAL by no rule: both
            ' are nullable and nothing compares them.
            strSQL = String.Empty

        End Try

        ' The returned script closes with the key block. The key columns are VARCHAR with no
        ' COLLATE clause, so they follow the database's default collation. Under a
        ' case-insensitive collation, UF values 'sp' and 'SP' are the same key. SQL Server also
        ' ignores trailing spaces when comparing VARCHAR, so DSC_CLASSIFICACAO 'ABC' and 'ABC '
        ' clash as well. A classification of 21 characters or more raises a truncation error under
        ' default settings.
        Return strSQL

    End Function

    ''' <summary>
    ''' Builds the script for TB_IMPRESSORAS_CHEQUE, check printers per store.
    ''' </summary>
    Private Shared Function Impressora_Cheque() As String

        ' strSQL is assigned on both the Try and the Catch path. Here the script is assembled in
        ' three separate statements, the CREATE block, the ELSE block and the key block, each
        ' appended to what came before. COD_IMPRESSORAS_CHEQUE carries DEFAULT '' on both the
        ' CREATE and the ADD path. COD_LOJA has a default only when it is added. On a freshly
        ' created table an INSERT must therefore name COD_LOJA but may omit the printer code.
        Dim strSQL As String

        ' Only string building sits inside the Try. The DEFAULT clauses carry no CONSTRAINT name,
        ' so SQL Server generates one, and it differs from one database to the next. Dropping
        ' COD_IMPRESSORAS_CHEQUE or COD_LOJA later means first finding that generated name in
        ' sys.default_constraints and dropping the constraint, because a column cannot be dropped
        ' while a default is bound to it. Both columns are also in the key, which has to be
        ' dropped before either column can be.
        Try

            ' The DEFAULT '' on COD_IMPRESSORAS_CHEQUE gives rows inserted without a code the
            ' value '' instead of failing the NOT NULL rule.
            strSQL = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_CHEQUE')" & vbNewLine &
                     "BEGIN" & vbNewLine &
                     StrDup(2, vbTab) & "CREATE TABLE TB_IMPRESSORAS_CHEQUE(" & vbNewLine &
                     StrDup(5, vbTab) & "COD_IMPRESSORAS_CHEQUE VARCHAR(1) NOT NULL DEFAULT ''," & vbNewLine &
                     StrDup(5, vbTab) & "DSC_IMPRESSORAS_CHEQUE VARCHAR(30)," & vbNewLine &
                     StrDup(5, vbTab) & "DSC_COMPLEMENTO VARCHAR(1)," & vbNewLine &
                     StrDup(5, vbTab) & "DSC_AUXILIAR VARCHAR(20)," & vbNewLine &
                     StrDup(5, vbTab) & "COD_LOJA VARCHAR(10) NOT NULL," & vbNewLine &
                     StrDup(5, vbTab) & "DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                     "END" & vbNewLine

            ' This ELSE is appended in a separate statement but has to follow the CREATE block's
            ' END directly. In T-SQL an ELSE belongs to the IF just before it, so putting any
            ' other statement between them would break the script. When COD_IMPRESSORAS_CHEQUE is
            ' added to an existing table, the DEFAULT '' fills the rows already there, and that is
            ' what lets a NOT NULL column be added to a table holding data.
            strSQL = strSQL & "ELSE" & vbNewLine &
                     "BEGIN" & vbNewLine &
                     StrDup(2, vbTab) & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     StrDup(8, vbTab) & " WHERE NAME = 'COD_IMPRESSORAS_CHEQUE' AND " & vbNewLine &
                     StrDup(8, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_CHEQUE'))" & vbNewLine &
                     StrDup(2, vbTab) & "BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "   ALTER TABLE TB_IMPRESSORAS_CHEQUE" & vbNewLine &
                     StrDup(4, vbTab) & "  ADD COD_IMPRESSORAS_CHEQUE VARCHAR(1) NOT NULL DEFAULT ''" & vbNewLine &
                     StrDup(2, vbTab) & "END" & vbNewLine &
                     StrDup(2, vbTab) & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     StrDup(8, vbTab) & " WHERE NAME = 'DSC_IMPRESSORAS_CHEQUE' AND " & vbNewLine &
                     StrDup(8, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_CHEQUE'))" & vbNewLine &
                     StrDup(2, vbTab) & "BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "   ALTER TABLE TB_IMPRESSORAS_CHEQUE" & vbNewLine &
                     StrDup(4, vbTab) & "  ADD DSC_IMPRESSORAS_CHEQUE VARCHAR(30)" & vbNewLine &
                     StrDup(2, vbTab) & "END" & vbNewLine &
                     StrDup(2, vbTab) & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     StrDup(8, vbTab) & " WHERE NAME = 'DSC_COMPLEMENTO' AND " & vbNewLine &
                     StrDup(8, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_CHEQUE'))" & vbNewLine &
                     StrDup(2, vbTab) & "BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "   ALTER TABLE TB_IMPRESSORAS_CHEQUE" & vbNewLine &
                     StrDup(4, vbTab) & "  ADD DSC_COMPLEMENTO VARCHAR(1)" & vbNewLine &
                     StrDup(2, vbTab) & "END" & vbNewLine &
                     StrDup(2, vbTab) & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     StrDup(8, vbTab) & " WHERE NAME = 'DSC_AUXILIAR' AND " & vbNewLine &
                     StrDup(8, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_CHEQUE'))" & vbNewLine &
                     StrDup(2, vbTab) & "BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "   ALTER TABLE TB_IMPRESSORAS_CHEQUE" & vbNewLine &
                     StrDup(4, vbTab) & "  ADD DSC_AUXILIAR VARCHAR(20)" & vbNewLine &
                     StrDup(2, vbTab) & "END" & vbNewLine &
                     StrDup(2, vbTab) & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     StrDup(8, vbTab) & " WHERE NAME = 'COD_LOJA' AND " & vbNewLine &
                     StrDup(8, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_CHEQUE'))" & vbNewLine &
                     StrDup(2, vbTab) & "BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "   ALTER TABLE TB_IMPRESSORAS_CHEQUE" & vbNewLine &
                     StrDup(4, vbTab) & "  ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ''" & vbNewLine &
                     StrDup(2, vbTab) & "END" & vbNewLine &
                     StrDup(2, vbTab) & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     StrDup(8, vbTab) & " WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                     StrDup(8, vbTab) & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_CHEQUE'))" & vbNewLine &
                     StrDup(2, vbTab) & "BEGIN" & vbNewLine &
                     StrDup(3, vbTab) & "   ALTER TABLE TB_IMPRESSORAS_CHEQUE" & vbNewLine &
                     StrDup(4, vbTab) & "  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                     StrDup(2, vbTab) & "END" & vbNewLine &
                     "END" & vbNewLine

            ' The code is one character and forms the key together with COD_LOJA. Each store can
            ' therefore hold one printer per code, and only one printer left with the default ''
            ' code.
            strSQL = strSQL & "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_IMPRESSORAS_CHEQUE_PK')" & vbNewLine &
                     "BEGIN" & vbNewLine &
                     StrDup(2, vbTab) & "ALTER TABLE TB_IMPRESSORAS_CHEQUE" & vbNewLine &
                     StrDup(3, vbTab) & "ADD CONSTRAINT TB_IMPRESSORAS_CHEQUE_PK PRIMARY KEY (COD_IMPRESSORAS_CHEQUE, COD_LOJA)" & vbNewLine &
                     "END" & vbNewLine

        Catch ex As Exception

            ' The exception is ignored, and the empty string is the only signal of a failure. The
            ' one-character widths set tight limits: COD_IMPRESSORAS_CHEQUE and DSC_COMPLEMENTO
            ' accept 'A', but an insert of 'AB' raises a truncation error under default settings.
            ' VARCHAR comparison ignores trailing spaces, so a code of ' ' (one space) compares
            ' equal to the default ''. Within one store those two codes cannot both exist.
            strSQL = String.Empty

        End Try

        ' The returned script ends with the key block. A PRIMARY KEY declared without CLUSTERED or
        ' NONCLUSTERED is created clustered when the table has no clustered index yet. Its index
        ' is ordered by COD_IMPRESSORAS_CHEQUE first, then COD_LOJA. A lookup by code 'A' and
        ' store '01' can seek directly. A lookup of every printer for store '01' alone cannot seek
        ' on the leading column and scans instead. Changing the column order in this list affects
        ' only databases that lack the key, since an existing TB_IMPRESSORAS_CHEQUE_PK makes the
        ' step skip.
        Return strSQL

    End Function

End Class
