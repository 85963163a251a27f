Imports System.Text

''' <summary>
''' Holds one column's change settings. The shared methods read different fields, and sNomeNovo
''' serves as the new name, the new type text or the new key column depending on the method.
''' </summary>
Public Class AlterColumnName

    Public Property iIsNull As Short
    Public Property iTamanho As Short
    Public Property sNome As String
    Public Property sNomeChave As String
    Public Property sNomeNovo As String
    Public Property sTipo As String

    ''' <summary>
    ''' Construtor
    ''' </summary>
    ''' <param name="_sNome">Nome Antigo da Coluna</param>
    ''' <param name="_sNomeNovo">Nome Novo da Coluna</param>
    ''' <param name="_sNomeChave">Nome da Chave - caso exista</param>
    ''' <param name="_sTipo">Tipo (C - Caracter)</param>
    Public Sub New(_sNome As String,
                   _sNomeNovo As String,
                   _sNomeChave As String,
                   _sTipo As String,
                   _iTamanho As Short,
                   _iIsNull As Short)

        sNome = _sNome
        sNomeNovo = _sNomeNovo
        sNomeChave = _sNomeChave
        sTipo = _sTipo
        iTamanho = _iTamanho
        iIsNull = _iIsNull

    End Sub

    ''' <summary>
    ''' Constroi Scrit para Alterar Nome de Colunas - Se Já Existir o Novo Nome 
    ''' Verifica se existe, se sim faz drop, caso nao alteara
    ''' </summary>
    ''' <param name="sTabela">Nome da Tabela a ser Tratada</param>
    ''' <param name="oTabela">Objeto Coluna</param>
    ''' <returns>String</returns>
    Public Shared Function AlterarNomeColunaNaChave(sTabela As String, oTabela As List(Of AlterColumnName)) As String

        Dim x_Ret = ""
        Dim x_Sql As New StringBuilder

        Try

            ' A Nothing or empty list, or an empty table name, raises an error. Because it is
            ' thrown inside Try, the catch prefixes it with the method name.
            If oTabela IsNot Nothing AndAlso oTabela.Count > 0 AndAlso Not String.IsNullOrEmpty(sTabela) Then

                sTabela = sTabela.Trim()

                For Each oLnh As AlterColumnName In oTabela

                    ' Every item repeats the table check so each generated block can run on its
                    ' own.
                    x_Sql.AppendLine(" IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = '" & sTabela & "') ")
                    x_Sql.AppendLine(" BEGIN ")

                    x_Sql.AppendLine("    IF ( EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = '" & oLnh.sNome & "' AND ")
                    x_Sql.AppendLine("          OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = '" & sTabela & "')) ) ")
                    x_Sql.AppendLine("    BEGIN ")

                    x_Sql.AppendLine("       IF ( EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = '" & oLnh.sNomeNovo & "' AND ")
                    x_Sql.AppendLine("             OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = '" & sTabela & "')) ) ")
                    x_Sql.AppendLine("       BEGIN ")

                    '-- Nova coluna ja Existe, Dropa a Antiga
                    x_Sql.AppendLine("          ALTER TABLE " & sTabela & " ")
                    ' When the new name already exists the old column is dropped together with its
                    ' data instead of being renamed.
                    x_Sql.AppendLine("             DROP COLUMN " & oLnh.sNome & " ")

                    x_Sql.AppendLine("       END ")
                    x_Sql.AppendLine("       ELSE ")
                    x_Sql.AppendLine("       BEGIN ")

                    ' sp_rename takes the column as 'table.column' and the new name alone.
                    x_Sql.AppendLine("          exec sp_rename '" & sTabela & "." & oLnh.sNome & "', '" & oLnh.sNomeNovo & "', 'COLUMN' ")

                    x_Sql.AppendLine("       END ")
                    x_Sql.AppendLine("    END ")

                    x_Sql.AppendLine(" END ")

                Next
            Else
                Throw New Exception("Verifique Parametros !")
            End If

        Catch ex As Exception

            ' The builder is emptied and the exception rethrown, so callers get either the whole
            ' script or an error, never part of one.
            x_Sql.Clear()
            Throw New Exception("AlterColumnName.AlterarNomeColunaNaChave: " & vbCrLf & ex.Message)

        Finally

            x_Ret = x_Sql.ToString

        End Try

        Return x_Ret

    End Function

    ''' <summary>
    ''' Constroi Scrit para Alterar Tamanho de Campo
    ''' </summary>
    ''' <param name="sTabela">Nome da Tabela a ser Tratada</param>
    ''' <param name="oTabela">Objeto Coluna</param>
    ''' <returns>String</returns>
    Public Shared Function AlterarTamanhoColuna(sTabela As String, oTabela As List(Of AlterColumnName)) As String

        Dim x_Ret = ""
        Dim x_Sql As New StringBuilder

        Try

            If oTabela IsNot Nothing AndAlso oTabela.Count > 0 AndAlso Not String.IsNullOrEmpty(sTabela) Then

                sTabela = sTabela.Trim()

                For Each oLnh As AlterColumnName In oTabela

                    x_Sql.AppendLine(" IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = '" & sTabela & "') ")
                    x_Sql.AppendLine(" BEGIN ")

                    x_Sql.AppendLine("    IF (SELECT MAX_LENGTH FROM SYS.COLUMNS ")
                    x_Sql.AppendLine("       WHERE NAME = '" & oLnh.sNome & "' AND ")
                    ' max_length in sys.columns is in bytes, so iTamanho must be the current
                    ' stored size in bytes. After the ALTER the size no longer matches, so running
                    ' the script again changes nothing.
                    x_Sql.AppendLine("       OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = '" & sTabela & "')) = " & oLnh.iTamanho.ToString())
                    x_Sql.AppendLine("    BEGIN ")

                    ' Here sNomeNovo holds the full new type text, for example "VARCHAR(100)", not
                    ' a column name.
                    x_Sql.AppendLine("       alter table " & sTabela & " " & vbCrLf & "alter column " & oLnh.sNome & " " & oLnh.sNomeNovo & " ")
                    x_Sql.AppendLine("    END ")

                    x_Sql.AppendLine(" END ")

                Next
            Else
                Throw New Exception("Verifique Parametros !")
            End If

        Catch ex As Exception

            x_Sql.Clear()
            Throw New Exception("AlterColumnName.AlterarTamanhoColuna: " & vbCrLf & ex.Message)

        Finally

            x_Ret = x_Sql.ToString

        End Try

        Return x_Ret

    End Function

    ''' <summary>
    ''' Constroi Scrit para Alterar Nome de Colunas - Se Ja Existir o Novo Nome - Não Altera
    ''' </summary>
    ''' <param name="sTabela">Nome da Tabela a ser Tratada</param>
    ''' <param name="oTabela">Objeto Coluna</param>
    ''' <returns>String</returns>
    Public Shared Function StringSQL(sTabela As String, oTabela As List(Of AlterColumnName)) As String

        Dim x_Ret = ""
        Dim x_Sql As New StringBuilder

        Try

            If oTabela IsNot Nothing AndAlso oTabela.Count > 0 AndAlso Not String.IsNullOrEmpty(sTabela) Then

                sTabela = sTabela.Trim()

                For Each oLnh As AlterColumnName In oTabela

                    x_Sql.AppendLine(" IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = '" & sTabela & "') ")
                    x_Sql.AppendLine(" BEGIN ")

                    x_Sql.AppendLine("    IF (SELECT MAX_LENGTH FROM SYS.COLUMNS ")
                    x_Sql.AppendLine("       WHERE NAME = '" & oLnh.sNome & "' AND ")
                    ' The rename runs only when the column still has the expected size and the new
                    ' name is not already taken.
                    x_Sql.AppendLine("       OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = '" & sTabela & "')) = " & oLnh.iTamanho.ToString())
                    x_Sql.AppendLine("    BEGIN ")

                    x_Sql.AppendLine("       IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                     "             WHERE NAME = '" & oLnh.sNomeNovo &
                     "' AND  " & vbCrLf &
                     "             OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = '" & sTabela & "')) " & vbCrLf &
                     "       BEGIN ")

                    x_Sql.AppendLine("       exec sp_rename '" & sTabela & "." & oLnh.sNome & "', '" & oLnh.sNomeNovo & "', 'COLUMN' ")

                    x_Sql.AppendLine("       END ")

                    x_Sql.AppendLine("    END ")

                    x_Sql.AppendLine(" END ")

                Next
            Else
                Throw New Exception("Verifique Parametros !")
            End If

        Catch ex As Exception

            x_Sql.Clear()
            Throw New Exception("AlterColumnName.StringSQL: " & vbCrLf & ex.Message)

        Finally

            x_Ret = x_Sql.ToString

        End Try

        Return x_Ret

    End Function

    ''' <summary>
    ''' Verifica Para Coluna identificao se Existe Chave para ela, Caso a Chave exista e
    ''' a coluna nao for chave, ira drop a Chave
    ''' Valida Se o valor da Chave Informado Já existe, caso Nao ira Adicionar a chave para a Coluna
    ''' </summary>
    ''' <param name="sTabela">Nome da Tabela a ser Tratada</param>
    ''' <param name="oTabela">Objeto Coluna</param>
    ''' <returns>String</returns>
    Public Shared Function StringSQLKey(sTabela As String, oTabela As List(Of AlterColumnName)) As String

        Dim x_Ret = ""
        Dim x_Sql As New StringBuilder

        Try

            If oTabela IsNot Nothing AndAlso oTabela.Count > 0 AndAlso Not String.IsNullOrEmpty(sTabela) Then

                sTabela = sTabela.Trim()

                For Each oLnh As AlterColumnName In oTabela

                    ' The whole block is skipped when no object named sNomeChave exists, so this
                    ' method never creates a missing key.
                    x_Sql.AppendLine(" IF EXISTS(SELECT NAME FROM SYS.OBJECTS " & vbCrLf &
                     "       WHERE NAME = '" & oLnh.sNomeChave & "')")

                    x_Sql.AppendLine(" BEGIN ")

                    ' Type "I" re-creates the key when sNome is not yet part of a primary key; any
                    ' other type re-creates it when sNome already is. Either way the constraint is
                    ' rebuilt on sNomeNovo.
                    If oLnh.sTipo = "I" Then

                        '-- Caso TABELA SEJA IDENTIFICAO

                        '-- Caso tabela seja identificao, Não tera Primary Key (So pode ser uma por tabela, tambem Nao faz sentido)
                        x_Sql.AppendLine("    IF NOT EXISTS(" & vbCrLf &
                     "       SELECT COLUMN_NAME " & vbCrLf &
                     "          FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS, " & vbCrLf &
                     "             INFORMATION_SCHEMA.KEY_COLUMN_USAGE " & vbCrLf &
                     "          WHERE " & vbCrLf &
                     "             INFORMATION_SCHEMA.TABLE_CONSTRAINTS.CONSTRAINT_TYPE = 'PRIMARY KEY' AND " & vbCrLf &
                     "             INFORMATION_SCHEMA.KEY_COLUMN_USAGE.CONSTRAINT_NAME = INFORMATION_SCHEMA.TABLE_CONSTRAINTS.CONSTRAINT_NAME AND " & vbCrLf &
                     "             INFORMATION_SCHEMA.KEY_COLUMN_USAGE.TABLE_NAME = INFORMATION_SCHEMA.TABLE_CONSTRAINTS.TABLE_NAME AND " & vbCrLf &
                     "             INFORMATION_SCHEMA.TABLE_CONSTRAINTS.TABLE_NAME = '" & sTabela & "' AND " & vbCrLf &
                     "             INFORMATION_SCHEMA.KEY_COLUMN_USAGE.COLUMN_NAME = '" & oLnh.sNome & "') ")

                    Else
                        x_Sql.AppendLine("    If EXISTS(" & vbCrLf &
                     "       Select COLUMN_NAME " & vbCrLf &
                     "          FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS, " & vbCrLf &
                     "             INFORMATION_SCHEMA.KEY_COLUMN_USAGE " & vbCrLf &
                     "          WHERE " & vbCrLf &
                     "             INFORMATION_SCHEMA.TABLE_CONSTRAINTS.CONSTRAINT_TYPE = 'PRIMARY KEY' AND " & vbCrLf &
                     "             INFORMATION_SCHEMA.KEY_COLUMN_USAGE.CONSTRAINT_NAME = " & _
                                    "                INFORMATION_SCHEMA.TABLE_CONSTRAINTS.CONSTRAINT_NAME AND " & vbCrLf &
                     "             INFORMATION_SCHEMA.KEY_COLUMN_USAGE.TABLE_NAME = " & _
                                    "                INFORMATION_SCHEMA.TABLE_CONSTRAINTS.TABLE_NAME AND " & vbCrLf &
                     "             INFORMATION_SCHEMA.TABLE_CONSTRAINTS.TABLE_NAME = " & _
                                    "                '" & sTabela & "' AND " & vbCrLf &
                     "             INFORMATION_SCHEMA.KEY_COLUMN_USAGE.COLUMN_NAME = " & _
                                    "                '" & oLnh.sNome & "') ")
                    End If

                    x_Sql.AppendLine("    BEGIN ")

                    ' The DROP must come before the ADD because the key is re-created under the
                    ' same constraint name.
                    x_Sql.AppendLine("       ALTER TABLE " & sTabela & " " & vbCrLf &
                      "          DROP CONSTRAINT " & oLnh.sNomeChave & " " & vbCrLf &
                      "       ALTER TABLE " & sTabela & " " & vbCrLf &
                      "          ADD CONSTRAINT " & oLnh.sNomeChave & " PRIMARY KEY (" & oLnh.sNomeNovo & ") ")

                    x_Sql.AppendLine("    END ")
                    x_Sql.AppendLine(" END ")

                Next
            Else
                Throw New Exception("Verifique Parametros !")
            End If

        Catch ex As Exception

            x_Sql.Clear()
            Throw New Exception("AlterColumnName.StringSQLKey:  " & _
                  "  " & vbCrLf & ex.Message)

        Finally

            x_Ret = x_Sql.ToString

        End Try

        Return x_Ret

    End Function

    ''' <summary>
    ''' Informa Se Campo é Nulo ou Nao (Com Verificao se ja esta como é informado)
    ''' Caso jah esteja, Nao ira Enviar Alter
    ''' </summary>
    ''' <param name="sTabela">Nome da Tabela a ser Tratada</param>
    ''' <param name="oTabela">Objeto Coluna</param>
    ''' <returns>String</returns>
    Public Shared Function StringSQLNull(sTabela As String, oTabela As List(Of AlterColumnName)) As String

        Dim x_Ret = ""
        Dim x_Sql As New StringBuilder


        Try

            If oTabela IsNot Nothing AndAlso oTabela.Count > 0 AndAlso Not String.IsNullOrEmpty(sTabela) Then

                sTabela = sTabela.Trim()

                For Each oLnh As AlterColumnName In oTabela

                    x_Sql.AppendLine(" IF EXISTS(SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                     "       WHERE NAME = '" & oLnh.sNome & "' AND  " & vbCrLf &
                     "       OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = '" & sTabela & "')) ")
                    x_Sql.AppendLine(" BEGIN ")


                    '-- Verifica se Campo Esta Como Deseja
                    x_Sql.AppendLine("    IF EXISTS(SELECT IS_NULLABLE FROM SYS.COLUMNS ")
                    x_Sql.AppendLine("          WHERE ")
                    x_Sql.AppendLine("             NAME = '" & oLnh.sNome & "' AND ")
                    x_Sql.AppendLine("             OBJECT_ID = object_id('" & sTabela & "') AND ")
                    ' is_nullable is 0 or 1. An iIsNull of 1 asks for NULL and any other value
                    ' asks for NOT NULL, so a value other than 0 or 1 always differs and always
                    ' emits the ALTER.
                    x_Sql.AppendLine("             IS_NULLABLE <> " & oLnh.iIsNull & " ) ")

                    x_Sql.AppendLine("    BEGIN ")
                    ' The type is rebuilt from sTipo and iTamanho, for example "VARCHAR" and 50
                    ' give "VARCHAR(50) NOT NULL", so sTipo must be a type that takes a length.
                    x_Sql.AppendLine("       ALTER TABLE " & sTabela & " " & vbCrLf &
                                     "          ALTER COLUMN " & oLnh.sNome & " " & oLnh.sTipo & "(" & oLnh.iTamanho.ToString() & ") " &
                                            If(oLnh.iIsNull = 1, "NULL", "NOT NULL") & " ")
                    x_Sql.AppendLine("    END ")

                    x_Sql.AppendLine(" END ")

                Next
            Else
                Throw New Exception("Verifique Parametros !")
            End If

        Catch ex As Exception

            x_Sql.Clear()
            Throw New Exception("AlterColumnName.StringSQLNull: " & vbCrLf & ex.Message)

        Finally

            x_Ret = x_Sql.ToString

        End Try

        Return x_Ret

    End Function

    ''' <summary>
    ''' Verifica Somente para o Campo de Identificao
    ''' Se a Coluna Definida como Identificao tem Chave, caso tenha, ira Dropar a Chave
    ''' Caso Nao tenha, ira Adicionar chave para coluna
    ''' </summary>
    ''' <param name="sTabela">Nome da Tabela a ser Tratada</param>
    ''' <param name="oTabela">Objeto Coluna</param>
    ''' <returns>String</returns>
    Public Shared Function VerificarChave(sTabela As String, oTabela As List(Of AlterColumnName)) As String

        Dim x_Ret = ""
        Dim x_Sql As New StringBuilder

        Try

            If oTabela IsNot Nothing AndAlso oTabela.Count > 0 AndAlso Not String.IsNullOrEmpty(sTabela) Then

                sTabela = sTabela.Trim()

                For Each oLnh As AlterColumnName In oTabela

                    ' Type "I" adds a primary key on sNome when the constraint name is free; any
                    ' other type drops an existing constraint with that name. Both branches share
                    ' the END written below.
                    If oLnh.sTipo = "I" Then

                        '-- NAO POSSUI CHAVE
                        x_Sql.AppendLine(" IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS " & vbCrLf &
                                     "       WHERE NAME = '" & oLnh.sNomeChave & "')")

                        x_Sql.AppendLine(" BEGIN ")

                        x_Sql.AppendLine("    ALTER TABLE " & sTabela & " " & vbCrLf &
                                         "       ADD CONSTRAINT " & oLnh.sNomeChave & " PRIMARY KEY (" & oLnh.sNome & ") ")
                    Else

                        '-- POSSUI CHAVE
                        x_Sql.AppendLine(" IF EXISTS(SELECT NAME FROM SYS.OBJECTS " & vbCrLf &
                     "       WHERE NAME = '" & oLnh.sNomeChave & "')")

                        x_Sql.AppendLine(" BEGIN ")
                        x_Sql.AppendLine("    ALTER TABLE " & sTabela & " " & vbCrLf &
                                     "       DROP CONSTRAINT " & oLnh.sNomeChave & " ")
                    End If

                    x_Sql.AppendLine(" END ")

                Next
            Else
                Throw New Exception("Verifique Parametros !")
            End If

        Catch ex As Exception

            x_Sql.Clear()
            Throw New Exception("AlterColumnName.VerificarChave:  " & _
                  "  " & vbCrLf & ex.Message)

        Finally

            x_Ret = x_Sql.ToString

        End Try

        Return x_Ret

    End Function

End Class

''' <summary>
''' Classe de Verificao Create Table
''' </summary>
Public Class CreateTableDefault

    ''' <summary>
    ''' sTipo is copied into CREATE TABLE and ALTER TABLE ADD as written, for example "INT NOT
    ''' NULL", so it must be a complete column definition.
    ''' </summary>
    Public Property sNome As String
    Public Property sTipo As String

    ''' <summary>
    ''' Construtor
    ''' </summary>
    ''' <param name="_sNome">Nome do Campo</param>
    ''' <param name="_sTipo">Tipo Forma de Criar</param>
    Public Sub New(_sNome As String, _sTipo As String)
        sNome = _sNome
        sTipo = _sTipo
    End Sub

    ''' <summary>
    ''' Constroi o Script para Criar a Tabela ou Adicionar as Colunas que Faltam
    ''' </summary>
    ''' <param name="sTabela">Tabela a ser Tratada</param>
    ''' <param name="sKey">Chave da Tabela</param>
    ''' <param name="oTabela">Classe de Dados</param>
    ''' <returns>String</returns>
    Public Shared Function StringCreate(sTabela As String, sKey As String, oTabela As List(Of CreateTableDefault)) As String

        Dim x_Ret = ""
        Dim x_Sql As New StringBuilder
        Dim x_Alter As New StringBuilder

        Try

            If oTabela IsNot Nothing AndAlso oTabela.Count > 0 AndAlso Not String.IsNullOrEmpty(sTabela) Then

                ' Only this method upper-cases the table name. The created table, the sys.tables
                ' checks and the "_PK" constraint name all use that upper-case form, for example
                ' "clientes" becomes "CLIENTES" and "CLIENTES_PK"; the other methods only trim.
                sTabela = sTabela.Trim().ToUpper()

                x_Sql.AppendLine(" IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = '" & sTabela & "') ")
                x_Sql.AppendLine(" BEGIN ")
                x_Sql.AppendLine("    CREATE TABLE " & sTabela)
                x_Sql.AppendLine("       ( ")
                ' The ELSE branch is collected separately and appended right after the CREATE
                ' block's END. This gives IF NOT EXISTS … CREATE … END ELSE BEGIN
                ' add-missing-columns END, so a new table is never also altered.
                x_Alter.AppendLine(" ELSE BEGIN ")

                For Each oLin As CreateTableDefault In oTabela
                    x_Sql.Append("          " & oLin.sNome & " " & oLin.sTipo)
                    x_Sql.AppendLine(", ")

                    x_Alter.AppendLine("    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS ")
                    x_Alter.AppendLine("       WHERE NAME = '" & oLin.sNome & "' AND ")
                    x_Alter.AppendLine("       OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = '" & sTabela & "')) ")
                    x_Alter.AppendLine("    BEGIN ")

                    x_Alter.AppendLine("       ALTER TABLE " & sTabela & " ")
                    x_Alter.AppendLine("          ADD " & oLin.sNome & " " & oLin.sTipo & " ")
                    x_Alter.AppendLine("    END ")
                Next
                ' Each column line ends with ", " plus the line break from AppendLine
                ' (Environment.NewLine: "\r\n" on Windows, "\n" under Mono), so removing 2
                ' characters just before that break drops only the last comma and space. For
                ' example "NOME VARCHAR(50), \r\n" becomes "NOME VARCHAR(50)\r\n".
                x_Sql.Remove(x_Sql.Length() - Environment.NewLine.Length - 2, 2)

                x_Sql.AppendLine("       ) ")
                x_Sql.AppendLine(" END ")

                x_Alter.AppendLine(" END ")

                ' Must come directly after the END above, or the ELSE has no IF to attach to.
                x_Sql.AppendLine(x_Alter.ToString())

                If Not String.IsNullOrEmpty(sKey) Then
                    sKey = sKey.Trim()
                    ' The key is added after both branches and only when no object named
                    ' <TABLE>_PK exists, so reruns do not add it twice.
                    x_Sql.AppendLine(" IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = '" & sTabela & "_PK') ")
                    x_Sql.AppendLine(" BEGIN ")
                    x_Sql.AppendLine("    ALTER TABLE " & sTabela & " ")
                    x_Sql.AppendLine("       ADD CONSTRAINT " & sTabela & "_PK PRIMARY KEY (" & sKey & ") ")
                    x_Sql.AppendLine(" END ")
                End If
            Else
                Throw New Exception("Verifique Parametros !")
            End If

        Catch ex As Exception

            x_Sql.Clear()
            Throw New Exception("CreateTableDefault.StringCreate: " & vbCrLf & ex.Message)

        Finally

            x_Ret = x_Sql.ToString

        End Try

        Return x_Ret

    End Function

End Class

''' <summary>
''' Classe de Verificao Drop Colunas Changelog
''' </summary>
Public Class DropColumnDefault

    Public Property sNome As String

    ''' <summary>
    ''' Construtor
    ''' </summary>
    ''' <param name="_sNome">Nome do Campo</param>
    Public Sub New(_sNome As String)
        sNome = _sNome
    End Sub

    ''' <summary>
    ''' Constroi o Script de Drop de Colunas Default
    ''' </summary>
    ''' <param name="sTabela">Tabela a ser Tratada</param>
    ''' <param name="oTabela">Classe de Dados</param>
    ''' <returns>String</returns>
    Public Shared Function StringSQL(sTabela As String, oTabela As List(Of DropColumnDefault)) As String

        Dim x_Ret = ""
        Dim x_Sql As New StringBuilder

        Try

            If oTabela IsNot Nothing AndAlso oTabela.Count > 0 AndAlso Not String.IsNullOrEmpty(sTabela) Then

                sTabela = sTabela.Trim()

                ' A single table check wraps all columns; columns that do not exist are skipped,
                ' so the script can be rerun.
                x_Sql.AppendLine(" IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = '" & sTabela & "') ")
                x_Sql.AppendLine(" BEGIN ")

                For Each oLin As DropColumnDefault In oTabela

                    x_Sql.AppendLine("    IF EXISTS(SELECT NAME FROM SYS.COLUMNS ")
                    x_Sql.AppendLine("       WHERE NAME = '" & oLin.sNome & "' AND ")
                    x_Sql.AppendLine("       OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = '" & sTabela & "')) ")
                    x_Sql.AppendLine("    BEGIN ")

                    x_Sql.AppendLine("       ALTER TABLE " & sTabela & " ")
                    x_Sql.AppendLine("          DROP COLUMN " & oLin.sNome & " ")

                    x_Sql.AppendLine("    END ")
                Next

                x_Sql.AppendLine(" END ")

            Else
                Throw New Exception("Verifique Parametros !")
            End If

        Catch ex As Exception

            x_Sql.Clear()
            Throw New Exception("DropColumnDefault.StringSQL: " & vbCrLf & ex.Message)

        Finally

            x_Ret = x_Sql.ToString

        End Try

        Return x_Ret

    End Function

End Class

''' <summary>
''' Classe Drop Table
''' </summary>
Public Class DropTable

    Public Property bIfEmpty As Boolean
    Public Property sNome As String

    ''' <summary>
    ''' Construtor
    ''' </summary>
    ''' <param name="_sNome">Nome do Campo</param>
    ''' <param name="_bIfEmpty">Se Deseja Validar Se Campo Esta Vazio Primeiro</param>
    Public Sub New(_sNome As String, _bIfEmpty As Boolean)
        sNome = _sNome
        bIfEmpty = _bIfEmpty
    End Sub

    ''' <summary>
    ''' Constroi Script de Drop de Tabelas
    ''' </summary>
    ''' <param name="oTabela">Classe de Dados</param>
    ''' <returns>String</returns>
    Public Shared Function StringSQL(oTabela As List(Of DropTable)) As String

        Dim x_Ret = ""
        Dim x_Sql As New StringBuilder

        Try

            If oTabela IsNot Nothing AndAlso oTabela.Count > 0 Then

                For Each oLin As DropTable In oTabela

                    ' In Visual Basic Nothing compares equal to String.Empty, so items with no
                    ' name are skipped silently. A list holding only such items returns an empty
                    ' script, not an error.
                    If oLin.sNome <> String.Empty Then
                        ' Trims the caller's own object, not a copy.
                        oLin.sNome = oLin.sNome.Trim()

                        x_Sql.AppendLine(" if exists(select name from sys.tables where name = '" & oLin.sNome & "') ")
                        x_Sql.AppendLine(" begin ")

                        ' The inner BEGIN and its END below are both written only when bIfEmpty is
                        ' True, so the two checks must stay in step.
                        If oLin.bIfEmpty Then
                            ' count(1) is never negative, so "<= 0" means the table has no rows;
                            ' tables that have rows are left in place.
                            x_Sql.AppendLine("    if (select count(1) from " & oLin.sNome & ") <= 0 ")
                            x_Sql.AppendLine("    begin ")
                        End If

                        x_Sql.AppendLine("       drop table " & oLin.sNome)

                        If oLin.bIfEmpty Then
                            x_Sql.AppendLine("    end ")
                        End If

                        x_Sql.AppendLine(" end ")
                    End If

                Next
            Else
                Throw New Exception("Verifique Parametros !")
            End If

        Catch ex As Exception

            x_Sql.Clear()
            Throw New Exception("DropTable.StringSQL: " & vbCrLf & ex.Message)

        Finally

            x_Ret = x_Sql.ToString

        End Try

        Return x_Ret

    End Function

End Class

''' <summary>
''' Classe de Verificao Insert Update
''' </summary>
Public Class UpdateInsertDefault

    ''' <summary>
    ''' Private, but the shared StringInsert reads it directly because it belongs to the same class.
    ''' </summary>
    Private Property _oRegistro As List(Of CamposValores)

    ''' <summary>
    ''' Construtor
    ''' </summary>
    Public Sub New()
        _oRegistro = New List(Of CamposValores)
    End Sub

    ''' <summary>
    ''' Para Montagem do Objeto a ser Tratado
    ''' É Validado Se Não Existe Nenhum Registro
    ''' </summary>
    ''' <param name="psNome">Nome da Coluna</param>
    ''' <param name="psConteudo">Conteudo</param>
    Public Sub AddRegistro(psNome As String, psConteudo As String)
        ' Fields are written in the order they are added, which also decides which field's
        ' condition is used per record.
        _oRegistro.Add(New CamposValores(psNome, psConteudo))
    End Sub

    ''' <summary>
    ''' Para Montagem do Objeto a ser Tratado
    ''' É Validado O Valor Informado como Condicao do Registro
    ''' </summary>
    ''' <param name="psNome">Nome da Coluna</param>
    ''' <param name="psConteudo">Conteudo</param>
    ''' <param name="psCondicaoRegistro">Condicao do Registro</param>
    Public Sub AddRegistro(psNome As String, psConteudo As String, psCondicaoRegistro As String)
        _oRegistro.Add(New CamposValores(psNome, psConteudo, psCondicaoRegistro))
    End Sub

    ''' <summary>
    ''' Constroi o Script de Insert
    ''' </summary>
    ''' <param name="sTabela">Tabela a ser Tratada</param>
    ''' <param name="sCondicao">Condição Estática</param>
    ''' <param name="bCondicaoPorRegistro">Condição Por Registro (True = Condicao a Ser feita por registro; False = Condição a ser feita uma unica vez)</param>
    ''' <param name="oRegistros">Objeto com Registro Informado</param>
    ''' <returns>String</returns>
    Public Shared Function StringInsert(sTabela As String, sCondicao As String, _
                                        bCondicaoPorRegistro As Boolean, oRegistros As List(Of UpdateInsertDefault)) As String

        ' This method has no Try block and no parameter check. A Nothing list fails at the loop
        ' with a plain exception, without the class-name prefix the other methods add.
        Dim x_Sql As New StringBuilder

        ' One count check guards the whole batch when bCondicaoPorRegistro is False; with no
        ' sCondicao, rows are inserted only into a completely empty table.
        If Not bCondicaoPorRegistro Then
            If String.IsNullOrEmpty(sCondicao) Then
                x_Sql.AppendLine(" IF (SELECT COUNT(*) FROM " & sTabela & ") = 0 ")
            Else
                x_Sql.AppendLine(" IF (SELECT COUNT(*) FROM " & sTabela & " WHERE " & sCondicao & ") = 0 ")
            End If
        End If

        If Not bCondicaoPorRegistro Then
            x_Sql.AppendLine(" BEGIN ")
        End If

        For Each oLnh As UpdateInsertDefault In oRegistros

            If bCondicaoPorRegistro Then
                ' Per-record mode takes the condition only from the record's first field. A record
                ' with no fields throws here, and a first field added without a condition leaves
                ' an empty WHERE.
                x_Sql.AppendLine(" IF NOT EXISTS(SELECT TOP 1 1 FROM " & sTabela & " WHERE " & oLnh._oRegistro(0).sCondicaoRegistro & ") ")
                x_Sql.AppendLine(" BEGIN ")
            End If

            x_Sql.AppendLine("    INSERT INTO " & sTabela & " ")
            x_Sql.AppendLine("       ( ")

            x_Sql.Append("          ")

            For Each oCmps As CamposValores In oLnh._oRegistro
                x_Sql.Append(oCmps.sNome & ", ")
            Next
            ' Removes the trailing ", " written after the last column name; Append adds no line
            ' break here, so only 2 characters are cut.
            x_Sql.Remove(x_Sql.Length - 2, 2)
            x_Sql.AppendLine()
            x_Sql.AppendLine("       ) ")
            x_Sql.AppendLine("       VALUES ")
            x_Sql.AppendLine("       ( ")

            x_Sql.Append("          ")

            For Each oCmps As CamposValores In oLnh._oRegistro
                ' Values are inserted as written, so text values must already carry their SQL
                ' quotes, for example "'ABC'" or "0".
                x_Sql.Append(oCmps.sConteudo & ", ")
            Next
            x_Sql.Remove(x_Sql.Length - 2, 2)
            x_Sql.AppendLine()

            x_Sql.AppendLine("       ) ")

            If bCondicaoPorRegistro Then
                x_Sql.AppendLine(" END ")
            End If

        Next

        If Not bCondicaoPorRegistro Then
            x_Sql.AppendLine(" END ")
        End If

        Return x_Sql.ToString

    End Function

End Class

''' <summary>
''' Classe Campos Valores
''' </summary>
Public Class CamposValores

    Public Property sNome As String
    Public Property sConteudo As String
    Public Property sCondicaoRegistro As String

    ''' <summary>
    ''' Construtor
    ''' </summary>
    ''' <param name="psNome">Nome do Campo</param>
    ''' <param name="psConteudo">Valor a Ser Amarzenado</param>
    Public Sub New(psNome As String, psConteudo As String)
        sNome = psNome
        sConteudo = psConteudo
        ' An empty condition is fine in batch mode; in per-record mode the first field must come
        ' from the three-argument overload.
        sCondicaoRegistro = ""
    End Sub

    ''' <summary>
    ''' Construtor
    ''' </summary>
    ''' <param name="psNome">Nome do Campo</param>
    ''' <param name="psConteudo">Valor a Ser Amarzenado</param>
    ''' <param name="psCondicaoRegistro">Condicao do Registro</param>
    Public Sub New(psNome As String, psConteudo As String, psCondicaoRegistro As String)
        sNome = psNome
        sConteudo = psConteudo
        sCondicaoRegistro = psCondicaoRegistro
    End Sub

End Class
