' Produces SQL Server DDL text that brings four tables to a known shape without assuming what the
' database already holds, with one private shared function per table. Each function returns a
' single string with three stages in order: create the table if SYS.TABLES lacks it, otherwise add
' each expected column that SYS.COLUMNS lacks, and finally add a named primary key if SYS.OBJECTS
' lacks it. Every statement is guarded by IF NOT EXISTS, so running the same script again leaves a
' table that is already current untouched. The functions only build text and share no state;
' executing the text and handling an empty result are left to their callers.
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.ServiceProcess
Imports System.Reflection.Emit
Imports System.Data.SqlClient

Partial Public Class Script

    ''' <summary>
    ''' Builds the script for TB_ARQUIVO_MAGNETICO, keyed by the two-character
    ''' COD_ARQUIVO_MAGNETICO. On a fresh database the CREATE branch runs and then the key is added.
    ''' If the table already exists with, say, only COD_ARQUIVO_MAGNETICO and DSC_ARQUIVO_MAGNETICO,
    ''' the ELSE branch adds STATUS_ARQUIVO_MAGNETICO, COD_LOJA and DTA_ULT_ALTERACAO and leaves the
    ''' first two as they are.
    ''' </summary>
    Private Shared Function Arquivo_Magmetico() As String
        Try
            Dim Script As String
            ' CREATE TABLE runs only when SYS.TABLES has no table of that name. Existing columns
            ' are never altered or dropped, so a column with a different type or length is kept as
            ' it is. Each fragment ends in vbCrLf so that keywords from adjacent strings, such as
            ' END and ELSE, stay separated after concatenation.
            Script = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_MAGNETICO')" & vbCrLf &
                                        "BEGIN" & vbCrLf &
                                        vbTab & vbTab & "CREATE TABLE TB_ARQUIVO_MAGNETICO(" & vbCrLf &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ARQUIVO_MAGNETICO VARCHAR(2) NOT NULL DEFAULT ''," & vbCrLf &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ARQUIVO_MAGNETICO VARCHAR(20)," & vbCrLf &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "STATUS_ARQUIVO_MAGNETICO VARCHAR(1) NOT NULL," & vbCrLf &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "COD_LOJA VARCHAR(10)," & vbCrLf &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO DATETIME)" & vbCrLf &
                                        "END" & vbCrLf
            ' In the ELSE branch each column has its own IF NOT EXISTS against SYS.COLUMNS,
            ' matched by column name and by the table's OBJECT_ID. Only missing columns are added,
            ' and the order of the checks does not matter. NOT NULL columns are added with DEFAULT
            ' '' because SQL Server rejects adding a NOT NULL column without a default to a table
            ' that already holds rows; the default fills those rows with an empty string. That is
            ' why STATUS_ARQUIVO_MAGNETICO carries a default here but not in CREATE TABLE.
            Script &= "ELSE" & vbCrLf &
                    "BEGIN" & vbCrLf &
                    vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'COD_ARQUIVO_MAGNETICO' AND " & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_MAGNETICO'))" & vbCrLf &
                    vbTab & vbTab & "BEGIN" & vbCrLf &
                    vbTab & vbTab & vbTab & "   ALTER TABLE TB_ARQUIVO_MAGNETICO" & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & "  ADD COD_ARQUIVO_MAGNETICO VARCHAR(2) NOT NULL DEFAULT ''" & vbCrLf &
                    vbTab & vbTab & "END" & vbCrLf &
                    vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'DSC_ARQUIVO_MAGNETICO' AND " & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_MAGNETICO'))" & vbCrLf &
                    vbTab & vbTab & "BEGIN" & vbCrLf &
                    vbTab & vbTab & vbTab & "   ALTER TABLE TB_ARQUIVO_MAGNETICO" & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & "  ADD DSC_ARQUIVO_MAGNETICO VARCHAR(20)" & vbCrLf &
                    vbTab & vbTab & "END" & vbCrLf &
                    vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'STATUS_ARQUIVO_MAGNETICO' AND " & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_MAGNETICO'))" & vbCrLf &
                    vbTab & vbTab & "BEGIN" & vbCrLf &
                    vbTab & vbTab & vbTab & "   ALTER TABLE TB_ARQUIVO_MAGNETICO" & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & "  ADD STATUS_ARQUIVO_MAGNETICO VARCHAR(1) NOT NULL DEFAULT ''" & vbCrLf &
                    vbTab & vbTab & "END" & vbCrLf &
                    vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'COD_LOJA' AND " & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_MAGNETICO'))" & vbCrLf &
                    vbTab & vbTab & "BEGIN" & vbCrLf &
                    vbTab & vbTab & vbTab & "   ALTER TABLE TB_ARQUIVO_MAGNETICO" & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & "  ADD COD_LOJA VARCHAR(10)" & vbCrLf &
                    vbTab & vbTab & "END" & vbCrLf &
                    vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_MAGNETICO'))" & vbCrLf &
                    vbTab & vbTab & "BEGIN" & vbCrLf &
                    vbTab & vbTab & vbTab & "   ALTER TABLE TB_ARQUIVO_MAGNETICO" & vbCrLf &
                    vbTab & vbTab & vbTab & vbTab & "  ADD DTA_ULT_ALTERACAO DATETIME" & vbCrLf &
                    vbTab & vbTab & "END" & vbCrLf &
                    "END" & vbCrLf
            ' The key is looked up in SYS.OBJECTS because SQL Server lists named primary key
            ' constraints there. This step runs after both branches, so it covers a freshly
            ' created table as well as an upgraded one. It relies on COD_ARQUIVO_MAGNETICO being
            ' NOT NULL in both branches, since a primary key column cannot be nullable. If
            ' existing rows share a code, for example two rows that both received '' when the
            ' column was added, adding the key fails at execution time.
            Script &= "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ARQUIVO_MAGNETICO_PK')" & vbCrLf &
                    "BEGIN" & vbCrLf &
                    vbTab & vbTab & "ALTER TABLE TB_ARQUIVO_MAGNETICO" & vbCrLf &
                    vbTab & vbTab & vbTab & "ADD CONSTRAINT TB_ARQUIVO_MAGNETICO_PK PRIMARY KEY (COD_ARQUIVO_MAGNETICO)" & vbCrLf &
                    "END" & vbCrLf

            ' The returned text has no GO separators, so it runs as one batch when sent in a
            ' single command.
            Return Script
        Catch ex As Exception
            ' The exception is not rethrown: the caller gets an empty string and cannot tell it
            ' apart from a script that does nothing.
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Builds the script for TB_ATRIBUTO_1, keyed by COD_ATRIBUTO_1: a five-character code, a
    ''' thirty-character description, DTA_ULT_ALTERACAO and the integer ORDEM_REL. For example, if
    ''' the table exists with only COD_ATRIBUTO_1 and DSC_ATRIBUTO_1, the ELSE branch adds
    ''' DTA_ULT_ALTERACAO and ORDEM_REL as nullable columns, and then the key is added if it is
    ''' absent.
    ''' </summary>
    Private Shared Function Atributo1() As String
        Try
            Dim Script As String

            ' The mixed-case End keywords and the blank or space-only lines are harmless, because
            ' T-SQL keywords are not case-sensitive and whitespace between statements is ignored.
            ' Only COD_ATRIBUTO_1 is NOT NULL, so only its ALTER needs DEFAULT '' to succeed on a
            ' table with rows. The other three columns are added as NULL, and existing rows simply
            ' get NULL.
            Script = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ATRIBUTO_1')  " & vbCrLf &
                     "BEGIN " & vbCrLf &
                     "CREATE TABLE TB_ATRIBUTO_1( " & vbCrLf &
                     vbTab & vbTab & vbTab & " COD_ATRIBUTO_1 VARCHAR(5) NOT NULL, " & vbCrLf &
                     vbTab & vbTab & vbTab & " DSC_ATRIBUTO_1 VARCHAR(30) NULL, " & vbCrLf &
                     vbTab & vbTab & vbTab & " DTA_ULT_ALTERACAO DATETIME NULL, " & vbCrLf &
                     vbTab & vbTab & vbTab & " ORDEM_REL INT NULL) " & vbCrLf &
                     " " & vbCrLf &
                     "END " & vbCrLf &
                     "ELSE " & vbCrLf &
                     "BEGIN " & vbCrLf &
                     vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ATRIBUTO_1') AND " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_ATRIBUTO_1') " & vbCrLf &
                     "        BEGIN " & vbCrLf &
                     vbTab & vbTab & vbTab & "ALTER TABLE TB_ATRIBUTO_1 " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & "ADD  COD_ATRIBUTO_1 VARCHAR(5) NOT NULL DEFAULT '' " & vbCrLf &
                     " " & vbCrLf &
                     "        End " & vbCrLf &
                     vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ATRIBUTO_1') AND  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_ATRIBUTO_1') " & vbCrLf &
                     "        BEGIN " & vbCrLf &
                     vbTab & vbTab & vbTab & "ALTER TABLE TB_ATRIBUTO_1 " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & "ADD  DSC_ATRIBUTO_1 VARCHAR(30) NULL " & vbCrLf &
                     " " & vbCrLf &
                     "        End " & vbCrLf &
                     vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ATRIBUTO_1') AND  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
                     "        BEGIN " & vbCrLf &
                     vbTab & vbTab & vbTab & "ALTER TABLE TB_ATRIBUTO_1 " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbCrLf &
                     " " & vbCrLf &
                     "        End " & vbCrLf &
                     vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ATRIBUTO_1') AND  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'ORDEM_REL') " & vbCrLf &
                     "        BEGIN " & vbCrLf &
                     vbTab & vbTab & vbTab & "ALTER TABLE TB_ATRIBUTO_1 " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & "ADD  ORDEM_REL INT NULL " & vbCrLf &
                     " " & vbCrLf &
                     "        End " & vbCrLf &
                     "END " & vbCrLf

            ' This comes after the table block so that it applies whichever branch ran.
            ' COD_ATRIBUTO_1 is NOT NULL in both branches, which the primary key requires.
            ' Existing rows with equal codes make this ALTER fail when the script is executed, not
            ' when it is built.
            Script &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ATRIBUTO_1_PK') " & vbCrLf &
                      " BEGIN " & vbCrLf &
                      "       ALTER TABLE TB_ATRIBUTO_1  " & vbCrLf &
                      vbTab & vbTab & vbTab & "   ADD CONSTRAINT TB_ATRIBUTO_1_PK PRIMARY KEY (COD_ATRIBUTO_1) " & vbCrLf &
                      " END " & vbCrLf

            Return Script
        Catch ex As Exception
            ' As in Arquivo_Magmetico, a failure while building the text returns an empty string
            ' instead of an exception.
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Produces the same structure as Atributo1 for TB_ATRIBUTO_2, with its own code, description
    ''' and key names. The two scripts do not depend on each other, so either can run first or
    ''' alone.
    ''' </summary>
    Private Shared Function Atributo2() As String
        Try
            Dim Script As String

            ' As with TB_ATRIBUTO_1, the table is created whole when absent, and otherwise each of
            ' the four columns is checked separately. Only COD_ATRIBUTO_2 is added with DEFAULT
            ' '', because it is the only NOT NULL column.
            Script = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ATRIBUTO_2')  " & vbCrLf &
                     "BEGIN " & vbCrLf &
                     " " & vbCrLf &
                     "CREATE TABLE TB_ATRIBUTO_2( " & vbCrLf &
                     vbTab & vbTab & vbTab & " COD_ATRIBUTO_2 VARCHAR(5) NOT NULL, " & vbCrLf &
                     vbTab & vbTab & vbTab & " DSC_ATRIBUTO_2 VARCHAR(30) NULL, " & vbCrLf &
                     vbTab & vbTab & vbTab & " DTA_ULT_ALTERACAO DATETIME NULL,  " & vbCrLf &
                     vbTab & vbTab & vbTab & " ORDEM_REL INT NULL) " & vbCrLf &
                     " " & vbCrLf &
                     " " & vbCrLf &
                     "END " & vbCrLf &
                     "ELSE " & vbCrLf &
                     "BEGIN " & vbCrLf &
                     " " & vbCrLf &
                     vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ATRIBUTO_2') AND " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_ATRIBUTO_2') " & vbCrLf &
                     "        BEGIN " & vbCrLf &
                     vbTab & vbTab & vbTab & "ALTER TABLE TB_ATRIBUTO_2 " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & "ADD  COD_ATRIBUTO_2 VARCHAR(5) NOT NULL DEFAULT '' " & vbCrLf &
                     " " & vbCrLf &
                     "        End " & vbCrLf &
                     vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ATRIBUTO_2') AND " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_ATRIBUTO_2') " & vbCrLf &
                     "        BEGIN " & vbCrLf &
                     vbTab & vbTab & vbTab & "ALTER TABLE TB_ATRIBUTO_2 " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & "ADD  DSC_ATRIBUTO_2 VARCHAR(30) NULL " & vbCrLf &
                     " " & vbCrLf &
                     "        End " & vbCrLf &
                     vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ATRIBUTO_2') AND  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
                     "        BEGIN " & vbCrLf &
                     vbTab & vbTab & vbTab & "ALTER TABLE TB_ATRIBUTO_2 " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbCrLf &
                     " " & vbCrLf &
                     "        End " & vbCrLf &
                     vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ATRIBUTO_2') AND " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'ORDEM_REL') " & vbCrLf &
                     "        BEGIN " & vbCrLf &
                     vbTab & vbTab & vbTab & "ALTER TABLE TB_ATRIBUTO_2 " & vbCrLf &
                     vbTab & vbTab & vbTab & vbTab & "ADD  ORDEM_REL INT NULL " & vbCrLf &
                     " " & vbCrLf &
                     "        End " & vbCrLf &
                     " " & vbCrLf &
                     "END " & vbCrLf

            ' The existence test looks for the name TB_ATRIBUTO_2_PK in SYS.OBJECTS. If the name
            ' is changed here, a key that already exists under the old name is not seen, and
            ' adding a second primary key to the same table would then fail.
            Script &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ATRIBUTO_2_PK') " & vbCrLf &
                      " BEGIN " & vbCrLf &
                      "       ALTER TABLE TB_ATRIBUTO_2 " & vbCrLf &
                      vbTab & vbTab & vbTab & "     ADD CONSTRAINT TB_ATRIBUTO_2_PK PRIMARY KEY (COD_ATRIBUTO_2)  " & vbCrLf &
                      " END " & vbCrLf

            Return Script
        Catch ex As Exception
            ' The empty string returned here is the only sign to the caller that building the
            ' script failed.
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Builds the script for TB_BALANCA, whose rows are identified by the pair COD_BALANCA and
    ''' COD_LOJA rather than by a single code. Unlike the other three functions it has no Try block,
    ''' so any exception raised while building the string reaches the caller.
    ''' </summary>
    Private Shared Function Balanca() As String
        Dim Script As String
        ' Both key columns are NOT NULL, so the ELSE branch adds them with DEFAULT ''; that lets
        ' the ALTER succeed on a table that already has rows. The other four columns are nullable
        ' and need no default. The leading spaces and runs of tabs in each fragment only affect
        ' the layout of the generated text.
        Script = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_BALANCA') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "CREATE TABLE TB_BALANCA( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_BALANCA VARCHAR(2) NOT NULL, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & " COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & " DSC_BALANCA VARCHAR(50), " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & " FLG_PADRAO VARCHAR(2), " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & " DSC_AUXILIAR VARCHAR(20), " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & " DTA_ULT_ALTERACAO DATETIME) " & vbCrLf &
                " END " & vbCrLf &
                " ELSE " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_BALANCA' AND  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BALANCA')) " & vbCrLf &
                " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_BALANCA " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_BALANCA VARCHAR(2) NOT NULL DEFAULT '' " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "  " & vbCrLf &
                " " & vbTab & vbTab & "END " & vbCrLf &
                " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BALANCA')) " & vbCrLf &
                " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_BALANCA " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT '' " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "  " & vbCrLf &
                " " & vbTab & vbTab & "END " & vbCrLf &
                " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_BALANCA' AND  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BALANCA')) " & vbCrLf &
                " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_BALANCA " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD DSC_BALANCA VARCHAR(50) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "  " & vbCrLf &
                " " & vbTab & vbTab & "END " & vbCrLf &
                " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_PADRAO' AND  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BALANCA')) " & vbCrLf &
                " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_BALANCA " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD FLG_PADRAO VARCHAR(2) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "  " & vbCrLf &
                " " & vbTab & vbTab & "END " & vbCrLf &
                " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_AUXILIAR' AND  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BALANCA')) " & vbCrLf &
                " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_BALANCA " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD DSC_AUXILIAR VARCHAR(20) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "  " & vbCrLf &
                " " & vbTab & vbTab & "END " & vbCrLf &
                " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BALANCA')) " & vbCrLf &
                " " & vbTab & vbTab & "BEGIN " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_BALANCA " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                " " & vbTab & vbTab & "END " & vbCrLf &
                " END " & vbCrLf

        ' The composite key requires each pair of COD_BALANCA and COD_LOJA to be unique. For
        ' example, if TB_BALANCA already held rows when COD_LOJA was added, every row got COD_LOJA
        ' = ''. Two rows with COD_BALANCA '01' would then both become ('01', ''), and this ALTER
        ' would fail when executed; rows '01' and '02' would still pass.
        Script &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_BALANCA_PK') " & vbCrLf &
                  " BEGIN " & vbCrLf &
                  " " & vbTab & vbTab & "ALTER TABLE TB_BALANCA " & vbCrLf &
                  " " & vbTab & vbTab & vbTab & "ADD CONSTRAINT TB_BALANCA_PK PRIMARY KEY(COD_BALANCA, COD_LOJA) " & vbCrLf &
                  " END " & vbCrLf

        ' With no fallback path in this function, whatever it returns is the full script built
        ' above.
        Return Script
    End Function

End Class
