Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports System.Web.Script.Serialization
Imports System.Security.Cryptography

Partial Public Class Script

#Region "TABELAS AUXILIARES - COMPLEMENTACAO"

#Region "TIPO_OPERACAO"

    ''' <summary>
    ''' Builds a T-SQL script that adds the operation-type codes A, B, C, D, M, T and V to
    ''' TB_TIPO_OPERACAO. Each insert has its own NOT EXISTS test on the code, so the script can run
    ''' again on a database that already holds some or all of them. Existing rows keep their
    ''' descriptions and dates.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Operacao() As String
        ' The function name doubles as the result variable. Each = or &= changes what it holds,
        ' and the value it holds at End Function is what the caller receives. The Try spans every
        ' block, so a failure in any of them jumps straight to the Catch.
        Try

            ' Only this first block assigns; every later block must use &= or the text before it
            ' is lost. GETDATE() stamps DTA_ULT_ALTERACAO with the server clock when the script
            ' runs, not when the string is built.
            Alimenta_Tipo_Operacao = _
" IF NOT EXISTS (SELECT COD_TIPO_OPERACAO FROM TB_TIPO_OPERACAO WHERE COD_TIPO_OPERACAO = 'A') " & vbCrLf & _
" BEGIN " & vbCrLf & _
"          INSERT INTO TB_TIPO_OPERACAO( " & vbCrLf & _
"                      COD_TIPO_OPERACAO, " & vbCrLf & _
"                      DSC_TIPO_OPERACAO, " & vbCrLf & _
"                      DTA_ULT_ALTERACAO)VALUES( " & vbCrLf & _
"                      'A','CONVÊNIO',GETDATE()) " & vbCrLf & _
" END " & vbCrLf
            ' Blocks are separated only by the trailing vbCrLf, with no GO between them. The whole
            ' result is one batch, and each IF starts on its own line.
            Alimenta_Tipo_Operacao &= _
" IF NOT EXISTS (SELECT COD_TIPO_OPERACAO FROM TB_TIPO_OPERACAO WHERE COD_TIPO_OPERACAO = 'B') " & vbCrLf & _
" BEGIN " & vbCrLf & _
"          INSERT INTO TB_TIPO_OPERACAO( " & vbCrLf & _
"                      COD_TIPO_OPERACAO, " & vbCrLf & _
"                      DSC_TIPO_OPERACAO, " & vbCrLf & _
"                      DTA_ULT_ALTERACAO)VALUES( " & vbCrLf & _
"                      'B','COMPRA',GETDATE()) " & vbCrLf & _
" END " & vbCrLf
            ' Each block names its code twice: once in the guard's WHERE and once as the first
            ' VALUES literal. Both copies must match. If the guard tested 'C' but the insert wrote
            ' 'X', no run would ever find 'C', so every run would try to add another 'X' row.
            Alimenta_Tipo_Operacao &= _
" IF NOT EXISTS (SELECT COD_TIPO_OPERACAO FROM TB_TIPO_OPERACAO WHERE COD_TIPO_OPERACAO = 'C') " & vbCrLf & _
" BEGIN " & vbCrLf & _
"          INSERT INTO TB_TIPO_OPERACAO( " & vbCrLf & _
"                      COD_TIPO_OPERACAO, " & vbCrLf & _
"                      DSC_TIPO_OPERACAO, " & vbCrLf & _
"                      DTA_ULT_ALTERACAO)VALUES( " & vbCrLf & _
"                      'C','CANCELAMENTO',GETDATE()) " & vbCrLf & _
" END " & vbCrLf
            ' Each guard reads only its own code, so the blocks do not depend on one another.
            ' Their order only fixes the order in which missing rows are inserted. A database that
            ' already holds A, B and C gets D, M, T and V on the first run and nothing on the
            ' next.
            Alimenta_Tipo_Operacao &= _
" IF NOT EXISTS (SELECT COD_TIPO_OPERACAO FROM TB_TIPO_OPERACAO WHERE COD_TIPO_OPERACAO = 'D') " & vbCrLf & _
" BEGIN " & vbCrLf & _
"          INSERT INTO TB_TIPO_OPERACAO( " & vbCrLf & _
"                      COD_TIPO_OPERACAO, " & vbCrLf & _
"                      DSC_TIPO_OPERACAO, " & vbCrLf & _
"                      DTA_ULT_ALTERACAO)VALUES( " & vbCrLf & _
"                      'D','DEVOLUÇÃO',GETDATE()) " & vbCrLf & _
" END " & vbCrLf
            ' The description is written only on the first insert of a code. Editing this literal
            ' affects only databases that do not yet have 'M'. A database that already has it
            ' skips the whole block and keeps the old text.
            Alimenta_Tipo_Operacao &= _
" IF NOT EXISTS (SELECT COD_TIPO_OPERACAO FROM TB_TIPO_OPERACAO WHERE COD_TIPO_OPERACAO = 'M') " & vbCrLf & _
" BEGIN " & vbCrLf & _
"          INSERT INTO TB_TIPO_OPERACAO( " & vbCrLf & _
"                      COD_TIPO_OPERACAO, " & vbCrLf & _
"                      DSC_TIPO_OPERACAO, " & vbCrLf & _
"                      DTA_ULT_ALTERACAO)VALUES( " & vbCrLf & _
"                      'M','MOVIMENTACAO',GETDATE()) " & vbCrLf & _
" END " & vbCrLf
            ' Each INSERT evaluates GETDATE() on its own. The rows added in one run can therefore
            ' carry slightly different DTA_ULT_ALTERACAO values rather than one shared timestamp.
            Alimenta_Tipo_Operacao &= _
" IF NOT EXISTS (SELECT COD_TIPO_OPERACAO FROM TB_TIPO_OPERACAO WHERE COD_TIPO_OPERACAO = 'T') " & vbCrLf & _
" BEGIN " & vbCrLf & _
"          INSERT INTO TB_TIPO_OPERACAO( " & vbCrLf & _
"                      COD_TIPO_OPERACAO, " & vbCrLf & _
"                      DSC_TIPO_OPERACAO, " & vbCrLf & _
"                      DTA_ULT_ALTERACAO)VALUES( " & vbCrLf & _
"                      'T','TRANSFERÊNCIA',GETDATE()) " & vbCrLf & _
" END " & vbCrLf
            ' The last block also ends in vbCrLf, so the returned text finishes with a line break.
            ' A caller that appends another script after it will not join two statements on one
            ' line.
            Alimenta_Tipo_Operacao &= _
" IF NOT EXISTS (SELECT COD_TIPO_OPERACAO FROM TB_TIPO_OPERACAO WHERE COD_TIPO_OPERACAO = 'V') " & vbCrLf & _
" BEGIN " & vbCrLf & _
"          INSERT INTO TB_TIPO_OPERACAO( " & vbCrLf & _
"                      COD_TIPO_OPERACAO, " & vbCrLf & _
"                      DSC_TIPO_OPERACAO, " & vbCrLf & _
"                      DTA_ULT_ALTERACAO)VALUES( " & vbCrLf & _
"                      'V','VENDA',GETDATE()) " & vbCrLf & _
" END " & vbCrLf
        Catch ex As Exception
            ' Any exception while building the string returns String.Empty instead of being
            ' raised. The caller then gets a script that does nothing rather than a partial one.
            Alimenta_Tipo_Operacao = String.Empty
        End Try

    End Function

#End Region

#Region "TIPO_PLANO_CONTAS"

    ''' <summary>
    ''' Builds the account-plan-type script. IN, IV, IP, CM and PD get FLG_TIPO 'P', and CL, CA, CC,
    ''' CH, CN, DN, RE, TK and CR get 'R'. Unlike most builders here, this one has no Try, so an
    ''' exception reaches the caller.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Plano_Contas() As String
        ' Each block requires both that TB_TIPO_PLANO_CONTAS appears in SYS.TABLES and that the
        ' code is absent. A new block should keep both conditions to match the rest.
        Alimenta_Tipo_Plano_Contas = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                                     "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'IN') " & vbCrLf & _
                                     " BEGIN " & vbCrLf & _
                                     " 		INSERT INTO TB_TIPO_PLANO_CONTAS(" & vbCrLf & _
                                     " 					COD_TIPO_PLANO_CONTAS," & vbCrLf & _
                                     " 					DSC_TIPO_PLANO_CONTAS," & vbCrLf & _
                                     " 					FLG_TIPO," & vbCrLf & _
                                     " 					DTA_ULT_ALTERACAO)" & vbCrLf & _
                                     " 					VALUES(" & vbCrLf & _
                                     " 					'IN'," & vbCrLf & _
                                     " 					'DESPESAS FIXA'," & vbCrLf & _
                                     " 					'P'," & vbCrLf & _
                                     " 					GETDATE())" & vbCrLf & _
                                     " END " & vbCrLf
        ' SYS.TABLES is filtered by NAME alone, with no schema, so a table called
        ' TB_TIPO_PLANO_CONTAS in any schema satisfies the first condition. The table check is
        ' repeated in every block rather than wrapping them all, so each block stands on its own
        ' when moved or removed.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                                      "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'IV') " & vbCrLf & _
                                      " BEGIN " & vbCrLf & _
                                      " 		INSERT INTO TB_TIPO_PLANO_CONTAS(" & vbCrLf & _
                                      " 					COD_TIPO_PLANO_CONTAS," & vbCrLf & _
                                      " 					DSC_TIPO_PLANO_CONTAS," & vbCrLf & _
                                      " 					FLG_TIPO," & vbCrLf & _
                                      " 					DTA_ULT_ALTERACAO)" & vbCrLf & _
                                      " 					VALUES(" & vbCrLf & _
                                      " 					'IV'," & vbCrLf & _
                                      " 					'DESPESAS VARIAVEIS'," & vbCrLf & _
                                      " 					'P'," & vbCrLf & _
                                      " 					GETDATE())" & vbCrLf & _
                                      " END " & vbCrLf
        ' The indentation of these lines in the Visual Basic source varies from block to block.
        ' Only the spaces inside the quotes reach the script, and those change only the layout of
        ' the generated SQL, not what it does.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                               "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'IP') " & vbCrLf & _
                               " BEGIN " & vbCrLf & _
                               " 		INSERT INTO TB_TIPO_PLANO_CONTAS(" & vbCrLf & _
                               " 					COD_TIPO_PLANO_CONTAS," & vbCrLf & _
                               " 					DSC_TIPO_PLANO_CONTAS," & vbCrLf & _
                               " 					FLG_TIPO," & vbCrLf & _
                               " 					DTA_ULT_ALTERACAO)" & vbCrLf & _
                               " 					VALUES(" & vbCrLf & _
                               " 					'IP'," & vbCrLf & _
                               " 					'IMPOSTO'," & vbCrLf & _
                               " 					'P'," & vbCrLf & _
                               " 					GETDATE())" & vbCrLf & _
                               " END " & vbCrLf
        ' Codes here are two characters long. The guard's WHERE literal and the 'CM' in VALUES
        ' must stay identical. If they drifted apart, the guard would never see the inserted row,
        ' and every run would insert it again.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                                      "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'CM') " & vbCrLf & _
                                      " BEGIN " & vbCrLf & _
                                      " 		INSERT INTO TB_TIPO_PLANO_CONTAS(" & vbCrLf & _
                                      " 					COD_TIPO_PLANO_CONTAS," & vbCrLf & _
                                      " 					DSC_TIPO_PLANO_CONTAS," & vbCrLf & _
                                      " 					FLG_TIPO," & vbCrLf & _
                                      " 					DTA_ULT_ALTERACAO)" & vbCrLf & _
                                      " 					VALUES(" & vbCrLf & _
                                      " 					'CM'," & vbCrLf & _
                                      " 					'COMISSÃO'," & vbCrLf & _
                                      " 					'P'," & vbCrLf & _
                                      " 					GETDATE())" & vbCrLf & _
                                      " END " & vbCrLf
        ' PD is also a code in TB_TIPO_SERVICO, where Alimenta_Tipo_Servico stores it as 'PEDIDO'.
        ' Here the same code means 'FORNECEDOR'. The two tables are filled and guarded separately,
        ' so changing one description leaves the other untouched.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                                      "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'PD') " & vbCrLf & _
                                      " BEGIN " & vbCrLf & _
                                      " 		INSERT INTO TB_TIPO_PLANO_CONTAS(" & vbCrLf & _
                                      " 					COD_TIPO_PLANO_CONTAS," & vbCrLf & _
                                      " 					DSC_TIPO_PLANO_CONTAS," & vbCrLf & _
                                      " 					FLG_TIPO," & vbCrLf & _
                                      " 					DTA_ULT_ALTERACAO)" & vbCrLf & _
                                      " 					VALUES(" & vbCrLf & _
                                      " 					'PD'," & vbCrLf & _
                                      " 					'FORNECEDOR'," & vbCrLf & _
                                      " 					'P'," & vbCrLf & _
                                      " 					GETDATE())" & vbCrLf & _
                                      " END " & vbCrLf
        ' From here on FLG_TIPO is 'R' instead of 'P'. A new code must carry the flag of the group
        ' it belongs to.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                                      "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'CL') " & vbCrLf & _
                                      " BEGIN " & vbCrLf & _
                                      " 		INSERT INTO TB_TIPO_PLANO_CONTAS(" & vbCrLf & _
                                      " 					COD_TIPO_PLANO_CONTAS," & vbCrLf & _
                                      " 					DSC_TIPO_PLANO_CONTAS," & vbCrLf & _
                                      " 					FLG_TIPO," & vbCrLf & _
                                      " 					DTA_ULT_ALTERACAO)" & vbCrLf & _
                                      " 					VALUES(" & vbCrLf & _
                                      " 					'CL'," & vbCrLf & _
                                      " 					'CLIENTE'," & vbCrLf & _
                                      " 					'R'," & vbCrLf & _
                                      " 					GETDATE())" & vbCrLf & _
                                      " END " & vbCrLf
        ' The description literals have no N prefix. Accented letters such as Ã therefore pass
        ' through the database's default code page before they are stored.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                                      "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'CA') " & vbCrLf & _
                                      " BEGIN " & vbCrLf & _
                                      " 		INSERT INTO TB_TIPO_PLANO_CONTAS(" & vbCrLf & _
                                      " 					COD_TIPO_PLANO_CONTAS," & vbCrLf & _
                                      " 					DSC_TIPO_PLANO_CONTAS," & vbCrLf & _
                                      " 					FLG_TIPO," & vbCrLf & _
                                      " 					DTA_ULT_ALTERACAO)" & vbCrLf & _
                                      " 					VALUES(" & vbCrLf & _
                                      " 					'CA'," & vbCrLf & _
                                      " 					'CARTÃO'," & vbCrLf & _
                                      " 					'R'," & vbCrLf & _
                                      " 					GETDATE())" & vbCrLf & _
                                      " END " & vbCrLf
        ' From this block on, several lines carry extra spaces around the column names and values.
        ' They only widen the generated text; the columns and values written are the same as in
        ' the blocks above.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
          "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'CC') " & vbCrLf & _
          " BEGIN " & vbCrLf & _
          " 		INSERT INTO TB_TIPO_PLANO_CONTAS( " & vbCrLf & _
          " 					COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
          "  					DSC_TIPO_PLANO_CONTAS, " & vbCrLf & _
          "  					FLG_TIPO, " & vbCrLf & _
          "  					DTA_ULT_ALTERACAO) " & vbCrLf & _
          "  					VALUES( " & vbCrLf & _
          "  					'CC', " & vbCrLf & _
          "  					'CONTA CORRENTE', " & vbCrLf & _
          "  					'R', " & vbCrLf & _
          "  					GETDATE()) " & vbCrLf & _
          " END " & vbCrLf
        ' CH gets 'R' like every code after the note above CL. The flag is typed into each block
        ' rather than derived from position, so moving this block above that note would not turn
        ' it into 'P'.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                          "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'CH') " & vbCrLf & _
                          " BEGIN " & vbCrLf & _
                          " 		INSERT INTO TB_TIPO_PLANO_CONTAS(" & vbCrLf & _
                          " 					COD_TIPO_PLANO_CONTAS," & vbCrLf & _
                          " 					DSC_TIPO_PLANO_CONTAS," & vbCrLf & _
                          " 					FLG_TIPO," & vbCrLf & _
                          " 					DTA_ULT_ALTERACAO)" & vbCrLf & _
                          " 					VALUES(" & vbCrLf & _
                          " 					'CH'," & vbCrLf & _
                          " 					'CHEQUE'," & vbCrLf & _
                          " 					'R'," & vbCrLf & _
                          " 					GETDATE())" & vbCrLf & _
                          " END " & vbCrLf
        ' CN is stored as 'CONVENIO' without an accent, while TB_TIPO_OPERACAO stores 'CONVÊNIO'
        ' for code 'A'. The two come from different literals and nothing here compares them, so
        ' matching by description across the tables would not pair them.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                                 "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'CN') " & vbCrLf & _
                                 " BEGIN " & vbCrLf & _
                                 " 		INSERT INTO TB_TIPO_PLANO_CONTAS( " & vbCrLf & _
                                 " 					COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
                                 "  					DSC_TIPO_PLANO_CONTAS, " & vbCrLf & _
                                 "  					FLG_TIPO, " & vbCrLf & _
                                 "  					DTA_ULT_ALTERACAO) " & vbCrLf & _
                                 "  					VALUES( " & vbCrLf & _
                                 "  					'CN', " & vbCrLf & _
                                 "  					'CONVENIO', " & vbCrLf & _
                                 "  					'R', " & vbCrLf & _
                                 "  					GETDATE()) " & vbCrLf & _
                                 " END " & vbCrLf
        ' With the table present, a first run inserts all 14 codes, five with 'P' and nine with
        ' 'R'. A later run finds every code and inserts nothing. If only DN had been deleted, just
        ' this block would insert.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                               "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'DN') " & vbCrLf & _
                               " BEGIN " & vbCrLf & _
                               " 		INSERT INTO TB_TIPO_PLANO_CONTAS( " & vbCrLf & _
                               " 					COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
                               "  					DSC_TIPO_PLANO_CONTAS, " & vbCrLf & _
                               "  					FLG_TIPO, " & vbCrLf & _
                               "  					DTA_ULT_ALTERACAO) " & vbCrLf & _
                               "  					VALUES( " & vbCrLf & _
                               "  					'DN', " & vbCrLf & _
                               "  					'DINHEIRO', " & vbCrLf & _
                               "  					'R', " & vbCrLf & _
                               "  					GETDATE()) " & vbCrLf & _
                               " END " & vbCrLf
        ' The guard checks only COD_TIPO_PLANO_CONTAS. A row with code 'RE' and any other
        ' description or flag counts as present, so this block never changes such a row.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                                    "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'RE') " & vbCrLf & _
                                    " BEGIN " & vbCrLf & _
                                    " 		INSERT INTO TB_TIPO_PLANO_CONTAS( " & vbCrLf & _
                                    " 					COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
                                    "  					DSC_TIPO_PLANO_CONTAS, " & vbCrLf & _
                                    "  					FLG_TIPO, " & vbCrLf & _
                                    "  					DTA_ULT_ALTERACAO) " & vbCrLf & _
                                    "  					VALUES( " & vbCrLf & _
                                    "  					'RE', " & vbCrLf & _
                                    "  					'CREDIARIO', " & vbCrLf & _
                                    "  					'R', " & vbCrLf & _
                                    "  					GETDATE()) " & vbCrLf & _
                                    " END " & vbCrLf
        ' The code test is a plain equality, so it follows the column's collation. Under a
        ' case-insensitive collation, an existing 'tk' row would also count as 'TK' and block this
        ' insert.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                                   "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'TK') " & vbCrLf & _
                                   " BEGIN " & vbCrLf & _
                                   " 		INSERT INTO TB_TIPO_PLANO_CONTAS( " & vbCrLf & _
                                   " 					COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
                                   "  					DSC_TIPO_PLANO_CONTAS, " & vbCrLf & _
                                   "  					FLG_TIPO, " & vbCrLf & _
                                   "  					DTA_ULT_ALTERACAO) " & vbCrLf & _
                                   "  					VALUES( " & vbCrLf & _
                                   "  					'TK', " & vbCrLf & _
                                   "  					'OUTROS', " & vbCrLf & _
                                   "  					'R', " & vbCrLf & _
                                   "  					GETDATE()) " & vbCrLf & _
                                   " END " & vbCrLf
        ' This is the last block, and with no Try here, End Function returns the fully built text.
        ' CR and CA both describe a card, but they are distinct codes, each with its own guard and
        ' row.
        Alimenta_Tipo_Plano_Contas &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS') AND " & vbCrLf & _
                                     "    NOT EXISTS(SELECT COD_TIPO_PLANO_CONTAS FROM TB_TIPO_PLANO_CONTAS WHERE COD_TIPO_PLANO_CONTAS = 'CR') " & vbCrLf & _
                                     " BEGIN " & vbCrLf & _
                                     " 		INSERT INTO TB_TIPO_PLANO_CONTAS( " & vbCrLf & _
                                     " 					COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
                                     "  					DSC_TIPO_PLANO_CONTAS, " & vbCrLf & _
                                     "  					FLG_TIPO, " & vbCrLf & _
                                     "  					DTA_ULT_ALTERACAO) " & vbCrLf & _
                                     "  					VALUES( " & vbCrLf & _
                                     "  					'CR', " & vbCrLf & _
                                     "  					'CARTÃO TEF', " & vbCrLf & _
                                     "  					'R', " & vbCrLf & _
                                     "  					GETDATE()) " & vbCrLf & _
                                     " END " & vbCrLf
    End Function

#End Region

#Region "TIPO_PRODUTO"

    ''' <summary>
    ''' Inserts the product types E, P, N and V only when TB_TIPO_PRODUTO has no rows at all. The
    ''' test covers the whole table, not each code. If even one row exists, none of the four is
    ''' added, even when some are missing.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Produto() As String
        ' The count is read once, before any insert, and the four INSERTs inside BEGIN...END test
        ' nothing themselves. A table holding only 'N' gives COUNT(*) = 1, so the block is skipped
        ' and E, P and V stay absent. An empty table gets all four in one run.
        Try

            ' All four INSERTs sit in one BEGIN...END under the single count test. They are
            ' written together or not at all on each run.
            Alimenta_Tipo_Produto = _
"IF ((SELECT COUNT(*) FROM TB_TIPO_PRODUTO) = 0)  " & vbCrLf & _
"BEGIN " & vbCrLf & _
"		INSERT INTO TB_tipo_produto( " & vbCrLf & _
"		COD_TIPO_PRODUTO,  " & vbCrLf & _
"		DSC_TIPO_PRODUTO,  " & vbCrLf & _
"		DTA_ULT_ALTERACAO)" & vbCrLf & _
"		VALUES( " & vbCrLf & _
"		'E',  " & vbCrLf & _
"		'ESPECIAL',  " & vbCrLf & _
"		GETDATE()) " & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_tipo_produto( " & vbCrLf & _
"		COD_TIPO_PRODUTO,  " & vbCrLf & _
"		DSC_TIPO_PRODUTO,  " & vbCrLf & _
"		DTA_ULT_ALTERACAO)" & vbCrLf & _
"		VALUES( " & vbCrLf & _
"		'P',  " & vbCrLf & _
"		'PESO',  " & vbCrLf & _
"		GETDATE()) " & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_tipo_produto( " & vbCrLf & _
"		COD_TIPO_PRODUTO,  " & vbCrLf & _
"		DSC_TIPO_PRODUTO,  " & vbCrLf & _
"		DTA_ULT_ALTERACAO)" & vbCrLf & _
"		VALUES( " & vbCrLf & _
"		'N',  " & vbCrLf & _
"		'NORMAL',  " & vbCrLf & _
"		GETDATE()) " & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_tipo_produto( " & vbCrLf & _
"		COD_TIPO_PRODUTO,  " & vbCrLf & _
"		DSC_TIPO_PRODUTO,  " & vbCrLf & _
"		DTA_ULT_ALTERACAO)" & vbCrLf & _
"		VALUES( " & vbCrLf & _
"		'V',  " & vbCrLf & _
"		'VALOR',  " & vbCrLf & _
"		GETDATE()) " & vbCrLf & _
"END " & vbCrLf

        Catch ex As Exception
            ' On any exception the caller gets String.Empty rather than an error.
            Alimenta_Tipo_Produto = String.Empty
        End Try

    End Function

#End Region

#Region "TIPO_SEQUENCIAL"

    ''' <summary>
    ''' Adds the document-sequence types D, O, P and V to TB_TIPO_SEQUENCIAL. COUNT(*) &lt; 1 on a
    ''' single code acts as the same per-code guard as NOT EXISTS elsewhere, so a rerun adds only
    ''' the missing codes. Only code and description are written, with no change date.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Sequencial() As String

        ' The script is returned directly and there is no Try. Any exception reaches the caller
        ' instead of becoming an empty string.
        Return _
" IF (SELECT COUNT(*) FROM TB_TIPO_SEQUENCIAL WHERE COD_TIPO_SEQUENCIAL = 'D') < 1 " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_SEQUENCIAL( " & vbCrLf & _
" 					COD_TIPO_SEQUENCIAL, " & vbCrLf & _
" 					DSC_TIPO_SEQUENCIAL) " & vbCrLf & _
" 					VALUES( " & vbCrLf & _
" 					'D', " & vbCrLf & _
" 					'DAV') " & vbCrLf & _
" END " & vbCrLf & _
"  " & vbCrLf & _
" IF (SELECT COUNT(*) FROM TB_TIPO_SEQUENCIAL WHERE COD_TIPO_SEQUENCIAL = 'O') < 1 " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_SEQUENCIAL( " & vbCrLf & _
" 					COD_TIPO_SEQUENCIAL, " & vbCrLf & _
" 					DSC_TIPO_SEQUENCIAL) " & vbCrLf & _
" 					VALUES( " & vbCrLf & _
" 					'O', " & vbCrLf & _
" 					'ORCAMENTO') " & vbCrLf & _
" END " & vbCrLf & _
"  " & vbCrLf & _
" IF (SELECT COUNT(*) FROM TB_TIPO_SEQUENCIAL WHERE COD_TIPO_SEQUENCIAL = 'P') < 1 " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_SEQUENCIAL( " & vbCrLf & _
" 					COD_TIPO_SEQUENCIAL, " & vbCrLf & _
" 					DSC_TIPO_SEQUENCIAL) " & vbCrLf & _
" 					VALUES( " & vbCrLf & _
" 					'P', " & vbCrLf & _
" 					'PRE-VENDA') " & vbCrLf & _
" END " & vbCrLf & _
"  " & vbCrLf & _
" IF (SELECT COUNT(*) FROM TB_TIPO_SEQUENCIAL WHERE COD_TIPO_SEQUENCIAL = 'V') < 1 " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_SEQUENCIAL( " & vbCrLf & _
" 					COD_TIPO_SEQUENCIAL, " & vbCrLf & _
" 					DSC_TIPO_SEQUENCIAL) " & vbCrLf & _
" 					VALUES( " & vbCrLf & _
" 					'V', " & vbCrLf & _
" 					'VENDA') " & vbCrLf & _
" END " & vbCrLf

    End Function

#End Region

#Region "TIPO_SERVICO"

    ''' <summary>
    ''' Adds the service types PD, CA, CH, IN and IV to TB_TIPO_SERVICO, each behind its own NOT
    ''' EXISTS. CA, CH, IN and IV reuse codes from the account-plan types but live in a separate
    ''' table, so neither script's guard looks at the other's rows.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Servico() As String
        ' Unlike Alimenta_Tipo_Plano_Contas, these blocks do not look up TB_TIPO_SERVICO in
        ' SYS.TABLES first. Each guard reads the table directly, so the script expects the table
        ' to exist when it runs.
        Try

            ' As the first block, this one assigns with =, which replaces whatever the function
            ' name held. Every block after it appends with &=. Writing = in a later block would
            ' discard PD and every block before it.
            Alimenta_Tipo_Servico = _
" IF NOT EXISTS (SELECT COD_TIPO_SERVICO FROM TB_TIPO_SERVICO WHERE COD_TIPO_SERVICO = 'PD') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_SERVICO( " & vbCrLf & _
" 		            COD_TIPO_SERVICO,  " & vbCrLf & _
" 		            DSC_TIPO_SERVICO,  " & vbCrLf & _
" 		            DTA_ULT_ALTERACAO) " & vbCrLf & _
" 		            VALUES( " & vbCrLf & _
" 		            'PD', " & vbCrLf & _
" 		            'PEDIDO', " & vbCrLf & _
" 		            GETDATE()) " & vbCrLf & _
" END " & vbCrLf
            ' 'CARTÃO' is the same text used for CA in TB_TIPO_PLANO_CONTAS. The two rows are
            ' still separate, and a change to one literal is not carried over to the other.
            Alimenta_Tipo_Servico &= _
" IF NOT EXISTS (SELECT COD_TIPO_SERVICO FROM TB_TIPO_SERVICO WHERE COD_TIPO_SERVICO = 'CA') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_SERVICO( " & vbCrLf & _
" 		            COD_TIPO_SERVICO,  " & vbCrLf & _
" 		            DSC_TIPO_SERVICO,  " & vbCrLf & _
" 		            DTA_ULT_ALTERACAO) " & vbCrLf & _
" 		            VALUES( " & vbCrLf & _
" 		            'CA', " & vbCrLf & _
" 		            'CARTÃO', " & vbCrLf & _
" 		            GETDATE()) " & vbCrLf & _
" END " & vbCrLf
            ' Only a block that actually inserts stamps DTA_ULT_ALTERACAO with GETDATE(). A block
            ' skipped by its guard leaves the existing row, and its date, as they were.
            Alimenta_Tipo_Servico &= _
" IF NOT EXISTS (SELECT COD_TIPO_SERVICO FROM TB_TIPO_SERVICO WHERE COD_TIPO_SERVICO = 'CH') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_SERVICO( " & vbCrLf & _
" 		            COD_TIPO_SERVICO,  " & vbCrLf & _
" 		            DSC_TIPO_SERVICO,  " & vbCrLf & _
" 		            DTA_ULT_ALTERACAO) " & vbCrLf & _
" 		            VALUES( " & vbCrLf & _
" 		            'CH', " & vbCrLf & _
" 		            'CHEQUE', " & vbCrLf & _
" 		            GETDATE()) " & vbCrLf & _
" END " & vbCrLf
            ' IN carries the same description as in the account-plan script, 'DESPESAS FIXA'. The
            ' two tables agree on this code only as long as both literals are edited together.
            Alimenta_Tipo_Servico &= _
" IF NOT EXISTS (SELECT COD_TIPO_SERVICO FROM TB_TIPO_SERVICO WHERE COD_TIPO_SERVICO = 'IN') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_SERVICO( " & vbCrLf & _
" 		            COD_TIPO_SERVICO,  " & vbCrLf & _
" 		            DSC_TIPO_SERVICO,  " & vbCrLf & _
" 		            DTA_ULT_ALTERACAO) " & vbCrLf & _
" 		            VALUES( " & vbCrLf & _
" 		            'IN', " & vbCrLf & _
" 		            'DESPESAS FIXA', " & vbCrLf & _
" 		            GETDATE()) " & vbCrLf & _
" END " & vbCrLf
            ' Here IV is 'DESPESAS VARIÁVEIS' with an accent, while the account-plan script stores
            ' 'DESPESAS VARIAVEIS' without one. The two descriptions differ as text even though
            ' the code is the same.
            Alimenta_Tipo_Servico &= _
" IF NOT EXISTS (SELECT COD_TIPO_SERVICO FROM TB_TIPO_SERVICO WHERE COD_TIPO_SERVICO = 'IV') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_SERVICO( " & vbCrLf & _
" 		            COD_TIPO_SERVICO,  " & vbCrLf & _
" 		            DSC_TIPO_SERVICO,  " & vbCrLf & _
" 		            DTA_ULT_ALTERACAO) " & vbCrLf & _
" 		            VALUES( " & vbCrLf & _
" 		            'IV', " & vbCrLf & _
" 		            'DESPESAS VARIÁVEIS', " & vbCrLf & _
" 		            GETDATE()) " & vbCrLf & _
" END " & vbCrLf

        Catch ex As Exception
            ' On any exception the caller gets String.Empty rather than an error.
            Alimenta_Tipo_Servico = String.Empty
        End Try

    End Function

#End Region

#Region "TIPO_TERMINAL"

    ''' <summary>
    ''' Adds the terminal types F, G, H, N and S, each guarded by its own NOT EXISTS.
    ''' TB_TIPO_TERMINAL gets only code and description, without a change date.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Terminal() As String
        ' Like the service script, nothing here checks SYS.TABLES first. Each block's guard reads
        ' TB_TIPO_TERMINAL directly, and the table must exist when the script runs.
        Try

            ' This first block assigns the function name with =, and the four blocks after it
            ' append with &=. The guard and the VALUES list both use 'F', and the two must stay
            ' equal.
            Alimenta_Tipo_Terminal = _
" IF NOT EXISTS(SELECT COD_TIPO_TERMINAL FROM TB_TIPO_TERMINAL WHERE COD_TIPO_TERMINAL = 'F') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_TERMINAL( " & vbCrLf & _
" 					COD_TIPO_TERMINAL, " & vbCrLf & _
" 					DSC_TIPO_TERMINAL) " & vbCrLf & _
" 					VALUES( " & vbCrLf & _
" 					'F', " & vbCrLf & _
" 					'FISCAL') " & vbCrLf & _
" END " & vbCrLf
            ' Each guard reads only one code. Running this script on a database that already has F
            ' and S, for example, inserts G, H and N and leaves F and S alone.
            Alimenta_Tipo_Terminal &= _
" IF NOT EXISTS(SELECT COD_TIPO_TERMINAL FROM TB_TIPO_TERMINAL WHERE COD_TIPO_TERMINAL = 'G') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_TERMINAL( " & vbCrLf & _
" 					COD_TIPO_TERMINAL, " & vbCrLf & _
" 					DSC_TIPO_TERMINAL) " & vbCrLf & _
" 					VALUES( " & vbCrLf & _
" 					'G', " & vbCrLf & _
" 					'NFCE') " & vbCrLf & _
" END " & vbCrLf
            ' The guard never looks at the description. An existing 'H' row with any other text
            ' counts as present and is left as it is.
            Alimenta_Tipo_Terminal &= _
" IF NOT EXISTS(SELECT COD_TIPO_TERMINAL FROM TB_TIPO_TERMINAL WHERE COD_TIPO_TERMINAL = 'H') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_TERMINAL( " & vbCrLf & _
" 					COD_TIPO_TERMINAL, " & vbCrLf & _
" 					DSC_TIPO_TERMINAL) " & vbCrLf & _
" 					VALUES( " & vbCrLf & _
" 					'H', " & vbCrLf & _
" 					'HOMOLOGAÇÃO') " & vbCrLf & _
" END " & vbCrLf
            ' This block and the next start with two spaces instead of one. Leading whitespace
            ' before IF has no effect on the SQL, so the generated script behaves the same.
            Alimenta_Tipo_Terminal &= _
            "  IF NOT EXISTS(SELECT COD_TIPO_TERMINAL FROM TB_TIPO_TERMINAL WHERE COD_TIPO_TERMINAL = 'N') " & vbCrLf & _
            " BEGIN " & vbCrLf & _
            " 		INSERT INTO TB_TIPO_TERMINAL( " & vbCrLf & _
            " 					COD_TIPO_TERMINAL, " & vbCrLf & _
            " 					DSC_TIPO_TERMINAL) " & vbCrLf & _
            " 					VALUES( " & vbCrLf & _
            " 					'N', " & vbCrLf & _
            " 					'NOTA') " & vbCrLf & _
            " END " & vbCrLf
            ' This is the last block. Once it is appended, the Try ends, and End Function returns
            ' the full text of five separately guarded inserts.
            Alimenta_Tipo_Terminal &= _
"  IF NOT EXISTS(SELECT COD_TIPO_TERMINAL FROM TB_TIPO_TERMINAL WHERE COD_TIPO_TERMINAL = 'S') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		INSERT INTO TB_TIPO_TERMINAL( " & vbCrLf & _
" 					COD_TIPO_TERMINAL, " & vbCrLf & _
" 					DSC_TIPO_TERMINAL) " & vbCrLf & _
" 					VALUES( " & vbCrLf & _
" 					'S', " & vbCrLf & _
" 					'SAT') " & vbCrLf & _
" END " & vbCrLf

        Catch ex As Exception
            ' On any exception the caller gets String.Empty rather than an error.
            Alimenta_Tipo_Terminal = String.Empty
        End Try

    End Function

#End Region

#Region "TRIBUTACAO"

    ''' <summary>
    ''' Inserts the tax codes F, I, N, S and T only when TB_TRIBUTACAO has no rows at all. A table
    ''' that already holds any code gets none of these, even an unrelated one. A code that is
    ''' missing alongside existing rows is never filled in by a rerun.
    ''' </summary>
    Public Shared Function Alimenta_Tributacao() As String
        ' The count is taken once over the whole table. A table that holds only 'T' gives COUNT(*)
        ' = 1, so the block is skipped and F, I, N and S are never added. An empty table gets all
        ' five in one run.
        Try

            ' Only code and description are written. The five INSERTs share one BEGIN...END under
            ' the single count test.
            Alimenta_Tributacao = _
"IF ((SELECT COUNT(*) FROM TB_TRIBUTACAO) = 0) " & vbCrLf & _
"BEGIN " & vbCrLf & _
"		INSERT INTO TB_TRIBUTACAO( " & vbCrLf & _
"		COD_TRIBUTACAO,  " & vbCrLf & _
"		DSC_TRIBUTACAO)" & vbCrLf & _
"		VALUES( " & vbCrLf & _
"		'F',  " & vbCrLf & _
"		'SUBSTITUIÇÃO - FONTE') " & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_TRIBUTACAO( " & vbCrLf & _
"		COD_TRIBUTACAO,  " & vbCrLf & _
"		DSC_TRIBUTACAO)" & vbCrLf & _
"		VALUES( " & vbCrLf & _
"		'I',  " & vbCrLf & _
"		'ISENTO') " & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_TRIBUTACAO( " & vbCrLf & _
"		COD_TRIBUTACAO,  " & vbCrLf & _
"		DSC_TRIBUTACAO)" & vbCrLf & _
"		VALUES( " & vbCrLf & _
"		'N',  " & vbCrLf & _
"		'NÃO TRIBUTADO') " & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_TRIBUTACAO( " & vbCrLf & _
"		COD_TRIBUTACAO,  " & vbCrLf & _
"		DSC_TRIBUTACAO)" & vbCrLf & _
"		VALUES( " & vbCrLf & _
"		'S',  " & vbCrLf & _
"		'ISS') " & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_TRIBUTACAO( " & vbCrLf & _
"		COD_TRIBUTACAO,  " & vbCrLf & _
"		DSC_TRIBUTACAO)" & vbCrLf & _
"		VALUES( " & vbCrLf & _
"		'T',  " & vbCrLf & _
"		'TRIBUTADO') " & vbCrLf & _
"END " & vbCrLf


        Catch ex As Exception
            ' On any exception the caller gets String.Empty rather than an error.
            Alimenta_Tributacao = String.Empty
        End Try

    End Function

#End Region

#End Region

#Region "AJUSTES REALIZADOS"

#End Region

End Class
