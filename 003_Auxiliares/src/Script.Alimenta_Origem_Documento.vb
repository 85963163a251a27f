Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO.Compression
Imports System.ServiceProcess
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Web.Script.Serialization
Imports System.Net.Mail
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Web.Script.Services
Imports System.Web

Partial Public Class Script

#Region "Funções Sistema Farmácia"

    ''' <summary>
    ''' Builds one T-SQL script that seeds TB_ORIGEM_DOCUMENTO with a fixed list of document-issuing
    ''' bodies. Each entry is wrapped in its own IF NOT EXISTS test on COD_ORIGEM_DOCUMENTO. The
    ''' script can therefore run again on a database that already holds some or all of the rows:
    ''' codes already present are skipped and only missing ones are inserted. The function name
    ''' doubles as the result variable, and the returned text is the 53 blocks below in the order
    ''' written. Nothing here runs the script; it is only returned as text.
    ''' </summary>
    Public Shared Function Alimenta_Origem_Documento() As String
        ' The body only joins string literals, so nothing in the data can reach the Catch. It
        ' covers runtime failures while the text is being built, such as running out of memory. No
        ' exception leaves this function, so an empty string is the only failure signal a caller
        ' gets.
        Try
            ' This first assignment uses = so the result starts from this block alone. Every later
            ' block must use &=, or it would throw away everything built before it. Each block
            ' follows the same template. The code tested in WHERE must be the same code written in
            ' VALUES. If the two differ, the test looks for one code and inserts another, and
            ' every rerun adds that row again. The INSERT column list puts the description before
            ' the code, so VALUES follows that order. Tabs and leading spaces only lay out the
            ' generated script for reading and mean nothing to SQL. That is why the WHERE line
            ' here can have one more tab than in the other blocks with no effect. Each fragment
            ' ends in vbCrLf so that one block's END and the next block's IF never run together on
            ' a single line.
            Alimenta_Origem_Documento = " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRA') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG. ADMINISTRA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CRE is checked by code only. Its description differs from the one inserted later
            ' under CORECON by a single space after the first period. Descriptions are never
            ' compared, so both rows are created as separate entries.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRE') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG. ECONOMIA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRE', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' Existing rows are never updated. If CREA is already stored with different text, the
            ' IF NOT EXISTS test skips this block and the stored description stays unchanged.
            ' Editing a description here only affects databases where the code is still missing.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CREA') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG. ENG.ARQ.', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CREA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' The description holds an accented letter inside a plain, non-N-prefixed literal. SQL
            ' Server therefore converts it through the database's default code page when the
            ' script runs. The same applies to every accented description further down the list.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRF') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG. FARMÁCIA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRF', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' DTA_ULT_ALTERACAO receives GETDATE(), which the server evaluates when the script
            ' executes, not when this string is built. Each INSERT makes its own call, so rows
            ' added in one run can carry slightly different times. Rows skipped by the existence
            ' test keep their old DTA_ULT_ALTERACAO.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'DGPC') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'DIR. GERAL POL.CIVIL', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'DGPC', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' Values are embedded directly between single quotes. A description containing an
            ' apostrophe would need it written twice ('') to keep the generated script parseable.
            ' No current entry contains one.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'DPF') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'DEP. POLÍCIA FEDERAL', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'DPF', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' No block depends on another having run first, because each one tests only its own
            ' code. Moving an entry within the list changes only the order in which missing rows
            ' are inserted.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'IDAMP') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'INS.ID. AROLDO M.PAI', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'IDAMP', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' IFP here and IPF further down use the same letters in a different order. The WHERE
            ' test compares the whole code, so an existing row for one never causes the other to
            ' be skipped.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'IFP') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'INST. FÉLIX PACHECO', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'IFP', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' Short codes such as IN, MN, MM and PM are matched by plain equality, not LIKE. A
            ' longer code that starts with the same letters neither matches them nor blocks them.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'IN') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'IMPRENSA NACIONAL', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'IN', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' JUNTA uses the same text for description and code. Only the code is tested for
            ' existence, so the description may repeat it without affecting the check.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'JUNTA') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'JUNTA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'JUNTA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' Whether a differently cased code such as lower-case maer counts as already present
            ' depends on the column's collation. With a case-insensitive collation any casing
            ' matches; with a case-sensitive one it does not. Writing codes in upper case, as
            ' every block does, keeps reruns matching the rows they inserted before.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'MAER') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MIN. DA AERONÁUTICA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MAER', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' EXISTS only asks whether the subquery returns at least one row, so the column named
            ' in its SELECT list has no effect on the test; SELECT 1 or SELECT * would behave the
            ' same. Only the WHERE clause decides the outcome. For example, on a table that
            ' already holds MEX, the subquery returns that row, NOT EXISTS is false, and the whole
            ' BEGIN...END body is skipped. On a table without MEX, the subquery returns nothing
            ' and the INSERT runs once. If the table somehow held MEX twice, the result would
            ' still be a single skip, since one matching row is enough.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'MEX') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MIN. DO EXÉRCITO', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MEX', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' MN carries exactly the same description as MM further down. Both codes are inserted,
            ' so a lookup by this description returns two rows.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'MN') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MIN. DA MARINHA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MN', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' BEGIN and END make the INSERT the body of the IF. With a single statement inside,
            ' T-SQL would apply the IF to it even without them. The pair still sets the rule for
            ' anyone extending a block: every statement placed between BEGIN and END runs only
            ' when the code is missing, while a statement added after END runs on every execution
            ' of the script. Periods in a value such as O.A.B. are ordinary characters inside the
            ' quoted literal and need no escaping; inside the literal, only the single quote has a
            ' special meaning.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'OAB') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'O.A.B.', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'OAB', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' Each block is one VB expression spread over twelve physical lines. A trailing & lets
            ' the statement continue onto the next line, and the whole right-hand side is
            ' evaluated before &= appends it. Every fragment ends in vbCrLf, so each block adds
            ' exactly twelve lines to the script: IF, WHERE, BEGIN, INSERT INTO, three column
            ' names, VALUES, three values and END. Leaving out an & between fragments breaks
            ' compilation. Leaving out one vbCrLf still compiles and only joins two SQL lines,
            ' which SQL Server accepts, because each fragment begins with a space.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'SEJSP') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SEC.EST.JUS.SEG.PUB.', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SEJSP', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' SES and SESP in the next block share a prefix. The equality test lets both be
            ' inserted independently, and an existing SES does not stop SESP.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'SES') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SEC.EST.SEGURANÇA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SES', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' .NET strings cannot change in place, so each &= builds a new string that holds
            ' everything accumulated so far plus the new block, and the previous text is left for
            ' the garbage collector. The work per append therefore grows with the length already
            ' built: the last block copies the text of every block before it. The returned text is
            ' the same however it is accumulated, because only the final string leaves the
            ' function. For a list of this size the copying is small; a list many times longer
            ' built the same way would copy a steadily growing amount on every entry.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'SESP') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SEC.EST.SEG.PÚBLICA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SESP', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' SJS and SES carry descriptions that both end in SEGURANÇA but differ in the
            ' abbreviations before it. The existence test never reads DSC_ORIGEM_DOCUMENTO, so
            ' similar or overlapping descriptions never stop an insert; only the literal code
            ' after the equals sign matters. For example, a table holding SES but not SJS skips
            ' the SES block and inserts SJS here. Every code in the list is made of plain
            ' unaccented capital letters, so the comparison in WHERE does not depend on how
            ' accented characters in the descriptions are converted.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'SJS') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SEC.JUST. SEGURANÇA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SJS', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' The generated text opens no transaction and contains no GO separator, so it forms
            ' one batch of independent IF statements. If execution stops partway, for example
            ' because an INSERT fails on a constraint of the table, nothing in this text rolls
            ' back the rows that earlier blocks inserted. Running the script again then completes
            ' the job: blocks whose codes are already present are skipped and only the remaining
            ' ones insert. Whether one failed statement ends the rest of the batch depends on the
            ' error and on settings such as XACT_ABORT on the connection that runs it.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'SJTC') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SEC.JUST. TRAB. CIDA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SJTC', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' The INSERT names only three columns. Any other column the table has receives its
            ' default or NULL; if such a column is NOT NULL with no default, every INSERT in the
            ' script fails on it. The existence tests would still run, since they only read
            ' COD_ORIGEM_DOCUMENTO. Nothing here supplies a value for any other column. Adding a
            ' fourth column to these blocks means changing both the column list and the VALUES
            ' list of every block and keeping their positions aligned, because SQL matches values
            ' to columns by position, not by name.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'SSIPT') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SEC.SEG.INF.POL.TEC.', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SSIPT', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' SQL Server ignores trailing spaces when it compares strings with =, so a stored code
            ' of SSP followed by blanks, as a fixed-width char column would hold it, still matches
            ' the literal 'SSP' and is skipped. Leading spaces are not ignored: a code stored as '
            ' SSP' would not match, and the block would insert a second row. The spaces and tabs
            ' in each fragment sit outside the quotes, so they never become part of a stored
            ' value. The descriptions of SSP and SESP both end in PÚBLICA; that overlap has no
            ' bearing on which rows are inserted.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'SSP') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SEC.SEG. PÚBLICA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SSP', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' VACIV and VAMEN in the next block are five-letter codes that share the prefix VA.
            ' The test is an equality, so inserting one never hides the other. Reordering these
            ' two blocks, or moving them anywhere in the list, changes only which of them is
            ' inserted first when both are missing, and so which GETDATE() call it receives. A
            ' table that holds VACIV but lacks VAMEN gains exactly one row from this pair. A table
            ' holding both gains none, and their stored DTA_ULT_ALTERACAO values stay as they
            ' were.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'VACIV') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'VARA CIVIL', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'VACIV', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' The script only ever inserts. Deleting this block from the list leaves any VAMEN row
            ' already stored in a database untouched. Renaming the code here, say to VAMN, also
            ' leaves the old VAMEN row in place, while the next run adds a separate VAMN row with
            ' this description. Likewise, if someone changes the stored code of this row by hand,
            ' the next run finds no VAMEN and inserts a fresh one. Any cleanup, rename or deletion
            ' in existing databases has to be done by separate SQL, since this template can only
            ' add missing codes.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'VAMEN') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'VARA MENORES', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'VAMEN', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' From here on the entries are no longer grouped. Order only affects the sequence of
            ' inserts, since each block checks its own code.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'PM') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'POLÍCIA MILITAR', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'PM', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' If the same code were written in two blocks, the first to run would insert it and
            ' the second would find that row and skip. On an empty table the first description in
            ' list order would therefore win, and on a table that already held the code neither
            ' block would insert. Only in that case does the position of a block decide what is
            ' stored. With distinct codes, such as ITB and every other code in this list, the
            ' order of blocks never changes which rows end up in the table. A new entry should
            ' therefore use a code that no other block uses.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'ITB') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'INST. TAVARES BURIL', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'ITB', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CRM and the later CRMV share a prefix. As with every code, the exact-match test
            ' keeps them from shadowing each other.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRM') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'C.R.M.', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRM', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' Example: a table that already holds CRM but neither CBM nor DIC. The CRM block's
            ' subquery finds a row, so that block skips. This block's subquery finds none, so it
            ' inserts CBM with the description CORPO BOMBEIROS MILI, and the DIC block that
            ' follows inserts too. A second run right after finds all three codes and changes
            ' nothing, so the row count stays the same and none of their DTA_ULT_ALTERACAO values
            ' move. Rows whose codes appear in no block are left alone, since nothing here deletes
            ' or updates.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CBM') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CORPO BOMBEIROS MILI', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CBM', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' The hyphen in DETRAN-DIR.IDENT.CIV sits inside the quoted literal, so SQL Server
            ' stores it as plain text. Outside quotes, two hyphens in a row would start a comment,
            ' but inside a string they have no such meaning. A line break written inside the
            ' quotes would be stored in the column. vbCrLf placed outside them, as in every
            ' fragment here, only separates lines of the script and never reaches the data. DIC is
            ' matched by full equality like every other code, so a stored DICX or DI would neither
            ' match it nor block its insert.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'DIC') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'DETRAN-DIR.IDENT.CIV', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'DIC', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CFP and the later CRP have separate codes and separate descriptions. The existence
            ' test treats them as unrelated entries.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CFP') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.FED.PSICOLOGIA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CFP', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' GETDATE() returns the current date and time of the server that runs the script, by
            ' that server's clock; the machine that builds this string has no influence on it. Two
            ' databases seeded from the same text on different servers can therefore show
            ' different DTA_ULT_ALTERACAO values for CRO, even when run at the same moment. The
            ' string holds only the function name, never a literal date. The text can be built
            ' once and run later, and rows still receive the time they were actually inserted, not
            ' the time the script was generated.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRO') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'C.R.O.', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRO', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' COREN and the later CFE are distinct codes. Each is inserted on its own whenever it
            ' is missing.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'COREN') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'C.R.ENFERMARIA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'COREN', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' At runtime VB strings are UTF-16, so NUTRIÇÃO is held exactly in the returned text
            ' as long as the compiler read the source file with the right encoding. Saving this
            ' file in a different encoding can change the Ç and Ã before any SQL runs, and the
            ' damage would show only in the stored descriptions. What happens to those characters
            ' after the text leaves this function depends on how the caller sends it and on the
            ' column type. Keeping the file's encoding unchanged when editing keeps these
            ' characters intact in the generated script.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CFN') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG. NUTRIÇÃO', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CFN', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' MRE's description MIN. REL. EXTERIORES is one of several that begin with MIN.,
            ' alongside MAER, MEX, MN, MM, MTE and MTEF. A query that filtered rows by that
            ' description prefix would return all of them together. The script itself treats each
            ' as unrelated, because it never looks past COD_ORIGEM_DOCUMENTO. The prefix is only
            ' part of the stored text, not something the script parses or groups by. A table that
            ' lacks only MRE gains exactly this one row from a run, and every other block finds
            ' its own code and skips.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'MRE') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MIN. REL. EXTERIORES', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MRE', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CRCI, CRC and CRB are codes built from the same first letters; CRC appears a few
            ' blocks later. An existing CRC row does not satisfy this test for CRCI, and an
            ' existing CRCI does not satisfy the test for CRC, because = compares whole strings
            ' and ignores only trailing spaces. The description CONS.REG.COR.IMÓVEIS has no space
            ' after REG., unlike CONS.REG. BIOLOGIA in the next block. Descriptions are stored
            ' exactly as typed, so such spacing differences carry into the table and into any
            ' lookup by text.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRCI') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG.COR.IMÓVEIS', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRCI', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CRB and the later CRBM share a prefix and are tested independently. Adding CRBM to a
            ' database never suppresses CRB, or the reverse.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRB') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG. BIOLOGIA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRB', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CFE and COREN sit several blocks apart and are inserted independently. A table that
            ' holds COREN and every other earlier code but not CFE gains only CFE from this
            ' stretch of the list on its next run. Appending a new block and rerunning the whole
            ' script is how a new code reaches a database that has already been seeded. In that
            ' case the GETDATE() value stored with CFE marks when it was added, not when the older
            ' rows were, so DTA_ULT_ALTERACAO differs between rows that came from the same list.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CFE') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.FED. ENFERMAGEM', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CFE', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' Example of a rerun after a partial failure: if a first run inserted every row up to
            ' CFE and then stopped, a second run skips each block through CFE. It then finds no
            ' CRC, CRP and so on, and inserts them in list order. Rows from the first run keep
            ' their original timestamps, while those added by the second carry the second run's
            ' time. Apart from those timestamps, nothing in the table records which run inserted
            ' which row. CRC's description CONS.REG. CONTABILID is stored exactly as written here.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRC') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG. CONTABILID', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRC', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CRP and CFP have similar descriptions, CONS.REG. PSICOLOGIA and CONS.FED.PSICOLOGIA,
            ' and neither blocks the other, since only codes are tested. A list built from
            ' DSC_ORIGEM_DOCUMENTO would show both entries, told apart only by their codes.
            ' Descriptions reach the table exactly as written here, so a query that matches them
            ' by text must use the same spacing and punctuation. This one has a space after REG.
            ' and the CFP one has none after FED.; a lookup written with the wrong spacing finds
            ' nothing.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRP') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG. PSICOLOGIA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRP', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' Adding an entry means copying one whole block, from its IF line to its END line, and
            ' changing three literals: the code in WHERE, the description and the code in VALUES.
            ' The copy must start with &= and keep vbCrLf at the end of each fragment. For
            ' example, a hypothetical code XYZ appended after this block adds one more IF NOT
            ' EXISTS test to the script. On databases already seeded, only that block inserts on
            ' the next run. On an empty table, it inserts along with all the others.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRQ') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG. QUÍMICA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRQ', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' Codes vary in length, from two letters up to seven, as in CREFITO and CORECON. A new
            ' code has to be written the same way in both the WHERE test and VALUES.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'ANVISA') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'AG.NAC.VIG.SANITÁRIA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'ANVISA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' GOVEST and PREF carry plain descriptions, GOVERNO DO ESTADO and PREFEITURA, with no
            ' abbreviation dots. Nothing in the template depends on the shape of a description. It
            ' can be short, contain spaces or periods, or repeat its code as JUNTA does, as long
            ' as it holds no unescaped single quote and fits the column. A description too long
            ' for DSC_ORIGEM_DOCUMENTO makes its INSERT fail or be cut short, depending on the
            ' server's settings. That only shows when the script runs, not when this string is
            ' built.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'GOVEST') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'GOVERNO DO ESTADO', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'GOVEST', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' The function is Shared and takes no arguments, so it is called on the class, as
            ' Script.Alimenta_Origem_Documento(), without creating a Script instance. It reads no
            ' fields and no outside state, so every successful call returns the same text,
            ' character for character. Two calls can be compared directly, and the text can be
            ' stored or written to a file without changing what a later run inserts. Only the
            ' database it runs against decides which blocks actually insert. PREF is tested and
            ' inserted like every other code.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'PREF') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'PREFEITURA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'PREF', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' IPF uses the same three letters as IFP earlier in the list and goes through the same
            ' equality test. A case-insensitive collation makes ipf match IPF, but it never makes
            ' IPF match IFP, because the order of letters still counts. The script neither checks
            ' nor normalises description text, so the description is stored exactly as written.
            ' Changing it here later affects only databases where IPF is still missing; others
            ' keep the text they already hold. The code is therefore the dependable key for
            ' finding this row, since descriptions can differ between databases seeded at
            ' different times.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'IPF') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'INST.PEREIRA FAUSTIO', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'IPF', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CREFITO is among the longest codes in the list. It follows the same template as the
            ' rest, with the code repeated in WHERE and VALUES.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CREFITO') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG.FISIOTERAPI', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CREFITO', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CRMV is checked on its own, so a table with CRM but no CRMV gets CRMV on the next
            ' run, and the reverse holds too. Its description CONS.REG. MED.VETER. ends in a
            ' period just before the closing quote. The quote, not the period, ends the literal,
            ' and the comma after it separates this value from the code in VALUES. Dropping that
            ' comma would place two literals side by side, a syntax error in the generated SQL.
            ' Such an error does not show when the string is built, only when the script is
            ' executed.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRMV') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG. MED.VETER.', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRMV', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' MTEF has exactly the same description as MTE further down. Both codes are inserted,
            ' giving two rows with identical text.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'MTEF') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MIN. TRABALHO EMPREG', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MTEF', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CRFA and the earlier CRF share a prefix. Each is inserted only when its own exact
            ' code is absent.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRFA') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS. REG. FONOAUDIO', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRFA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CORECON is the second economy-council entry, next to CRE. Its description differs
            ' only by the space after CONS., and both rows exist once the script has run.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CORECON') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS. REG. ECONOMIA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CORECON', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' MM duplicates the description already inserted under MN. Only the code decides
            ' whether this block inserts.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'MM') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MIN. DA MARINHA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MM', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' CRBM is the four-letter counterpart of CRB. On an empty table, CRB is inserted many
            ' blocks earlier and CRBM here, once each; when both are present, both blocks skip.
            ' Their descriptions, CONS.REG. BIOLOGIA and CONS.REG.BIOMEDICINA, differ in spacing
            ' as well as wording, which matters only for lookups by text. None of the three values
            ' in a block is computed, so a block can be checked just by reading it. Here the code
            ' in WHERE and the second value in VALUES are the same CRBM, which keeps reruns from
            ' adding it twice.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'CRBM') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CONS.REG.BIOMEDICINA', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'CRBM', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' MTE repeats the description used by MTEF. Both rows are kept because the check is on
            ' the code alone.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'MTE') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MIN. TRABALHO EMPREG', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'MTE', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' Each block ends at END followed by vbCrLf, and the next one begins with a space and
            ' IF. The blocks are therefore separate statements, and T-SQL accepts IF statements in
            ' sequence without semicolons between them. When the returned text is executed as one
            ' command, all blocks run in list order, SRF and then RMS closing the list. Each
            ' skipped block inserts nothing, and each block that runs its INSERT adds exactly one
            ' row. On a table missing only SRF and RMS, the whole run therefore adds two rows and
            ' leaves every other row as it was.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'SRF') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SECR. REC. FEDERAL', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'SRF', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
            ' This is the last block, and its description is in mixed case where the others are
            ' upper case; it is stored exactly as written. The block still ends in vbCrLf, so
            ' another entry can be appended after it with &= using the same template.
            Alimenta_Origem_Documento &= " IF NOT EXISTS(SELECT COD_ORIGEM_DOCUMENTO FROM TB_ORIGEM_DOCUMENTO  " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE COD_ORIGEM_DOCUMENTO = 'RMS') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " " & vbTab & vbTab & "INSERT INTO TB_ORIGEM_DOCUMENTO( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "COD_ORIGEM_DOCUMENTO, " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  VALUES( " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'Reg. do Min. da Saúde', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "'RMS', " & vbCrLf &
                " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf &
                " END " & vbCrLf
        Catch ex As Exception
            ' Any partly built text is replaced with String.Empty. A caller therefore never
            ' receives a script cut off in the middle of a block, only the full list or nothing.
            Alimenta_Origem_Documento = String.Empty
        End Try
    End Function
#End Region

End Class
