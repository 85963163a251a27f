' Builds T-SQL seed batches for small lookup tables: each public shared function joins
' IF/BEGIN/END blocks into one string and returns it without opening any connection, so running
' the batch is up to the caller. Three guard styles appear: per-code IF NOT EXISTS inserts that
' only add missing codes, per-code insert-or-update blocks that also rewrite descriptions, and a
' whole-table COUNT(*) = 0 check that seeds all of a table's rows or none. Date columns, where
' present, get GETDATE() on the server when the batch runs, not a client-side time. The functions
' share no fields and none calls another; all but Alimenta_Tipo_Fidelidade turn any exception into
' an empty string.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Security.Cryptography

Partial Public Class Script
    ''' <summary>
    ''' Returns one batch of 14 independent blocks for TB_TIPO_DELETADO, one per code letter (A
    ''' through I, then K, M, P, T and U), each adding its row only when that code is absent, so
    ''' rerunning the batch never adds duplicates and never changes a description already stored.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Deletado() As String
        Try
            ' Accumulator for the batch; every block below is appended with += so the blocks run
            ' in the order written, and an exception before Return discards all of them at once
            ' through the Catch.
            Dim sSQL As String = String.Empty


            ' Pattern for every block in this method: the EXISTS test looks only at
            ' COD_TIPO_DELETADO, so if row 'A' already exists with a different DSC_TIPO_DELETADO,
            ' it is left as it is and DTA_ULT_ALTERACAO keeps its old value; only a fresh insert
            ' stamps GETDATE().
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'A') " & vbCrLf & _
                        " BEGIN " & vbCrLf & _
                        "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                        "				    COD_TIPO_DELETADO, " & vbCrLf & _
                        "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                        "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                        "				    VALUES( " & vbCrLf & _
                        "				    'A', " & vbCrLf & _
                        "				    'GRUPO COMISSÃO', " & vbCrLf & _
                        "				    GETDATE()) " & vbCrLf & _
                        " END " & vbCrLf
            ' Each block ends with vbCrLf, so the next IF starts on its own line; the batch relies
            ' on that line break or a leading space so that END and the following IF stay separate
            ' tokens.
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'B') " & vbCrLf & _
                        " BEGIN " & vbCrLf & _
                        "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                        "				    COD_TIPO_DELETADO, " & vbCrLf & _
                        "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                        "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                        "				    VALUES( " & vbCrLf & _
                        "				    'B', " & vbCrLf & _
                        "				    'PLANO DE CONTA', " & vbCrLf & _
                        "				    GETDATE()) " & vbCrLf & _
                        " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'C') " & vbCrLf & _
                       " BEGIN " & vbCrLf & _
                       "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                       "				    COD_TIPO_DELETADO, " & vbCrLf & _
                       "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                       "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                       "				    VALUES( " & vbCrLf & _
                       "				    'C', " & vbCrLf & _
                       "				    'CREDIÁRIO', " & vbCrLf & _
                       "				    GETDATE()) " & vbCrLf & _
                       " END " & vbCrLf
            ' Blocks are self-contained, so adding a code means copying one block and changing the
            ' letter in both the WHERE clause and the VALUES list; if the two letters differ, the
            ' guard checks one code while inserting another, and reruns insert again.
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'D') " & vbCrLf & _
                         " BEGIN " & vbCrLf & _
                         "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                         "				    COD_TIPO_DELETADO, " & vbCrLf & _
                         "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                         "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                         "				    VALUES( " & vbCrLf & _
                         "				    'D', " & vbCrLf & _
                         "				    'BANCO', " & vbCrLf & _
                         "				    GETDATE()) " & vbCrLf & _
                         " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'E') " & vbCrLf & _
                                " BEGIN " & vbCrLf & _
                                "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                                "				    COD_TIPO_DELETADO, " & vbCrLf & _
                                "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                                "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                                "				    VALUES( " & vbCrLf & _
                                "				    'E', " & vbCrLf & _
                                "				    'CODIGO ALTERNATIVO', " & vbCrLf & _
                                "				    GETDATE()) " & vbCrLf & _
                                " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'F') " & vbCrLf & _
                               " BEGIN " & vbCrLf & _
                               "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                               "				    COD_TIPO_DELETADO, " & vbCrLf & _
                               "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                               "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                               "				    VALUES( " & vbCrLf & _
                               "				    'F', " & vbCrLf & _
                               "				    'FABRICANTE', " & vbCrLf & _
                               "				    GETDATE()) " & vbCrLf & _
                               " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'G') " & vbCrLf & _
                      " BEGIN " & vbCrLf & _
                      "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                      "				    COD_TIPO_DELETADO, " & vbCrLf & _
                      "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                      "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                      "				    VALUES( " & vbCrLf & _
                      "				    'G', " & vbCrLf & _
                      "				    'CONFIGURACAO', " & vbCrLf & _
                      "				    GETDATE()) " & vbCrLf & _
                      " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'H') " & vbCrLf & _
                      " BEGIN " & vbCrLf & _
                      "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                      "				    COD_TIPO_DELETADO, " & vbCrLf & _
                      "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                      "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                      "				    VALUES( " & vbCrLf & _
                      "				    'H', " & vbCrLf & _
                      "				    'FCP', " & vbCrLf & _
                      "				    GETDATE()) " & vbCrLf & _
                      " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'I') " & vbCrLf & _
                      " BEGIN " & vbCrLf & _
                      "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                      "				    COD_TIPO_DELETADO, " & vbCrLf & _
                      "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                      "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                      "				    VALUES( " & vbCrLf & _
                      "				    'I', " & vbCrLf & _
                      "				    'IMPRESSORA', " & vbCrLf & _
                      "				    GETDATE()) " & vbCrLf & _
                      " END " & vbCrLf
            ' Code letters are not contiguous here ('I' is followed by 'K'), so a new code must
            ' use a letter not yet used by these blocks or by rows already in the table, or its IF
            ' NOT EXISTS will skip it silently.
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'K') " & vbCrLf & _
                       " BEGIN " & vbCrLf & _
                       "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                       "				    COD_TIPO_DELETADO, " & vbCrLf & _
                       "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                       "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                       "				    VALUES( " & vbCrLf & _
                       "				    'K', " & vbCrLf & _
                       "				    'KIT', " & vbCrLf & _
                       "				    GETDATE()) " & vbCrLf & _
                       " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'M') " & vbCrLf & _
                        " BEGIN " & vbCrLf & _
                        "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                        "				    COD_TIPO_DELETADO, " & vbCrLf & _
                        "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                        "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                        "				    VALUES( " & vbCrLf & _
                        "				    'M', " & vbCrLf & _
                        "				    'PROMOÇÃO', " & vbCrLf & _
                        "				    GETDATE()) " & vbCrLf & _
                        " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'P') " & vbCrLf & _
                       " BEGIN " & vbCrLf & _
                       "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                       "				    COD_TIPO_DELETADO, " & vbCrLf & _
                       "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                       "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                       "				    VALUES( " & vbCrLf & _
                       "				    'P', " & vbCrLf & _
                       "				    'PRODUTO', " & vbCrLf & _
                       "				    GETDATE()) " & vbCrLf & _
                       " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'T') " & vbCrLf & _
                       " BEGIN " & vbCrLf & _
                       "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                       "				    COD_TIPO_DELETADO, " & vbCrLf & _
                       "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                       "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                       "				    VALUES( " & vbCrLf & _
                       "				    'T', " & vbCrLf & _
                       "				    'TABELAS AUXILIARES', " & vbCrLf & _
                       "				    GETDATE()) " & vbCrLf & _
                       " END " & vbCrLf
            ' Last block; descriptions such as this one carry accented characters inside ordinary
            ' single-quoted literals, so how they are stored depends on the column type and
            ' collation of the target database.
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_DELETADO FROM TB_TIPO_DELETADO WHERE COD_TIPO_DELETADO = 'U') " & vbCrLf & _
                                  " BEGIN " & vbCrLf & _
                                  "		INSERT INTO TB_TIPO_DELETADO( " & vbCrLf & _
                                  "				    COD_TIPO_DELETADO, " & vbCrLf & _
                                  "				    DSC_TIPO_DELETADO, " & vbCrLf & _
                                  "				    DTA_ULT_ALTERACAO) " & vbCrLf & _
                                  "				    VALUES( " & vbCrLf & _
                                  "				    'U', " & vbCrLf & _
                                  "				    'USUÁRIO', " & vbCrLf & _
                                  "				    GETDATE()) " & vbCrLf & _
                                  " END " & vbCrLf

            ' The returned text has not been executed or checked by SQL Server; syntax errors in
            ' the literal only surface when the caller runs it.
            Return sSQL
        Catch ex As Exception
            ' Any exception while building the string yields String.Empty, so an empty result is
            ' the only sign that building failed; the exception itself is dropped.
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns a batch that seeds TB_TIPO_DESCONTO with three rows ('1', '2', '3') in one
    ''' all-or-nothing step, guarded by the table's total row count instead of by each code.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Desconto() As String
        Try
            Dim sSql As String = String.Empty

            ' Example: on an empty table COUNT(*) is 0 and all three INSERTs run; if the table
            ' holds only code '1', COUNT(*) is 1, the whole BEGIN block is skipped and codes '2'
            ' and '3' stay absent. No date column is written here, unlike the other tables.
            sSql = "IF ((SELECT COUNT(*) FROM TB_TIPO_DESCONTO) = 0 ) " & vbCrLf & _
                   "BEGIN " & vbCrLf & _
                   "		insert into TB_TIPO_DESCONTO( " & vbCrLf & _
                   "		COD_TIPO_DESCONTO, " & vbCrLf & _
                   "		DSC_TIPO_DESCONTO) " & vbCrLf & _
                   "		values( " & vbCrLf & _
                   "         '1',	 " & vbCrLf & _
                   "         'Sobre Todos') " & vbCrLf & _
                   " " & vbCrLf & _
                   "		insert into TB_TIPO_DESCONTO( " & vbCrLf & _
                   "		COD_TIPO_DESCONTO, " & vbCrLf & _
                   "		DSC_TIPO_DESCONTO) " & vbCrLf & _
                   "		values( " & vbCrLf & _
                   "        '2',	 " & vbCrLf & _
                   "        'Sobre Ítens Menores') " & vbCrLf & _
                   " " & vbCrLf & _
                   "		insert into TB_TIPO_DESCONTO( " & vbCrLf & _
                   "		COD_TIPO_DESCONTO, " & vbCrLf & _
                   "		DSC_TIPO_DESCONTO) " & vbCrLf & _
                   "		values( " & vbCrLf & _
                   "         '3',	 " & vbCrLf & _
                   "         'Sobre Zeros') " & vbCrLf & _
                   "END " & vbCrLf

            ' Plain assignment rather than +=, so this batch contains only the one guarded block.
            Return sSql

        Catch ex As Exception
            ' Same failure rule as the other builders: the exception is swallowed and the caller
            ' receives an empty string.
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns an upsert batch for TB_TIPO_DOCUMENTO with nine codes ('1' to '6', '19', '20',
    ''' '50'); unlike the insert-only builders, every run leaves each listed code with exactly the
    ''' description written here.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Documento() As String
        Try
            Dim sSQl As String = String.Empty


            ' Insert-or-update: when code '1' is missing it is inserted; otherwise the ELSE branch
            ' overwrites DSC_TIPO_DOCUMENTO and sets DTA_ULT_ALTERACAO to GETDATE(). So running
            ' the batch twice updates all nine rows on the second run, refreshing their dates and
            ' undoing any edits made to these descriptions in the database.
            sSQl = " IF NOT EXISTS(SELECT DSC_TIPO_DOCUMENTO FROM TB_TIPO_DOCUMENTO WHERE COD_TIPO_DOCUMENTO = '1')" & vbCrLf & _
"  BEGIN" & vbCrLf & _
"   INSERT INTO TB_TIPO_DOCUMENTO( " & vbCrLf & _
"   COD_TIPO_DOCUMENTO, " & vbCrLf & _
"   DSC_TIPO_DOCUMENTO," & vbCrLf & _
"  	DTA_ULT_ALTERACAO) " & vbCrLf & _
"   VALUES( " & vbCrLf & _
"   '1', " & vbCrLf & _
"   'Reg. Profissional'," & vbCrLf & _
"	 GETDATE()) " & vbCrLf & _
" End" & vbCrLf & _
"  ELSE" & vbCrLf & _
"  BEGIN" & vbCrLf & _
"    UPDATE TB_TIPO_DOCUMENTO " & vbCrLf & _
"	 SET DSC_TIPO_DOCUMENTO ='Reg. Profissional'," & vbCrLf & _
"         DTA_ULT_ALTERACAO = GETDATE()" & vbCrLf & _
"    WHERE" & vbCrLf & _
"	      COD_TIPO_DOCUMENTO ='1'" & vbCrLf & _
"   End " & vbCrLf
            ' From here on blocks are appended with +=; the first block used = because the
            ' accumulator was still empty.
            sSQl += " IF NOT EXISTS(SELECT DSC_TIPO_DOCUMENTO FROM TB_TIPO_DOCUMENTO WHERE COD_TIPO_DOCUMENTO = '2')" & vbCrLf & _
"  BEGIN" & vbCrLf & _
"   INSERT INTO TB_TIPO_DOCUMENTO( " & vbCrLf & _
"   COD_TIPO_DOCUMENTO, " & vbCrLf & _
"   DSC_TIPO_DOCUMENTO," & vbCrLf & _
"   DTA_ULT_ALTERACAO) " & vbCrLf & _
"  VALUES( " & vbCrLf & _
"   '2', " & vbCrLf & _
"   'Carteira Identidade'," & vbCrLf & _
"	  GETDATE()) " & vbCrLf & _
" End" & vbCrLf & _
" ELSE" & vbCrLf & _
" BEGIN" & vbCrLf & _
"   UPDATE TB_TIPO_DOCUMENTO " & vbCrLf & _
"	  SET DSC_TIPO_DOCUMENTO ='Carteira Identidade'," & vbCrLf & _
"        DTA_ULT_ALTERACAO = GETDATE()" & vbCrLf & _
"    WHERE" & vbCrLf & _
"	      COD_TIPO_DOCUMENTO ='2'" & vbCrLf & _
"   End " & vbCrLf
            sSQl += " IF NOT EXISTS(SELECT DSC_TIPO_DOCUMENTO FROM TB_TIPO_DOCUMENTO WHERE COD_TIPO_DOCUMENTO = '3')" & vbCrLf & _
"  BEGIN" & vbCrLf & _
"   INSERT INTO TB_TIPO_DOCUMENTO( " & vbCrLf & _
"   COD_TIPO_DOCUMENTO, " & vbCrLf & _
"   DSC_TIPO_DOCUMENTO," & vbCrLf & _
"   DTA_ULT_ALTERACAO) " & vbCrLf & _
"  VALUES( " & vbCrLf & _
"   '3', " & vbCrLf & _
"   'Cad. Pessoa Física'," & vbCrLf & _
"	  GETDATE()) " & vbCrLf & _
" End" & vbCrLf & _
" ELSE" & vbCrLf & _
" BEGIN" & vbCrLf & _
"   UPDATE TB_TIPO_DOCUMENTO " & vbCrLf & _
"	  SET DSC_TIPO_DOCUMENTO ='Cad. Pessoa Física'," & vbCrLf & _
"        DTA_ULT_ALTERACAO = GETDATE()" & vbCrLf & _
"    WHERE" & vbCrLf & _
"	      COD_TIPO_DOCUMENTO ='3'" & vbCrLf & _
"   End " & vbCrLf
            sSQl += " IF NOT EXISTS(SELECT DSC_TIPO_DOCUMENTO FROM TB_TIPO_DOCUMENTO WHERE COD_TIPO_DOCUMENTO = '4')" & vbCrLf & _
"  BEGIN" & vbCrLf & _
"   INSERT INTO TB_TIPO_DOCUMENTO( " & vbCrLf & _
"   COD_TIPO_DOCUMENTO, " & vbCrLf & _
"   DSC_TIPO_DOCUMENTO," & vbCrLf & _
"   DTA_ULT_ALTERACAO) " & vbCrLf & _
"  VALUES( " & vbCrLf & _
"   '4', " & vbCrLf & _
"   'Autorização Trabalho'," & vbCrLf & _
"	  GETDATE()) " & vbCrLf & _
" End" & vbCrLf & _
" ELSE" & vbCrLf & _
" BEGIN" & vbCrLf & _
"   UPDATE TB_TIPO_DOCUMENTO " & vbCrLf & _
"	  SET DSC_TIPO_DOCUMENTO ='Autorização Trabalho'," & vbCrLf & _
"        DTA_ULT_ALTERACAO = GETDATE()" & vbCrLf & _
"    WHERE" & vbCrLf & _
"	      COD_TIPO_DOCUMENTO ='4'" & vbCrLf & _
"   End " & vbCrLf
            sSQl += " IF NOT EXISTS(SELECT DSC_TIPO_DOCUMENTO FROM TB_TIPO_DOCUMENTO WHERE COD_TIPO_DOCUMENTO = '5')" & vbCrLf & _
"  BEGIN" & vbCrLf & _
"   INSERT INTO TB_TIPO_DOCUMENTO( " & vbCrLf & _
"   COD_TIPO_DOCUMENTO, " & vbCrLf & _
"   DSC_TIPO_DOCUMENTO," & vbCrLf & _
"   DTA_ULT_ALTERACAO) " & vbCrLf & _
"  VALUES( " & vbCrLf & _
"   '5', " & vbCrLf & _
"   'Certidão Nascimento'," & vbCrLf & _
"	  GETDATE()) " & vbCrLf & _
" End" & vbCrLf & _
" ELSE" & vbCrLf & _
" BEGIN" & vbCrLf & _
"   UPDATE TB_TIPO_DOCUMENTO " & vbCrLf & _
"	  SET DSC_TIPO_DOCUMENTO ='Certidão Nascimento'," & vbCrLf & _
"        DTA_ULT_ALTERACAO = GETDATE()" & vbCrLf & _
"    WHERE" & vbCrLf & _
"	      COD_TIPO_DOCUMENTO ='5'" & vbCrLf & _
"   End " & vbCrLf
            sSQl += " IF NOT EXISTS(SELECT DSC_TIPO_DOCUMENTO FROM TB_TIPO_DOCUMENTO WHERE COD_TIPO_DOCUMENTO = '6')" & vbCrLf & _
"  BEGIN" & vbCrLf & _
"   INSERT INTO TB_TIPO_DOCUMENTO( " & vbCrLf & _
"   COD_TIPO_DOCUMENTO, " & vbCrLf & _
"   DSC_TIPO_DOCUMENTO," & vbCrLf & _
"   DTA_ULT_ALTERACAO) " & vbCrLf & _
"  VALUES( " & vbCrLf & _
"   '6', " & vbCrLf & _
"   'Certidão Casamento'," & vbCrLf & _
"	  GETDATE()) " & vbCrLf & _
" End" & vbCrLf & _
" ELSE" & vbCrLf & _
" BEGIN" & vbCrLf & _
"   UPDATE TB_TIPO_DOCUMENTO " & vbCrLf & _
"	  SET DSC_TIPO_DOCUMENTO ='Certidão Casamento'," & vbCrLf & _
"        DTA_ULT_ALTERACAO = GETDATE()" & vbCrLf & _
"    WHERE" & vbCrLf & _
"	      COD_TIPO_DOCUMENTO ='6'" & vbCrLf & _
"   End " & vbCrLf
            ' Codes jump from '6' to '19'; they are quoted literals, so they are compared and
            ' stored as text, and the WHERE in the IF, the VALUES list and the UPDATE's WHERE must
            ' all repeat the same code for the upsert to target one row.
            sSQl += " IF NOT EXISTS(SELECT DSC_TIPO_DOCUMENTO FROM TB_TIPO_DOCUMENTO WHERE COD_TIPO_DOCUMENTO = '19')" & vbCrLf & _
"  BEGIN" & vbCrLf & _
"   INSERT INTO TB_TIPO_DOCUMENTO( " & vbCrLf & _
"   COD_TIPO_DOCUMENTO, " & vbCrLf & _
"   DSC_TIPO_DOCUMENTO," & vbCrLf & _
"   DTA_ULT_ALTERACAO) " & vbCrLf & _
"  VALUES( " & vbCrLf & _
"   '19', " & vbCrLf & _
"   'Inscrição Estadual'," & vbCrLf & _
"	  GETDATE()) " & vbCrLf & _
" End" & vbCrLf & _
" ELSE" & vbCrLf & _
" BEGIN" & vbCrLf & _
"   UPDATE TB_TIPO_DOCUMENTO " & vbCrLf & _
"	  SET DSC_TIPO_DOCUMENTO ='Inscrição Estadual'," & vbCrLf & _
"        DTA_ULT_ALTERACAO = GETDATE()" & vbCrLf & _
"    WHERE" & vbCrLf & _
"	      COD_TIPO_DOCUMENTO ='19'" & vbCrLf & _
"   End " & vbCrLf
            sSQl += " IF NOT EXISTS(SELECT DSC_TIPO_DOCUMENTO FROM TB_TIPO_DOCUMENTO WHERE COD_TIPO_DOCUMENTO = '20')" & vbCrLf & _
"  BEGIN" & vbCrLf & _
"   INSERT INTO TB_TIPO_DOCUMENTO( " & vbCrLf & _
"   COD_TIPO_DOCUMENTO, " & vbCrLf & _
"   DSC_TIPO_DOCUMENTO," & vbCrLf & _
"   DTA_ULT_ALTERACAO) " & vbCrLf & _
"  VALUES( " & vbCrLf & _
"   '20', " & vbCrLf & _
"   'Inscrição Municipal'," & vbCrLf & _
"	  GETDATE()) " & vbCrLf & _
" End" & vbCrLf & _
" ELSE" & vbCrLf & _
" BEGIN" & vbCrLf & _
"   UPDATE TB_TIPO_DOCUMENTO " & vbCrLf & _
"	  SET DSC_TIPO_DOCUMENTO ='Inscrição Municipal'," & vbCrLf & _
"        DTA_ULT_ALTERACAO = GETDATE()" & vbCrLf & _
"    WHERE" & vbCrLf & _
"	      COD_TIPO_DOCUMENTO ='20'" & vbCrLf & _
"   End " & vbCrLf
            ' Last block; a new document type is added by copying a whole block, since each one
            ' carries its code three times and its description twice.
            sSQl += " IF NOT EXISTS(SELECT DSC_TIPO_DOCUMENTO FROM TB_TIPO_DOCUMENTO WHERE COD_TIPO_DOCUMENTO = '50')" & vbCrLf & _
"  BEGIN" & vbCrLf & _
"   INSERT INTO TB_TIPO_DOCUMENTO( " & vbCrLf & _
"   COD_TIPO_DOCUMENTO, " & vbCrLf & _
"   DSC_TIPO_DOCUMENTO," & vbCrLf & _
"   DTA_ULT_ALTERACAO) " & vbCrLf & _
"  VALUES( " & vbCrLf & _
"   '50', " & vbCrLf & _
"   'C.T.P.S.'," & vbCrLf & _
"	  GETDATE()) " & vbCrLf & _
" End" & vbCrLf & _
" ELSE" & vbCrLf & _
" BEGIN" & vbCrLf & _
"   UPDATE TB_TIPO_DOCUMENTO " & vbCrLf & _
"	  SET DSC_TIPO_DOCUMENTO ='C.T.P.S.'," & vbCrLf & _
"        DTA_ULT_ALTERACAO = GETDATE()" & vbCrLf & _
"    WHERE" & vbCrLf & _
"	      COD_TIPO_DOCUMENTO ='50'" & vbCrLf & _
"   End " & vbCrLf

            ' The batch holds nine separate IF/ELSE statements; if one fails at run time, whether
            ' the rest still run depends on how the caller executes and handles errors.
            Return sSQl
        Catch ex As Exception
            ' An empty string here means building failed; the caller cannot tell why, because the
            ' exception is not kept.
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns a batch that seeds TB_TIPO_ENDERECO with codes '1', '2' and '3' only when the table
    ''' has no rows at all, the same count guard as Alimenta_Tipo_Desconto.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Endereco() As String
        Try
            Dim sSQL As String = String.Empty
            ' Example: if code '2' was deleted but '1' and '3' remain, COUNT(*) is 2, nothing is
            ' inserted and '2' stays missing; rows are only seeded on an empty table. No date
            ' column is set.
            sSQL = " IF ((SELECT COUNT(*) FROM TB_TIPO_ENDERECO)=0) " & vbCrLf & _
                " BEGIN " & vbCrLf & _
                "		INSERT INTO TB_TIPO_ENDERECO( " & vbCrLf & _
                "		COD_TIPO_ENDERECO,  " & vbCrLf & _
                "		DSC_TIPO_ENDERECO)" & vbCrLf & _
                "		VALUES( " & vbCrLf & _
                "		'1',  " & vbCrLf & _
                "		'ENTREGA') " & vbCrLf & _
                " " & vbCrLf & _
                "		INSERT INTO TB_TIPO_ENDERECO( " & vbCrLf & _
                "		COD_TIPO_ENDERECO,  " & vbCrLf & _
                "		DSC_TIPO_ENDERECO)" & vbCrLf & _
                "		VALUES( " & vbCrLf & _
                "		'2',  " & vbCrLf & _
                "		'FATURAMENTO') " & vbCrLf & _
                " " & vbCrLf & _
                "		INSERT INTO TB_TIPO_ENDERECO( " & vbCrLf & _
                "		COD_TIPO_ENDERECO,  " & vbCrLf & _
                "		DSC_TIPO_ENDERECO)" & vbCrLf & _
                "		VALUES( " & vbCrLf & _
                "		'3',  " & vbCrLf & _
                "		'COBRANÇA') " & vbCrLf & _
                " " & vbCrLf & _
                " END " & vbCrLf

            ' Returns the single guarded block; the three INSERTs inside it run in the order '1',
            ' '2', '3'.
            Return sSQL
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns a batch of six insert-only blocks for TB_TIPO_FABRICANTE with codes 'A', 'C', 'F',
    ''' 'O', 'R' and 'T'; existing codes keep their stored description and date.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Fabricante() As String
        Try
            Dim sSQL As String = String.Empty

            ' First block starts the string directly with IF and no leading space, which is fine
            ' at the start of a batch; later blocks follow the previous vbCrLf.
            sSQL = "IF NOT EXISTS (SELECT COD_TIPO_FABRICANTE FROM TB_TIPO_FABRICANTE WHERE COD_TIPO_FABRICANTE = 'A') " & vbCrLf & _
                          " BEGIN " & vbCrLf & _
                          "		INSERT INTO TB_TIPO_FABRICANTE( " & vbCrLf & _
                          "		COD_TIPO_FABRICANTE,  " & vbCrLf & _
                          "		DSC_TIPO_FABRICANTE,  " & vbCrLf & _
                          "		DTA_ULT_ALTERACAO)" & vbCrLf & _
                          "		VALUES( " & vbCrLf & _
                          "		'A',  " & vbCrLf & _
                          "		'FABRICANTE',  " & vbCrLf & _
                          "		GETDATE()) " & vbCrLf & _
                          "END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_FABRICANTE FROM TB_TIPO_FABRICANTE WHERE COD_TIPO_FABRICANTE = 'C') " & vbCrLf & _
                            " BEGIN " & vbCrLf & _
                            "		INSERT INTO TB_TIPO_FABRICANTE( " & vbCrLf & _
                            "		COD_TIPO_FABRICANTE,  " & vbCrLf & _
                            "		DSC_TIPO_FABRICANTE,  " & vbCrLf & _
                            "		DTA_ULT_ALTERACAO)" & vbCrLf & _
                            "		VALUES( " & vbCrLf & _
                            "		'C',  " & vbCrLf & _
                            "		'CONTADOR',  " & vbCrLf & _
                            "		GETDATE()) " & vbCrLf & _
                            " END " & vbCrLf
            ' This block also starts without a leading space; it still parses because the previous
            ' block ends with vbCrLf, so removing that line break would run END and IF together.
            sSQL += "IF NOT EXISTS (SELECT COD_TIPO_FABRICANTE FROM TB_TIPO_FABRICANTE WHERE COD_TIPO_FABRICANTE = 'F') " & vbCrLf & _
                           " BEGIN " & vbCrLf & _
                           "		INSERT INTO TB_TIPO_FABRICANTE( " & vbCrLf & _
                           "		COD_TIPO_FABRICANTE,  " & vbCrLf & _
                           "		DSC_TIPO_FABRICANTE,  " & vbCrLf & _
                           "		DTA_ULT_ALTERACAO)" & vbCrLf & _
                           "		VALUES( " & vbCrLf & _
                           "		'F',  " & vbCrLf & _
                           "		'FORNECEDOR',  " & vbCrLf & _
                           "		GETDATE()) " & vbCrLf & _
                           " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_FABRICANTE FROM TB_TIPO_FABRICANTE WHERE COD_TIPO_FABRICANTE = 'O') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              "		INSERT INTO TB_TIPO_FABRICANTE( " & vbCrLf & _
                              "		COD_TIPO_FABRICANTE,  " & vbCrLf & _
                              "		DSC_TIPO_FABRICANTE,  " & vbCrLf & _
                              "		DTA_ULT_ALTERACAO)" & vbCrLf & _
                              "		VALUES( " & vbCrLf & _
                              "		'O',  " & vbCrLf & _
                              "		'OUTROS',  " & vbCrLf & _
                              "		GETDATE()) " & vbCrLf & _
                              " END " & vbCrLf
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_FABRICANTE FROM TB_TIPO_FABRICANTE WHERE COD_TIPO_FABRICANTE = 'R') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              "		INSERT INTO TB_TIPO_FABRICANTE( " & vbCrLf & _
                              "		COD_TIPO_FABRICANTE,  " & vbCrLf & _
                              "		DSC_TIPO_FABRICANTE,  " & vbCrLf & _
                              "		DTA_ULT_ALTERACAO)" & vbCrLf & _
                              "		VALUES( " & vbCrLf & _
                              "		'R',  " & vbCrLf & _
                              "		'REVENDA',  " & vbCrLf & _
                              "		GETDATE()) " & vbCrLf & _
                              " END " & vbCrLf
            ' Last block; as in the other insert-only builders, the guard tests only the code, so
            ' changing a description here has no effect on databases where the code already
            ' exists.
            sSQL += " IF NOT EXISTS (SELECT COD_TIPO_FABRICANTE FROM TB_TIPO_FABRICANTE WHERE COD_TIPO_FABRICANTE = 'T') " & vbCrLf & _
                           " BEGIN " & vbCrLf & _
                           "		INSERT INTO TB_TIPO_FABRICANTE( " & vbCrLf & _
                           "		COD_TIPO_FABRICANTE,  " & vbCrLf & _
                           "		DSC_TIPO_FABRICANTE,  " & vbCrLf & _
                           "		DTA_ULT_ALTERACAO)" & vbCrLf & _
                           "		VALUES( " & vbCrLf & _
                           "		'T',  " & vbCrLf & _
                           "		'TRANSPORTADORA',  " & vbCrLf & _
                           "		GETDATE()) " & vbCrLf & _
                           " END " & vbCrLf

            ' The batch is returned whole; none of the six blocks depends on another, so their
            ' order only decides the order of inserts.
            Return sSQL

        Catch ex As Exception
            ' Failure while building yields an empty string rather than an exception.
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns an insert-only batch for TB_TIPO_FIDELIDADE with codes 'C' and 'E'; this builder has
    ''' no Try/Catch, so any exception while building reaches the caller instead of becoming an
    ''' empty string.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Fidelidade() As String
        ' The first block is assigned in the declaration itself, so no separate empty
        ' initialisation is needed before the += below.
        Dim sSql As String = " IF NOT EXISTS(SELECT COD_TIPO_FIDELIDADE FROM TB_TIPO_FIDELIDADE WHERE COD_TIPO_FIDELIDADE = 'C')" & vbCrLf & _
" BEGIN" & vbCrLf & _
"		INSERT INTO TB_TIPO_FIDELIDADE(" & vbCrLf & _
"					COD_TIPO_FIDELIDADE," & vbCrLf & _
"					DSC_TIPO_FIDELIDADE," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'C'," & vbCrLf & _
"					'CosmoPro'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

        ' Second block, guarded by its own IF NOT EXISTS on code 'E'; an existing 'E' row keeps
        ' its description and date even if the literal here changes.
        sSql += " IF NOT EXISTS(SELECT COD_TIPO_FIDELIDADE FROM TB_TIPO_FIDELIDADE WHERE COD_TIPO_FIDELIDADE = 'E')" & vbCrLf & _
" BEGIN" & vbCrLf & _
"		INSERT INTO TB_TIPO_FIDELIDADE(" & vbCrLf & _
"					COD_TIPO_FIDELIDADE," & vbCrLf & _
"					DSC_TIPO_FIDELIDADE," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'E'," & vbCrLf & _
"					'ElloMais'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

        ' Returns both blocks as one batch; the caller must execute it, since nothing here touches
        ' the database.
        Return sSql
    End Function
    ''' <summary>
    ''' Returns an insert-only batch for TB_TIPO_OBS with codes '1' and '2'; this table's
    ''' description column is DESC_TIPO_OBS, not the DSC_ prefix the other tables use, and no date
    ''' column is written.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Obs() As String
        Try
            Dim sSQL As String = String.Empty

            ' The guard selects only the code column; since it only tests for existence, the
            ' selected column makes no difference to the result.
            sSQL = " IF NOT EXISTS (select cod_tipo_obs from TB_TIPO_OBS where COD_TIPO_OBS = '1') " & vbCrLf & _
                           " BEGIN " & vbCrLf & _
                           "		INSERT INTO TB_TIPO_OBS( " & vbCrLf & _
                           "		COD_TIPO_OBS, " & vbCrLf & _
                           "		DESC_TIPO_OBS) " & vbCrLf & _
                           "		VALUES( " & vbCrLf & _
                           "		'1', " & vbCrLf & _
                           "		'Observação') " & vbCrLf & _
                           " END " & vbCrLf
            ' Second block appended with +=; an existing code '2' is left untouched, so a changed
            ' description here only reaches databases where the row does not exist yet.
            sSQL += " IF NOT EXISTS (select cod_tipo_obs from TB_TIPO_OBS where COD_TIPO_OBS = '2') " & vbCrLf & _
                            " BEGIN " & vbCrLf & _
                            "		INSERT INTO TB_TIPO_OBS( " & vbCrLf & _
                            "		COD_TIPO_OBS, " & vbCrLf & _
                            "		DESC_TIPO_OBS) " & vbCrLf & _
                            "		VALUES( " & vbCrLf & _
                            "		'2', " & vbCrLf & _
                            "		'Referência') " & vbCrLf & _
                            " END " & vbCrLf

            ' Both blocks go back as one string; either, both or neither insert runs, depending on
            ' which codes already exist.
            Return sSQL

        Catch ex As Exception
            ' An exception while building is swallowed and the caller receives String.Empty, the
            ' same convention as the other Try-wrapped builders.
            Return String.Empty
        End Try
    End Function

End Class
