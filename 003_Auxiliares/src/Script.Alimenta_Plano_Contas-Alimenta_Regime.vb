' Builds T-SQL batch text, without running it, that seeds reference tables with fixed codes:
' accounts plan, basic promotion, PBM, branch of activity and tax regime. Each method returns one
' string of guarded statements, so the caller must execute it against the database. Rows are
' inserted only when their key is absent, so running a batch again does not duplicate rows and
' usually leaves existing rows as they are. The methods share no state and can be called in any
' order, but the promotion batch references @CODLOJA, which the caller must supply. Alimenta_PBM
' mixes hand-written blocks with text generated by UpdateInsertDefault.
Partial Public Class Script

    ''' <summary>
    ''' Returns one batch covering thirteen account codes. Each is inserted with
    ''' COD_TIPO_PLANO_CONTAS equal to its own code and FLG_OPERACAO 'S', and the batch ends with a
    ''' back-fill of the type column for three codes. Nothing here catches exceptions, so any
    ''' failure while building the string reaches the caller.
    ''' </summary>
    Public Shared Function Alimenta_Plano_Contas() As String

        ' The batch is accumulated in this variable. The vbCrLf separators only put one SQL
        ' fragment per line for readability, because SQL Server ignores the extra whitespace and
        ' tabs inside the literals.
        Dim SQL As String

        ' The first five codes (PD, IN, IV, IP, CM) are built in a single expression. Each follows
        ' the pattern IF NOT EXISTS, then BEGIN INSERT ... END. When a code already exists, its
        ' block does nothing, so editing a description here changes only databases where that row
        ' has not been created yet. To add a code, copy a block and change the code in all three
        ' places it appears: the EXISTS check, the key value and the type value.
        SQL = "IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'PD') " & vbCrLf & _
              "BEGIN " & vbCrLf & _
              "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
              "						COD_PLANO_CONTAS, " & vbCrLf & _
              "						DSC_PLANO_CONTAS, " & vbCrLf & _
              "						DTA_ULT_ALTERACAO, " & vbCrLf & _
              "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
              "                 FLG_OPERACAO) " & vbCrLf & _
              "						VALUES( " & vbCrLf & _
              "						'PD', " & vbCrLf & _
              "						'FORNECEDORES', " & vbCrLf & _
              "						GETDATE(), " & vbCrLf & _
              "                 'PD', " & vbCrLf & _
              "                 'S') " & vbCrLf & _
              "END " & vbCrLf & _
              "IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'IN') " & vbCrLf & _
              "BEGIN " & vbCrLf & _
              "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
              "						COD_PLANO_CONTAS, " & vbCrLf & _
              "						DSC_PLANO_CONTAS, " & vbCrLf & _
              "						DTA_ULT_ALTERACAO, " & vbCrLf & _
              "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
              "                 FLG_OPERACAO) " & vbCrLf & _
              "						VALUES( " & vbCrLf & _
              "						'IN', " & vbCrLf & _
              "						'DESPESAS FIXAS', " & vbCrLf & _
              "						GETDATE(), " & vbCrLf & _
              "                 'IN', " & vbCrLf & _
              "                 'S') " & vbCrLf & _
              "END " & vbCrLf & _
              "IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'IV') " & vbCrLf & _
              "BEGIN " & vbCrLf & _
              "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
              "						COD_PLANO_CONTAS, " & vbCrLf & _
              "						DSC_PLANO_CONTAS, " & vbCrLf & _
              "						DTA_ULT_ALTERACAO, " & vbCrLf & _
              "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
              "                 FLG_OPERACAO) " & vbCrLf & _
              "						VALUES( " & vbCrLf & _
              "						'IV', " & vbCrLf & _
              "						'DESPESAS DIVERSAS', " & vbCrLf & _
              "						GETDATE(), " & vbCrLf & _
              "                 'IV', " & vbCrLf & _
              "                 'S') " & vbCrLf & _
              "END " & vbCrLf & _
              "IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'IP') " & vbCrLf & _
              "BEGIN " & vbCrLf & _
              "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
              "						COD_PLANO_CONTAS, " & vbCrLf & _
              "						DSC_PLANO_CONTAS, " & vbCrLf & _
              "						DTA_ULT_ALTERACAO, " & vbCrLf & _
              "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
              "                 FLG_OPERACAO) " & vbCrLf & _
              "						VALUES( " & vbCrLf & _
              "						'IP', " & vbCrLf & _
              "						'IMPOSTO', " & vbCrLf & _
              "						GETDATE(), " & vbCrLf & _
              "                 'IP', " & vbCrLf & _
              "                 'S') " & vbCrLf & _
              "END " & vbCrLf & _
              "IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'CM') " & vbCrLf & _
              "BEGIN " & vbCrLf & _
              "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
              "						COD_PLANO_CONTAS, " & vbCrLf & _
              "						DSC_PLANO_CONTAS, " & vbCrLf & _
              "						DTA_ULT_ALTERACAO, " & vbCrLf & _
              "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
              "                 FLG_OPERACAO) " & vbCrLf & _
              "						VALUES( " & vbCrLf & _
              "						'CM', " & vbCrLf & _
              "						'COMISSÃO', " & vbCrLf & _
              "						GETDATE(), " & vbCrLf & _
              "                 'CM', " & vbCrLf & _
              "                 'S') " & vbCrLf & _
              "END " & vbCrLf

        ' The remaining codes are appended one block per statement with the same guarded-insert
        ' pattern. The leading space on each fragment is harmless, because the previous fragment
        ' already ends with vbCrLf.
        SQL &= " IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'DN') " & vbCrLf & _
               " BEGIN " & vbCrLf & _
               "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
               "						COD_PLANO_CONTAS, " & vbCrLf & _
               "						DSC_PLANO_CONTAS, " & vbCrLf & _
               "						DTA_ULT_ALTERACAO, " & vbCrLf & _
               "                COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
               "                FLG_OPERACAO) " & vbCrLf & _
               "						VALUES( " & vbCrLf & _
               "						'DN', " & vbCrLf & _
               "						'DINHEIRO', " & vbCrLf & _
               "						GETDATE(), " & vbCrLf & _
               "                'DN', " & vbCrLf & _
               "                'S') " & vbCrLf & _
               " END " & vbCrLf

        SQL &= " IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'CA') " & vbCrLf & _
               " BEGIN " & vbCrLf & _
               "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
               "						COD_PLANO_CONTAS, " & vbCrLf & _
               "						DSC_PLANO_CONTAS, " & vbCrLf & _
               "						DTA_ULT_ALTERACAO, " & vbCrLf & _
               "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
               "                 FLG_OPERACAO) " & vbCrLf & _
               "						VALUES( " & vbCrLf & _
               "						'CA', " & vbCrLf & _
               "						'CARTÃO', " & vbCrLf & _
               "						GETDATE(), " & vbCrLf & _
               "                 'CA', " & vbCrLf & _
               "                 'S') " & vbCrLf & _
               " END " & vbCrLf

        ' Same guarded insert for CC. The extra space before GETDATE() inside the VALUES list
        ' makes no difference to SQL.
        SQL &= " IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'CC') " & vbCrLf & _
               " BEGIN " & vbCrLf & _
               "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
               "						COD_PLANO_CONTAS, " & vbCrLf & _
               "						DSC_PLANO_CONTAS, " & vbCrLf & _
               "						DTA_ULT_ALTERACAO, " & vbCrLf & _
               "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
               "                 FLG_OPERACAO) " & vbCrLf & _
               "						VALUES( " & vbCrLf & _
               "						'CC', " & vbCrLf & _
               "						'CONTA CORRENTE', " & vbCrLf & _
               "						 GETDATE(), " & vbCrLf & _
               "                 'CC', " & vbCrLf & _
               "                 'S') " & vbCrLf & _
               " END " & vbCrLf

        SQL &= " IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'CH') " & vbCrLf & _
               " BEGIN " & vbCrLf & _
               "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
               "						COD_PLANO_CONTAS, " & vbCrLf & _
               "						DSC_PLANO_CONTAS, " & vbCrLf & _
               "						DTA_ULT_ALTERACAO, " & vbCrLf & _
               "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
               "                 FLG_OPERACAO) " & vbCrLf & _
               "						VALUES( " & vbCrLf & _
               "						'CH', " & vbCrLf & _
               "						'CHEQUE', " & vbCrLf & _
               "						GETDATE(), " & vbCrLf & _
               "                 'CH', " & vbCrLf & _
               "                 'S') " & vbCrLf & _
               " END " & vbCrLf

        ' CN uses the same insert shape as the others. Only the description and the repeated code
        ' differ from block to block.
        SQL &= " IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'CN') " & vbCrLf & _
               " BEGIN " & vbCrLf & _
               "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
               "						COD_PLANO_CONTAS, " & vbCrLf & _
               "						DSC_PLANO_CONTAS, " & vbCrLf & _
               "						DTA_ULT_ALTERACAO, " & vbCrLf & _
               "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
               "                 FLG_OPERACAO) " & vbCrLf & _
               "						VALUES( " & vbCrLf & _
               "						'CN', " & vbCrLf & _
               "						'CONVENIO', " & vbCrLf & _
               "						GETDATE(), " & vbCrLf & _
               "                'CN', " & vbCrLf & _
               "                'S') " & vbCrLf & _
               " END " & vbCrLf

        SQL &= " IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'CR') " & vbCrLf & _
               " BEGIN " & vbCrLf & _
               "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
               "						COD_PLANO_CONTAS, " & vbCrLf & _
               "						DSC_PLANO_CONTAS, " & vbCrLf & _
               "						DTA_ULT_ALTERACAO, " & vbCrLf & _
               "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
               "                 FLG_OPERACAO) " & vbCrLf & _
               "						VALUES( " & vbCrLf & _
               "						'CR', " & vbCrLf & _
               "						'CARTÃO TEF', " & vbCrLf & _
               "						GETDATE(), " & vbCrLf & _
               "                 'CR', " & vbCrLf & _
               "                 'S') " & vbCrLf & _
               " END " & vbCrLf

        ' RE follows the same pattern, and TK below is the last insert before the back-fill
        ' section.
        SQL &= " IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'RE') " & vbCrLf & _
               " BEGIN " & vbCrLf & _
               "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
               "						COD_PLANO_CONTAS, " & vbCrLf & _
               "						DSC_PLANO_CONTAS, " & vbCrLf & _
               "						DTA_ULT_ALTERACAO, " & vbCrLf & _
               "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
               "                 FLG_OPERACAO) " & vbCrLf & _
               "						VALUES( " & vbCrLf & _
               "						'RE', " & vbCrLf & _
               "						'CREDIARIO', " & vbCrLf & _
               "						GETDATE(), " & vbCrLf & _
               "                 'RE', " & vbCrLf & _
               "                 'S') " & vbCrLf & _
               " END " & vbCrLf

        SQL &= " IF NOT EXISTS(SELECT COD_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'TK') " & vbCrLf & _
               " BEGIN " & vbCrLf & _
               "		INSERT INTO TB_PLANO_CONTAS ( " & vbCrLf & _
               "						COD_PLANO_CONTAS, " & vbCrLf & _
               "						DSC_PLANO_CONTAS, " & vbCrLf & _
               "						DTA_ULT_ALTERACAO, " & vbCrLf & _
               "                 COD_TIPO_PLANO_CONTAS, " & vbCrLf & _
               "                 FLG_OPERACAO) " & vbCrLf & _
               "						VALUES( " & vbCrLf & _
               "						'TK', " & vbCrLf & _
               "						'OUTROS', " & vbCrLf & _
               "						GETDATE(), " & vbCrLf & _
               "                 'TK', " & vbCrLf & _
               "                 'S') " & vbCrLf & _
               " END " & vbCrLf

        ' Back-fills COD_TIPO_PLANO_CONTAS for rows that already existed with a NULL type, which
        ' the guarded inserts above would skip. The test is NULL both when the row has a NULL type
        ' and when no row matches; in the second case the UPDATE touches zero rows. Because these
        ' updates come after the inserts in the same batch, the rows normally exist by then. Only
        ' IN, IV and PD are back-filled, so other codes with a NULL type stay NULL. The scalar
        ' subquery must return at most one row, or SQL Server raises an error.
        SQL &= " IF (SELECT COD_TIPO_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'IN') IS NULL" & vbCrLf & _
               " BEGIN" & vbCrLf & _
               " 		UPDATE TB_PLANO_CONTAS SET" & vbCrLf & _
               " 		COD_TIPO_PLANO_CONTAS = 'IN'" & vbCrLf & _
               " 		WHERE" & vbCrLf & _
               " 		COD_PLANO_CONTAS = 'IN'" & vbCrLf & _
               " END" & vbCrLf & _
               " " & vbCrLf & _
               " IF (SELECT COD_TIPO_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'IV') IS NULL" & vbCrLf & _
               " BEGIN" & vbCrLf & _
               " 		UPDATE TB_PLANO_CONTAS SET" & vbCrLf & _
               " 		COD_TIPO_PLANO_CONTAS = 'IV'" & vbCrLf & _
               " 		WHERE" & vbCrLf & _
               " 		COD_PLANO_CONTAS = 'IV'" & vbCrLf & _
               " END" & vbCrLf & _
               " " & vbCrLf & _
               " IF (SELECT COD_TIPO_PLANO_CONTAS FROM TB_PLANO_CONTAS WHERE COD_PLANO_CONTAS = 'PD') IS NULL" & vbCrLf & _
               " BEGIN" & vbCrLf & _
               " 		UPDATE TB_PLANO_CONTAS SET" & vbCrLf & _
               " 		COD_TIPO_PLANO_CONTAS = 'PD'" & vbCrLf & _
               " 		WHERE" & vbCrLf & _
               " 		COD_PLANO_CONTAS = 'PD'" & vbCrLf & _
               " END" & vbCrLf

        ' Only text is returned. Nothing reaches the database until the caller executes this
        ' string.
        Return SQL

    End Function


    Public Shared Function Alimenta_Promocao_Basico() As String

        ' If an exception occurs here, the function returns String.Empty instead of propagating
        ' it, so the caller should treat an empty result as nothing to execute.
        Try
            ' DTA_INIVAL comes from CONVERT(VARCHAR, GETDATE(), 112), which is style 112
            ' (yyyymmdd), so it has the same eight-digit shape as the fixed DTA_FIMVAL '99990101'.
            ' That end value is so far ahead that the row stays within its validity range.
            ' PER_INDICE is numeric 0, while every other column is quoted text or GETDATE(). An
            ' existing promotion '0' is never modified by this batch.
            Alimenta_Promocao_Basico = " IF NOT EXISTS(SELECT COD_PROMOCAO FROM TB_PROMOCAO WHERE COD_PROMOCAO = '0') " & vbCrLf &
                                       " BEGIN " & vbCrLf &
                                       "  INSERT INTO TB_PROMOCAO" & vbCrLf &
                                       "    (COD_PROMOCAO," & vbCrLf &
                                       "     DSC_PROMOCAO," & vbCrLf &
                                       "     DTA_INIVAL," & vbCrLf &
                                       "     DTA_FIMVAL,  " & vbCrLf &
                                       "     STATUS_PROMOCAO," & vbCrLf &
                                       "     FLAG_TABELA," & vbCrLf &
                                       "     FLAG_IDENTIFICA," & vbCrLf &
                                       "     FLAG_CRM," & vbCrLf &
                                       "     FLAG_CLI," & vbCrLf &
                                       "     DTA_ULT_ALTERACAO," & vbCrLf &
                                       "     FLAG_PROMOCAO," & vbCrLf &
                                       "     FLAG_SHARE," & vbCrLf &
                                       "     PER_INDICE," & vbCrLf &
                                       "     FLAG_ECOMMERCE) " & vbCrLf &
                                       "   VALUES" & vbCrLf &
                                       "    ('0'," & vbCrLf &
                                       "     'Preço Básico'," & vbCrLf &
                                       "      CONVERT(VARCHAR,GETDATE(),112)," & vbCrLf &
                                       "     '99990101'," & vbCrLf &
                                       "     'A'," & vbCrLf &
                                       "     'T'," & vbCrLf &
                                       "     'N'," & vbCrLf &
                                       "     'T'," & vbCrLf &
                                       "     '1'," & vbCrLf &
                                       "    GETDATE()," & vbCrLf &
                                       "    'D'," & vbCrLf &
                                       "    'L'," & vbCrLf &
                                       "    0," & vbCrLf &
                                       "    'N') " & vbCrLf &
                                       " END " & vbCrLf

            ' The @CODLOJA placeholder is used in both the existence check and the insert, so each
            ' store gets at most one link to promotion '0' per run. The caller must declare or
            ' bind @CODLOJA before executing, or SQL Server rejects the batch. This block comes
            ' after the TB_PROMOCAO insert, so the promotion already exists when the link is
            ' added.
            Alimenta_Promocao_Basico &= "IF NOT EXISTS(SELECT COD_PROMOCAO FROM TB_PROMO_LOJA WHERE COD_PROMOCAO = '0' AND COD_LOJA=@CODLOJA) " & vbCrLf &
                                        " BEGIN " & vbCrLf &
                                        "    INSERT INTO TB_PROMO_LOJA" & vbCrLf &
                                        "       (COD_LOJA," & vbCrLf &
                                        "        COD_PROMOCAO," & vbCrLf &
                                        "        DTA_ULT_ALTERACAO)" & vbCrLf &
                                        "    VALUES" & vbCrLf &
                                        "       (@CODLOJA," & vbCrLf &
                                        "       '0'," & vbCrLf &
                                        "       GETDATE()) " & vbCrLf &
                                        " END " & vbCrLf

        Catch ex As Exception

            ' Failure yields an empty batch rather than partial SQL.
            Alimenta_Promocao_Basico = String.Empty

        End Try

    End Function

    ''' <summary>
    ''' Returns the PBM seeding batch. The first part is hand-written guarded inserts; the second
    ''' part is text rendered by UpdateInsertDefault.StringInsert from the entries collected in
    ''' Lista and appended at the end. There is no Try here, so exceptions from string building or
    ''' StringInsert propagate to the caller, unlike Alimenta_Promocao_Basico, Alimenta_Ramo and
    ''' Alimenta_Regime.
    ''' </summary>
    Public Shared Function Alimenta_PBM() As String

        ' Holds one UpdateInsertDefault per PBM row to generate. Each entry receives its column
        ' and value pairs through AddRegistro before being passed to StringInsert.
        Dim Lista As New List(Of UpdateInsertDefault)

        '(INSERT)U; Inserir o PBM Ultracard
        '(INSERT)C: Inserir PBM Funcionalcard Webservice

        Alimenta_PBM = " IF NOT EXISTS(SELECT COD_PBM FROM TB_PBM WHERE COD_PBM = 'B') " & vbCrLf &
                       " BEGIN " & vbCrLf &
                       " 		INSERT INTO TB_PBM( " & vbCrLf &
                       " 					COD_PBM, " & vbCrLf &
                       " 					DSC_PBM, " & vbCrLf &
                       " 					STATUS_PBM, " & vbCrLf &
                       " 					DTA_ULT_ALTERACAO) " & vbCrLf &
                       " 					VALUES( " & vbCrLf &
                       " 					'B', " & vbCrLf &
                       " 					'CONVENIO WS', " & vbCrLf &
                       " 					'I', " & vbCrLf &
                       " 					GETDATE()) " & vbCrLf &
                       " END " & vbCrLf

        ' The first assignment above creates the string with code 'B', and each later block
        ' appends with &=. Every hand-written PBM row is inserted with STATUS_PBM 'I' and only
        ' when its COD_PBM is absent, so existing rows keep their description and status.
        Alimenta_PBM &= " IF NOT EXISTS(SELECT COD_PBM FROM TB_PBM WHERE COD_PBM = 'E') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        " 		INSERT INTO TB_PBM( " & vbCrLf &
                        " 					COD_PBM, " & vbCrLf &
                        " 					DSC_PBM, " & vbCrLf &
                        " 					STATUS_PBM, " & vbCrLf &
                        " 					DTA_ULT_ALTERACAO) " & vbCrLf &
                        " 					VALUES( " & vbCrLf &
                        " 					'E', " & vbCrLf &
                        " 					'EPHARMA', " & vbCrLf &
                        " 					'I', " & vbCrLf &
                        " 					GETDATE()) " & vbCrLf &
                        " END " & vbCrLf

        Alimenta_PBM &= " IF NOT EXISTS(SELECT COD_PBM FROM TB_PBM WHERE COD_PBM = 'F') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        " 		INSERT INTO TB_PBM( " & vbCrLf &
                        " 					COD_PBM, " & vbCrLf &
                        " 					DSC_PBM, " & vbCrLf &
                        " 					STATUS_PBM, " & vbCrLf &
                        " 					DTA_ULT_ALTERACAO) " & vbCrLf &
                        " 					VALUES( " & vbCrLf &
                        " 					'F', " & vbCrLf &
                        " 					'FARMACIA POPULAR', " & vbCrLf &
                        " 					'I', " & vbCrLf &
                        " 					GETDATE()) " & vbCrLf &
                        " END " & vbCrLf

        Alimenta_PBM &= " IF NOT EXISTS(SELECT COD_PBM FROM TB_PBM WHERE COD_PBM = 'L') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        " 		INSERT INTO TB_PBM( " & vbCrLf &
                        " 					COD_PBM, " & vbCrLf &
                        " 					DSC_PBM, " & vbCrLf &
                        " 					STATUS_PBM, " & vbCrLf &
                        " 					DTA_ULT_ALTERACAO) " & vbCrLf &
                        " 					VALUES( " & vbCrLf &
                        " 					'L', " & vbCrLf &
                        " 					'PHARMALINK', " & vbCrLf &
                        " 					'I', " & vbCrLf &
                        " 					GETDATE()) " & vbCrLf &
                        " END " & vbCrLf

        Alimenta_PBM &= " IF NOT EXISTS(SELECT COD_PBM FROM TB_PBM WHERE COD_PBM = 'N') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        " 		INSERT INTO TB_PBM( " & vbCrLf &
                        " 					COD_PBM, " & vbCrLf &
                        " 					DSC_PBM, " & vbCrLf &
                        " 					STATUS_PBM, " & vbCrLf &
                        " 					DTA_ULT_ALTERACAO) " & vbCrLf &
                        " 					VALUES( " & vbCrLf &
                        " 					'N', " & vbCrLf &
                        " 					'FUNCIONAL CARD', " & vbCrLf &
                        " 					'I', " & vbCrLf &
                        " 					GETDATE()) " & vbCrLf &
                        " END " & vbCrLf

        Alimenta_PBM &= " IF NOT EXISTS(SELECT COD_PBM FROM TB_PBM WHERE COD_PBM = 'S') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        " 		INSERT INTO TB_PBM( " & vbCrLf &
                        " 					COD_PBM, " & vbCrLf &
                        " 					DSC_PBM, " & vbCrLf &
                        " 					STATUS_PBM, " & vbCrLf &
                        " 					DTA_ULT_ALTERACAO) " & vbCrLf &
                        " 					VALUES( " & vbCrLf &
                        " 					'S', " & vbCrLf &
                        " 					'PREVSAUDE', " & vbCrLf &
                        " 					'I', " & vbCrLf &
                        " 					GETDATE()) " & vbCrLf &
                        " END " & vbCrLf

        Alimenta_PBM &= " IF NOT EXISTS(SELECT COD_PBM FROM TB_PBM WHERE COD_PBM = 'T') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        " 		INSERT INTO TB_PBM( " & vbCrLf &
                        " 					COD_PBM, " & vbCrLf &
                        " 					DSC_PBM, " & vbCrLf &
                        " 					STATUS_PBM, " & vbCrLf &
                        " 					DTA_ULT_ALTERACAO) " & vbCrLf &
                        " 					VALUES( " & vbCrLf &
                        " 					'T', " & vbCrLf &
                        " 					'TRANSACTION CENTRE', " & vbCrLf &
                        " 					'I', " & vbCrLf &
                        " 					GETDATE()) " & vbCrLf &
                        " END " & vbCrLf

        Alimenta_PBM &= " IF NOT EXISTS(SELECT COD_PBM FROM TB_PBM WHERE COD_PBM = 'X') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        " 		INSERT INTO TB_PBM( " & vbCrLf &
                        " 					COD_PBM, " & vbCrLf &
                        " 					DSC_PBM, " & vbCrLf &
                        " 					STATUS_PBM, " & vbCrLf &
                        " 					DTA_ULT_ALTERACAO) " & vbCrLf &
                        " 					VALUES( " & vbCrLf &
                        " 					'X', " & vbCrLf &
                        " 					'COMUNIX', " & vbCrLf &
                        " 					'I', " & vbCrLf &
                        " 					GETDATE()) " & vbCrLf &
                        " END " & vbCrLf

        ' COD_PBM '4' is compared and stored as a quoted character literal, the same as the letter
        ' codes.
        Alimenta_PBM &= " IF NOT EXISTS(SELECT COD_PBM FROM TB_PBM WHERE COD_PBM = '4') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        " 		INSERT INTO TB_PBM( " & vbCrLf &
                        " 					COD_PBM, " & vbCrLf &
                        " 					DSC_PBM, " & vbCrLf &
                        " 					STATUS_PBM, " & vbCrLf &
                        " 					DTA_ULT_ALTERACAO) " & vbCrLf &
                        " 					VALUES( " & vbCrLf &
                        " 					'4', " & vbCrLf &
                        " 					'VIDALINK', " & vbCrLf &
                        " 					'I', " & vbCrLf &
                        " 					GETDATE()) " & vbCrLf &
                        " END " & vbCrLf

        ' Lista(Lista.Count - 1) always addresses the entry that was just added. Each group of
        ' AddRegistro calls must therefore come right after its own Lista.Add; adding an entry in
        ' the middle of a group would send the remaining columns to the wrong row.
        Lista.Add(New UpdateInsertDefault)
        ' Only the COD_PBM call passes a third argument. It is built as "COD_PBM = " followed by
        ' the QuotedStr output, which is the same shape as the conditions in the hand-written IF
        ' NOT EXISTS blocks above.
        Lista(Lista.Count - 1).AddRegistro("COD_PBM", Publicas.objSTR.QuotedStr("M", True), "COD_PBM = " & Publicas.objSTR.QuotedStr("M", True))
        ' Values are passed as raw SQL text, so string constants carry their own quotes and
        ' GETDATE() is passed unquoted as an expression.
        Lista(Lista.Count - 1).AddRegistro("DSC_PBM", "'ELLOMAIS'")
        Lista(Lista.Count - 1).AddRegistro("STATUS_PBM", "'I'")
        Lista(Lista.Count - 1).AddRegistro("DTA_ULT_ALTERACAO", "GETDATE()")

        ' Code D follows the same four-column shape as M, again with STATUS_PBM 'I'.
        Lista.Add(New UpdateInsertDefault)
        Lista(Lista.Count - 1).AddRegistro("COD_PBM", Publicas.objSTR.QuotedStr("D", True), "COD_PBM = " & Publicas.objSTR.QuotedStr("D", True))
        Lista(Lista.Count - 1).AddRegistro("DSC_PBM", "'PREVSAUDEWS'")
        Lista(Lista.Count - 1).AddRegistro("STATUS_PBM", "'I'")
        Lista(Lista.Count - 1).AddRegistro("DTA_ULT_ALTERACAO", "GETDATE()")

        ' Code U is built the same way. The comment at the top of the method refers to this entry.
        Lista.Add(New UpdateInsertDefault)
        Lista(Lista.Count - 1).AddRegistro("COD_PBM", Publicas.objSTR.QuotedStr("U", True), "COD_PBM = " & Publicas.objSTR.QuotedStr("U", True))
        Lista(Lista.Count - 1).AddRegistro("DSC_PBM", "'ULTRACARD'")
        Lista(Lista.Count - 1).AddRegistro("STATUS_PBM", "'I'")
        Lista(Lista.Count - 1).AddRegistro("DTA_ULT_ALTERACAO", "GETDATE()")

        ' Code C is the fourth generated entry, with the same column order and status as the other
        ' three.
        Lista.Add(New UpdateInsertDefault)
        Lista(Lista.Count - 1).AddRegistro("COD_PBM", Publicas.objSTR.QuotedStr("C", True), "COD_PBM = " & Publicas.objSTR.QuotedStr("C", True))
        Lista(Lista.Count - 1).AddRegistro("DSC_PBM", "'FUNCIONALCARD WS'")
        Lista(Lista.Count - 1).AddRegistro("STATUS_PBM", "'I'")
        Lista(Lista.Count - 1).AddRegistro("DTA_ULT_ALTERACAO", "GETDATE()")

        ' The generated text for M, D, U and C is appended after the hand-written blocks, so in
        ' the final batch it runs after the inserts for B through '4'.
        Alimenta_PBM &= UpdateInsertDefault.StringInsert("TB_PBM", "", True, Lista)

    End Function

    ''' <summary>
    ''' Returns a batch of ten guarded inserts for TB_RAMO, codes A, C, F, L, M, O, R, T, U and V.
    ''' Each row is created only when its code is missing, and existing rows are never updated.
    ''' </summary>
    Public Shared Function Alimenta_Ramo() As String

        ' Any exception turns the result into String.Empty, which the caller receives in place of
        ' the batch.
        Try
            Alimenta_Ramo = " IF NOT EXISTS(SELECT COD_RAMO FROM TB_RAMO WHERE COD_RAMO = 'A') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		INSERT INTO TB_RAMO(COD_RAMO, DSC_RAMO,DTA_ULT_ALTERACAO) " & vbCrLf &
                            " 					VALUES  " & vbCrLf &
                            " 					('A','ALIMENTOS',GETDATE()) " & vbCrLf &
                            " END " & vbCrLf &
                            "  " & vbCrLf &
                            " IF NOT EXISTS(SELECT COD_RAMO FROM TB_RAMO WHERE COD_RAMO = 'C') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		INSERT INTO TB_RAMO(COD_RAMO, DSC_RAMO,DTA_ULT_ALTERACAO) " & vbCrLf &
                            " 					VALUES  " & vbCrLf &
                            " 					('C','CALÇADOS/ROUPAS/ACES',GETDATE()) " & vbCrLf &
                            " END " & vbCrLf &
                            "  " & vbCrLf &
                            " IF NOT EXISTS(SELECT COD_RAMO FROM TB_RAMO WHERE COD_RAMO = 'F') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		INSERT INTO TB_RAMO(COD_RAMO, DSC_RAMO,DTA_ULT_ALTERACAO) " & vbCrLf &
                            " 					VALUES  " & vbCrLf &
                            " 					('F','FOTOGRAFIA',GETDATE()) " & vbCrLf &
                            " END " & vbCrLf &
                            "  " & vbCrLf &
                            " IF NOT EXISTS(SELECT COD_RAMO FROM TB_RAMO WHERE COD_RAMO = 'L') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		INSERT INTO TB_RAMO(COD_RAMO, DSC_RAMO,DTA_ULT_ALTERACAO) " & vbCrLf &
                            " 					VALUES  " & vbCrLf &
                            " 					('L','PAPELARIA/LIVRARIA',GETDATE()) " & vbCrLf &
                            " END " & vbCrLf &
                            "  " & vbCrLf &
                            " IF NOT EXISTS(SELECT COD_RAMO FROM TB_RAMO WHERE COD_RAMO = 'M') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		INSERT INTO TB_RAMO(COD_RAMO, DSC_RAMO,DTA_ULT_ALTERACAO) " & vbCrLf &
                            " 					VALUES  " & vbCrLf &
                            " 					('M','MEDICAMENTOS',GETDATE()) " & vbCrLf &
                            " END " & vbCrLf &
                            "  " & vbCrLf &
                            " IF NOT EXISTS(SELECT COD_RAMO FROM TB_RAMO WHERE COD_RAMO = 'O') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		INSERT INTO TB_RAMO(COD_RAMO, DSC_RAMO,DTA_ULT_ALTERACAO) " & vbCrLf &
                            " 					VALUES  " & vbCrLf &
                            " 					('O','OUTROS',GETDATE()) " & vbCrLf &
                            " END " & vbCrLf &
                            "  " & vbCrLf &
                            " IF NOT EXISTS(SELECT COD_RAMO FROM TB_RAMO WHERE COD_RAMO = 'R') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		INSERT INTO TB_RAMO(COD_RAMO, DSC_RAMO,DTA_ULT_ALTERACAO) " & vbCrLf &
                            " 					VALUES  " & vbCrLf &
                            " 					('R','RESTAURANTE',GETDATE()) " & vbCrLf &
                            " END " & vbCrLf &
                            "  " & vbCrLf &
                            " IF NOT EXISTS(SELECT COD_RAMO FROM TB_RAMO WHERE COD_RAMO = 'T') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		INSERT INTO TB_RAMO(COD_RAMO, DSC_RAMO,DTA_ULT_ALTERACAO) " & vbCrLf &
                            " 					VALUES  " & vbCrLf &
                            " 					('T','MAT. DE CONSTRUÇÃO',GETDATE()) " & vbCrLf &
                            " END " & vbCrLf &
                            "  " & vbCrLf &
                            " IF NOT EXISTS(SELECT COD_RAMO FROM TB_RAMO WHERE COD_RAMO = 'U') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		INSERT INTO TB_RAMO(COD_RAMO, DSC_RAMO,DTA_ULT_ALTERACAO) " & vbCrLf &
                            " 					VALUES  " & vbCrLf &
                            " 					('U','COMBUSTÍVEIS',GETDATE()) " & vbCrLf &
                            " END " & vbCrLf &
                            "  " & vbCrLf &
                            " IF NOT EXISTS(SELECT COD_RAMO FROM TB_RAMO WHERE COD_RAMO = 'V') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		INSERT INTO TB_RAMO(COD_RAMO, DSC_RAMO,DTA_ULT_ALTERACAO) " & vbCrLf &
                            " 					VALUES  " & vbCrLf &
                            " 					('V','AUTOMOTIVO',GETDATE()) " & vbCrLf &
                            " END " & vbCrLf

        Catch ex As Exception

            ' An empty result means there is no branch seeding to run.
            Alimenta_Ramo = String.Empty

        End Try

    End Function

    ''' <summary>
    ''' Returns the TB_REGIME batch for codes 1, 2 and 3. Codes 1 and 3 are insert-only. Code 2 is
    ''' the only one with an ELSE branch, so every run either inserts it or overwrites its
    ''' description with 'LUCRO PRESUMIDO' and refreshes DTA_ULT_ALTERACAO.
    ''' </summary>
    Public Shared Function Alimenta_Regime() As String

        Try
            ' The ELSE belongs only to the IF for code 2. For example, if row 2 already exists
            ' with some other description, running this batch replaces that description and sets
            ' the date to now, while rows 1 and 3 keep whatever they already hold.
            Alimenta_Regime = " IF NOT EXISTS(SELECT COD_REGIME FROM TB_REGIME WHERE COD_REGIME = '1')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              " 		INSERT INTO TB_REGIME(" & vbCrLf &
                              " 					COD_REGIME, " & vbCrLf &
                              " 					DSC_REGIME," & vbCrLf &
                              " 					DTA_ULT_ALTERACAO)" & vbCrLf &
                              " 					VALUES(" & vbCrLf &
                              " 					'1'," & vbCrLf &
                              " 					'SIMPLES NACIONAL'," & vbCrLf &
                              " 					GETDATE())" & vbCrLf &
                              " END" & vbCrLf &
                              " IF NOT EXISTS(SELECT COD_REGIME FROM TB_REGIME WHERE COD_REGIME = '2')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              " 		INSERT INTO TB_REGIME(" & vbCrLf &
                              " 					COD_REGIME, " & vbCrLf &
                              " 					DSC_REGIME," & vbCrLf &
                              " 					DTA_ULT_ALTERACAO)" & vbCrLf &
                              " 					VALUES(" & vbCrLf &
                              " 					'2'," & vbCrLf &
                              " 					'LUCRO PRESUMIDO'," & vbCrLf &
                              " 					GETDATE())" & vbCrLf &
                              " END" & vbCrLf &
                              " ELSE" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              "     UPDATE TB_REGIME SET" & vbCrLf &
                              "        DSC_REGIME='LUCRO PRESUMIDO'," & vbCrLf &
                              "        DTA_ULT_ALTERACAO=GETDATE()" & vbCrLf &
                              "     WHERE COD_REGIME = '2'" & vbCrLf &
                              " END" & vbCrLf &
                              " IF NOT EXISTS(SELECT COD_REGIME FROM TB_REGIME WHERE COD_REGIME = '3')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              " 		INSERT INTO TB_REGIME(" & vbCrLf &
                              " 					COD_REGIME, " & vbCrLf &
                              " 					DSC_REGIME," & vbCrLf &
                              " 					DTA_ULT_ALTERACAO)" & vbCrLf &
                              " 					VALUES(" & vbCrLf &
                              " 					'3'," & vbCrLf &
                              " 					'LUCRO REAL'," & vbCrLf &
                              " 					GETDATE())" & vbCrLf &
                              " END" & vbCrLf

        Catch ex As Exception

            ' On failure the caller receives an empty string, so no regime rows are inserted or
            ' updated.
            Alimenta_Regime = String.Empty

        End Try

    End Function

End Class
