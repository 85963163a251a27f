' Generates SQL Server DDL scripts as plain strings, one per table, for TB_NFE and TB_NFE_CAD;
' nothing here runs them. Each script creates its table when SYS.TABLES has no row with that name,
' or otherwise adds each expected column that SYS.COLUMNS does not yet list for it. A second block
' then adds the primary key unless SYS.OBJECTS already holds an object with the constraint's name.
' Because every step is guarded by an existence check, the same script can be run again on an
' up-to-date database without changing anything. Both methods are private and shared and read no
' state, so each call builds the text afresh.
Partial Public Class Script

    ''' <summary>
    ''' Returns a single T-SQL text that brings TB_NFE to the shape this code expects. The text is a
    ''' create-or-patch block followed by a primary-key block, and the key block relies on the first
    ''' having run, since it names four columns that only the first guarantees exist.
    ''' </summary>
    Private Shared Function NFE() As String
        Dim vTxtScript As String

        ' On an existing table, each column is checked on its own, so only the missing ones are
        ' added. For example, if only NRO_SERIE is absent, just that ALTER runs and existing rows
        ' receive '' as their series. Adding a NOT NULL column to a table that already has rows
        ' needs a value for those rows, which is what DEFAULT '' supplies for the four key columns
        ' and STS_NFE. COD_USUARIO_SISTEMA stays nullable with no default. DTA_ULT_ALTERACAO gets
        ' GETDATE() as its default in both the create and the alter paths. The table is matched by
        ' name alone, with no schema.
        vTxtScript = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_NFE') " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     " 		CREATE TABLE TB_NFE( NRO_NFE VARCHAR(10) NOT NULL, " & vbNewLine &
                     " 							 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                     " 							 STS_NFE VARCHAR(2) NOT NULL, " & vbNewLine &
                     " 							 NRO_SERIE VARCHAR(3) NOT NULL, " & vbNewLine &
                     " 							 NRO_MODELO VARCHAR(5) NOT NULL, " & vbNewLine &
                     " 							 COD_USUARIO_SISTEMA VARCHAR(5),  " & vbNewLine &
                     " 							 DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE())) " & vbNewLine &
                     " END " & vbNewLine &
                     " ELSE " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_NFE' AND  " & vbNewLine &
                     " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE')) " & vbNewLine &
                     " 	BEGIN " & vbNewLine &
                     " 			ALTER TABLE TB_NFE " & vbNewLine &
                     " 				ADD NRO_NFE VARCHAR(10) NOT NULL DEFAULT '' " & vbNewLine &
                     " 	END " & vbNewLine &
                     " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbNewLine &
                     " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE')) " & vbNewLine &
                     " 	BEGIN " & vbNewLine &
                     " 			ALTER TABLE TB_NFE " & vbNewLine &
                     " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT '' " & vbNewLine &
                     "  " & vbNewLine &
                     " 	END " & vbNewLine &
                     " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_SERIE' AND  " & vbNewLine &
                     " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE')) " & vbNewLine &
                     " 	BEGIN " & vbNewLine &
                     " 			ALTER TABLE TB_NFE " & vbNewLine &
                     " 				ADD NRO_SERIE VARCHAR(3) NOT NULL DEFAULT '' " & vbNewLine &
                     " 	END " & vbNewLine &
                     " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_MODELO' AND  " & vbNewLine &
                     " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE')) " & vbNewLine &
                     " 	BEGIN " & vbNewLine &
                     " 			ALTER TABLE TB_NFE " & vbNewLine &
                     " 				ADD NRO_MODELO VARCHAR(5) NOT NULL DEFAULT '' " & vbNewLine &
                     " 	END " & vbNewLine &
                     " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_NFE' AND  " & vbNewLine &
                     " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE')) " & vbNewLine &
                     " 	BEGIN " & vbNewLine &
                     " 			ALTER TABLE TB_NFE " & vbNewLine &
                     " 				ADD  STS_NFE VARCHAR(2) NOT NULL DEFAULT '' " & vbNewLine &
                     " 	END " & vbNewLine &
                     " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO_SISTEMA' AND  " & vbNewLine &
                     " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE')) " & vbNewLine &
                     " 	BEGIN " & vbNewLine &
                     " 			ALTER TABLE TB_NFE " & vbNewLine &
                     " 				ADD COD_USUARIO_SISTEMA VARCHAR(5) " & vbNewLine &
                     " 	END " & vbNewLine &
                     " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbNewLine &
                     " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE')) " & vbNewLine &
                     " 	BEGIN " & vbNewLine &
                     " 			ALTER TABLE TB_NFE " & vbNewLine &
                     " 				ADD DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE()) " & vbNewLine &
                     " 	END " & vbNewLine &
                     " END " & vbNewLine

        ' The existence test looks only at the object name in SYS.OBJECTS, not at which table owns
        ' it. An object named TB_NFE_PK anywhere in the database therefore skips this step. The
        ' four key columns are NOT NULL in both paths above, as a primary key requires. Adding the
        ' key also requires every existing row to have a distinct
        ' NRO_NFE/COD_LOJA/NRO_SERIE/NRO_MODELO combination, or SQL Server rejects the ALTER.
        vTxtScript += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NFE_PK') " & vbNewLine &
                      " BEGIN " & vbNewLine &
                      " 	ALTER TABLE TB_NFE " & vbNewLine &
                      " 		ADD CONSTRAINT TB_NFE_PK PRIMARY KEY(NRO_NFE, COD_LOJA, NRO_SERIE, NRO_MODELO) " & vbNewLine &
                      " END " & vbNewLine

        ' The caller receives only the text. Running it, and handling any SQL error it raises,
        ' happens elsewhere.
        Return vTxtScript
    End Function

    ''' <summary>
    ''' Builds the matching create-or-patch and primary-key script for TB_NFE_CAD, whose key is the
    ''' single-character COD_NFE. Unlike NFE, the script is assembled inside a Try, so failure
    ''' yields an empty string instead of an exception.
    ''' </summary>
    Private Shared Function NFE_CAD() As String
        Dim vTxtScript As String

        ' Any exception while building the text is swallowed in the Catch. A caller should treat
        ' an empty result as "no script" and not send it to the server.
        Try
            ' The literal tab, ControlChars.Tab and vbTab pieces all insert tab characters that
            ' only indent the generated SQL and do not change its meaning. In this create path
            ' DTA_ULT_ALTERACAO has no DEFAULT, unlike in TB_NFE, so it stays NULL unless
            ' something writes it. COD_NFE is NOT NULL DEFAULT '' so that it can later serve as
            ' the key.
            vTxtScript = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_NFE_CAD')" & vbNewLine &
                     "BEGIN" & vbNewLine &
                     "	" & ControlChars.Tab & "CREATE TABLE TB_NFE_CAD(" & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & "COD_NFE VARCHAR(1) NOT NULL DEFAULT ''," & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & "DSC_NFE VARCHAR(30)," & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & "STATUS_NFE VARCHAR (1)," & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & "DSC_DESCRICAO VARCHAR (30)," & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & "COD_LOJA VARCHAR(10)," & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & "DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                     "END" & vbNewLine

            ' This fragment opens with ELSE and must sit directly after the END that closes the
            ' CREATE branch above. Putting any other statement between the two concatenations
            ' would leave the ELSE without its IF and make the batch invalid. As in NFE, each
            ' column is added only when missing, and only COD_NFE is NOT NULL, with '' filling
            ' existing rows.
            vTxtScript +=
                     "ELSE" & vbNewLine &
                     "BEGIN" & vbNewLine &
                     "	" & ControlChars.Tab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " WHERE NAME = 'COD_NFE' AND " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE_CAD'))" & vbNewLine &
                     "	" & ControlChars.Tab & "BEGIN" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & "   ALTER TABLE TB_NFE_CAD" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "  ADD COD_NFE VARCHAR(1) NOT NULL DEFAULT ''" & vbNewLine &
                     "	" & ControlChars.Tab & "END" & vbNewLine &
                     "	" & ControlChars.Tab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " WHERE NAME = 'DSC_NFE' AND " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE_CAD'))" & vbNewLine &
                     "	" & ControlChars.Tab & "BEGIN" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & "   ALTER TABLE TB_NFE_CAD" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "  ADD DSC_NFE VARCHAR(30)" & vbNewLine &
                     "	" & ControlChars.Tab & "END" & vbNewLine &
                     "	" & ControlChars.Tab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " WHERE NAME = 'STATUS_NFE' AND " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE_CAD'))" & vbNewLine &
                     "	" & ControlChars.Tab & "BEGIN" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & "   ALTER TABLE TB_NFE_CAD" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "  ADD STATUS_NFE VARCHAR (1)" & vbNewLine &
                     "	" & ControlChars.Tab & "END" & vbNewLine &
                     "	" & ControlChars.Tab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " WHERE NAME = 'DSC_DESCRICAO' AND " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE_CAD'))" & vbNewLine &
                     "	" & ControlChars.Tab & "BEGIN" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & "   ALTER TABLE TB_NFE_CAD" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "  ADD DSC_DESCRICAO VARCHAR (30)" & vbNewLine &
                     "	" & ControlChars.Tab & "END" & vbNewLine &
                     "	" & ControlChars.Tab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " WHERE NAME = 'COD_LOJA' AND " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE_CAD'))" & vbNewLine &
                     "	" & ControlChars.Tab & "BEGIN" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & "   ALTER TABLE TB_NFE_CAD" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "  ADD COD_LOJA VARCHAR (10)" & vbNewLine &
                     "	" & ControlChars.Tab & "END" & vbNewLine &
                     "	" & ControlChars.Tab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                     "	" & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & vbTab & ControlChars.Tab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NFE_CAD'))" & vbNewLine &
                     "	" & ControlChars.Tab & "BEGIN" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & "   ALTER TABLE TB_NFE_CAD" & vbNewLine &
                     "	" & ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                     "	" & ControlChars.Tab & "END" & vbNewLine &
                     "END" & vbNewLine

            ' The key covers COD_NFE alone, which holds at most one character, so existing rows
            ' must already differ in that column for the ALTER to succeed. As with TB_NFE_PK, the
            ' guard matches the constraint name anywhere in SYS.OBJECTS.
            vTxtScript +=
                         "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NFE_CAD_PK')" & vbNewLine &
                         "BEGIN" & vbNewLine &
                         "	" & ControlChars.Tab & "ALTER TABLE TB_NFE_CAD" & vbNewLine &
                         "	" & ControlChars.Tab & ControlChars.Tab & "ADD CONSTRAINT TB_NFE_CAD_PK PRIMARY KEY (COD_NFE)" & vbNewLine &
                         "END" & vbNewLine

        Catch ex As Exception
            ' Replacing any partly built text with String.Empty means a caller never receives a
            ' truncated script that could run only some of the steps.
            vTxtScript = String.Empty
        End Try

        ' Returns either the full script text or String.Empty, never Nothing, since every path
        ' assigns vTxtScript before this line.
        Return vTxtScript

    End Function


End Class
