' Builds one T-SQL batch, as a single string, that seeds the field lines of a fixed set of label
' numbers into TB_ETIQUETA_CAMPOS. The one shared function appends one chunk per label number in
' ascending order. Each chunk inserts a row only when no row with that label number and sequence
' already exists, so the batch can be run again and again without duplicating rows. Most chunks
' also require the label's header row in TB_ETIQUETAS, but the '006', '007' and '008' chunks do
' not. Nothing here runs SQL: the caller receives the text, or an empty string if building it
' threw.
Partial Public Class Script

    ''' <summary>
    ''' Takes no input and reads no shared state, so every call returns the same text. It is made
    ''' only of string literals joined with vbCrLf. When the batch runs against a TB_ETIQUETA_CAMPOS
    ''' that holds no rows for these labels, and every guarded header is present, it inserts at most
    ''' 147 rows. That is the sum of the sequences written per label, from 1 for '045' up to 7 for
    ''' '004'. Existing rows are neither updated nor deleted. DTA_ULT_ALTERACAO comes from GETDATE
    ''' on the server when each INSERT executes, not when this string is built.
    ''' </summary>
    Public Shared Function Alimenta_Etiqueta_Campos() As String

        ' Accumulates the whole batch. It is first set by plain assignment and then grown with +=
        ' once per label chunk, so the chunk order here is the execution order of the SQL. Each
        ' appended chunk ends with vbCrLf. That matters because the next chunk may begin directly
        ' with a keyword, as the '005' and '011' chunks begin with IF. Without a line break or
        ' space in between, END and IF would fuse into one token and the batch would not parse.
        Dim retStrSql As String

        ' Wraps the entire build, so any exception raised while concatenating leaves the function
        ' through the Catch below. The partial text is discarded there, and the caller never
        ' receives a half-built batch. It gets either every chunk or an empty string.
        Try
            ' Chunk for label '001'. The outer IF EXISTS on TB_ETIQUETAS gates everything between
            ' BEGIN and the final END, so without a header row for '001' no field rows are written
            ' for it. Inside are four independent NOT EXISTS checks, one per IDE_SEQFIS from 1 to
            ' 4: product code, product description at both 2 and 3, and sale value. Each check
            ' keys only on the pair NRO_ETIQUETA and IDE_SEQFIS, so an existing row keeps its
            ' DSC_LINHA even if the text differs. Example: with rows for 1 and 2 already stored,
            ' one run inserts only 3 and 4.
            retStrSql = " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '001') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '001' AND IDE_SEQFIS = 1)  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '001', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '001' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '001', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '001' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '001', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '001' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '001', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'VALOR DE VENDA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '002', with the same header guard and four sequences. Here 1 and 2
            ' both carry 'DESCRIÇÃO DO PRODUTO', 3 is the product code and 4 the sale value. The
            ' code line sits at sequence 3 here but at 1 for '001', so the meaning of an
            ' IDE_SEQFIS number belongs to its label, not to the table as a whole. The guard, the
            ' checks and the inserts all use the same quoted literal '002' with its leading zeros.
            ' If the label number is changed, every occurrence inside the chunk has to change
            ' together, or the checks and inserts will disagree.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '002') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '002' AND IDE_SEQFIS =1 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '002', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '002' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '002', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '002' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '002', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '002' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '002', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'VALOR DE VENDA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '003', with three sequences: product code, product description and
            ' sale value. Its highest IDE_SEQFIS is therefore 3, while '001' and '002' reach 4.
            ' Adding a field means adding one more NOT EXISTS / INSERT pair with the next free
            ' sequence inside this BEGIN...END, before the chunk's last END and its vbCrLf. On a
            ' run where the header exists and no '003' rows are stored, three rows are inserted.
            ' Their DTA_ULT_ALTERACAO values come from three separate GETDATE evaluations, one per
            ' INSERT statement, so they need not be identical.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '003') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '003' AND IDE_SEQFIS =1 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '003', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '003' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '003', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '003' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '003', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'VALOR DE VENDA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '004', the longest here with seven sequences. They are store name,
            ' product description, product code at 3, 'CÓDIGO DE BARRA' at both 4 and 5, product
            ' code again at 6, and 'VALOR VENDA' at 7. That text is written without 'DE', unlike
            ' the 'VALOR DE VENDA' used by other labels, and is stored exactly as written. Because
            ' each sequence is checked on its own, a label stored with rows 1 to 5 gains only 6
            ' and 7 on the next run. A label stored with none gains all seven, provided its
            ' TB_ETIQUETAS header exists.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '004') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '004' AND IDE_SEQFIS =1 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '004', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'NOME DA LOJA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '004' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '004', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '004' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '004', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '004' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '004', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'CÓDIGO DE BARRA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '004' AND IDE_SEQFIS =5 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '004', " & vbCrLf & _
" 							    5, " & vbCrLf & _
" 							    'CÓDIGO DE BARRA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '004' AND IDE_SEQFIS =6 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '004', " & vbCrLf & _
" 							    6, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '004' AND IDE_SEQFIS =7 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							   '004', " & vbCrLf & _
" 							   7, " & vbCrLf & _
" 							   'VALOR VENDA', " & vbCrLf & _
" 							   GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '005', with three sequences: product description at 1 and 2, and
            ' product code at 3. Unlike most chunks, this literal starts with IF and no leading
            ' space. It parses only because the previous chunk ended with vbCrLf, which keeps the
            ' earlier END and this IF apart. The tabs and spaces that indent the lines inside the
            ' literal are whitespace to the SQL parser and carry no meaning. They can be changed
            ' freely, as long as at least one separator remains between keywords.
            retStrSql += "IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '005') " & vbCrLf & _
"BEGIN " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '005' AND IDE_SEQFIS =1 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '005', " & vbCrLf & _
"							    1, " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '005' AND IDE_SEQFIS =2 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '005', " & vbCrLf & _
"							    2, " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '005' AND IDE_SEQFIS =3 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '005', " & vbCrLf & _
"							    3, " & vbCrLf & _
"							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"END " & vbCrLf

            ' First of three top-level chunks for label '006', which sets sequence 1 to the
            ' product code. These '006' chunks have no IF EXISTS on TB_ETIQUETAS, so they run
            ' whether or not a header row for '006' exists. The check selects DSC_LINHA instead of
            ' NRO_ETIQUETA. Inside EXISTS the select list is not evaluated, so this changes
            ' nothing; the WHERE on label and sequence alone decides. Each sequence is its own IF
            ' with its own BEGIN...END rather than being nested under one outer block.
            retStrSql += " IF NOT EXISTS(SELECT DSC_LINHA FROM TB_ETIQUETA_CAMPOS " & vbCrLf & _
"							   WHERE NRO_ETIQUETA = '006' AND " & vbCrLf & _
"							   IDE_SEQFIS = 1)" & vbCrLf & _
" BEGIN" & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_ETIQUETA_CAMPOS(" & vbCrLf & _
"					NRO_ETIQUETA," & vbCrLf & _
"					IDE_SEQFIS," & vbCrLf & _
"					DSC_LINHA," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'006'," & vbCrLf & _
"					1," & vbCrLf & _
"					'CÓDIGO DO PRODUTO'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

            ' Sequence 2 of label '006', the product description. It is checked and inserted
            ' independently of the other two '006' chunks. For example, if a run finds '006' rows
            ' for 1 and 3 but not 2, only this chunk's INSERT executes. The result is then the
            ' three rows 1, 2 and 3, with only row 2 carrying a fresh DTA_ULT_ALTERACAO. The blank
            ' line inside BEGIN is whitespace only and has no effect on the statement.
            retStrSql += " IF NOT EXISTS(SELECT DSC_LINHA FROM TB_ETIQUETA_CAMPOS " & vbCrLf & _
"							   WHERE NRO_ETIQUETA = '006' AND " & vbCrLf & _
"							   IDE_SEQFIS = 2)" & vbCrLf & _
" BEGIN" & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_ETIQUETA_CAMPOS(" & vbCrLf & _
"					NRO_ETIQUETA," & vbCrLf & _
"					IDE_SEQFIS," & vbCrLf & _
"					DSC_LINHA," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'006'," & vbCrLf & _
"					2," & vbCrLf & _
"					'DESCRIÇÃO DO PRODUTO'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

            ' Sequence 3 of label '006', the sale value, which closes the '006' layout: code,
            ' description, sale value. That layout matches '003' and '016'. Any further '006'
            ' sequence would be another top-level IF NOT EXISTS / BEGIN / INSERT / END chunk in
            ' this same flat style, appended with += and ending in vbCrLf. Like the two chunks
            ' before it, it has no header guard, so it inserts even for a database without a '006'
            ' header.
            retStrSql += " IF NOT EXISTS(SELECT DSC_LINHA FROM TB_ETIQUETA_CAMPOS " & vbCrLf & _
"							   WHERE NRO_ETIQUETA = '006' AND " & vbCrLf & _
"							   IDE_SEQFIS = 3)" & vbCrLf & _
" BEGIN" & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_ETIQUETA_CAMPOS(" & vbCrLf & _
"					NRO_ETIQUETA," & vbCrLf & _
"					IDE_SEQFIS," & vbCrLf & _
"					DSC_LINHA," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'006'," & vbCrLf & _
"					3," & vbCrLf & _
"					'VALOR DE VENDA'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

            ' First of the unguarded chunks for label '007'. Sequence 1 is the product
            ' description, so '007' puts the description before the code, the reverse of '006'.
            ' Any code that reads these rows by sequence number must follow that per-label order.
            ' The statement shape is the same flat top-level IF as '006': there is no TB_ETIQUETAS
            ' check, and the existence test uses only NRO_ETIQUETA and IDE_SEQFIS.
            retStrSql += " IF NOT EXISTS(SELECT DSC_LINHA FROM TB_ETIQUETA_CAMPOS " & vbCrLf & _
"							   WHERE NRO_ETIQUETA = '007' AND " & vbCrLf & _
"							   IDE_SEQFIS = 1)" & vbCrLf & _
" BEGIN" & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_ETIQUETA_CAMPOS(" & vbCrLf & _
"					NRO_ETIQUETA," & vbCrLf & _
"					IDE_SEQFIS," & vbCrLf & _
"					DSC_LINHA," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'007'," & vbCrLf & _
"					1," & vbCrLf & _
"					'DESCRIÇÃO DO PRODUTO'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

            ' Sequence 2 of label '007', the product code. Because each '007' sequence is a
            ' separate top-level IF, running the batch after only sequence 1 was stored inserts
            ' this row and sequence 3, and leaves sequence 1 untouched. A row already present at
            ' sequence 2 with some other text is kept. This chunk only fills gaps and never
            ' corrects existing text.
            retStrSql += " IF NOT EXISTS(SELECT DSC_LINHA FROM TB_ETIQUETA_CAMPOS " & vbCrLf & _
"							   WHERE NRO_ETIQUETA = '007' AND " & vbCrLf & _
"							   IDE_SEQFIS = 2)" & vbCrLf & _
" BEGIN" & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_ETIQUETA_CAMPOS(" & vbCrLf & _
"					NRO_ETIQUETA," & vbCrLf & _
"					IDE_SEQFIS," & vbCrLf & _
"					DSC_LINHA," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'007'," & vbCrLf & _
"					2," & vbCrLf & _
"					'CÓDIGO DO PRODUTO'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

            ' Sequence 3 of label '007', the sale value. It completes the layout description,
            ' code, sale value, which '008' repeats. On a run where no '007' rows exist, the three
            ' '007' chunks insert three rows in sequence order 1, 2, 3, since the batch executes
            ' chunks in the order they were appended.
            retStrSql += " IF NOT EXISTS(SELECT DSC_LINHA FROM TB_ETIQUETA_CAMPOS " & vbCrLf & _
"							   WHERE NRO_ETIQUETA = '007' AND " & vbCrLf & _
"							   IDE_SEQFIS = 3)" & vbCrLf & _
" BEGIN" & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_ETIQUETA_CAMPOS(" & vbCrLf & _
"					NRO_ETIQUETA," & vbCrLf & _
"					IDE_SEQFIS," & vbCrLf & _
"					DSC_LINHA," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'007'," & vbCrLf & _
"					3," & vbCrLf & _
"					'VALOR DE VENDA'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

            ' First chunk for label '008', again unguarded by TB_ETIQUETAS, writing the product
            ' description at sequence 1. The line with the description literal starts with a space
            ' before its tabs. Inside the SQL string that is only extra whitespace before the
            ' quoted value, and it does not become part of the stored text, which starts at the
            ' opening quote.
            retStrSql += " IF NOT EXISTS(SELECT DSC_LINHA FROM TB_ETIQUETA_CAMPOS " & vbCrLf & _
"							   WHERE NRO_ETIQUETA = '008' AND " & vbCrLf & _
"							   IDE_SEQFIS = 1)" & vbCrLf & _
" BEGIN" & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_ETIQUETA_CAMPOS(" & vbCrLf & _
"					NRO_ETIQUETA," & vbCrLf & _
"					IDE_SEQFIS," & vbCrLf & _
"					DSC_LINHA," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'008'," & vbCrLf & _
"					1," & vbCrLf & _
" 					'DESCRIÇÃO DO PRODUTO'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

            ' Sequence 2 of label '008', the product code. The first literal of this chunk ends at
            ' TB_ETIQUETA_CAMPOS with no trailing space. It still parses because the vbCrLf that
            ' follows separates the table name from WHERE on the next line. Removing that vbCrLf
            ' would glue the two into one identifier and break the batch at run time, not at build
            ' time.
            retStrSql += " IF NOT EXISTS(SELECT DSC_LINHA FROM TB_ETIQUETA_CAMPOS" & vbCrLf & _
"							   WHERE NRO_ETIQUETA = '008' AND " & vbCrLf & _
"							   IDE_SEQFIS = 2)" & vbCrLf & _
" BEGIN" & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_ETIQUETA_CAMPOS(" & vbCrLf & _
"					NRO_ETIQUETA," & vbCrLf & _
"					IDE_SEQFIS," & vbCrLf & _
"					DSC_LINHA," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'008'," & vbCrLf & _
"					2," & vbCrLf & _
"					'CÓDIGO DO PRODUTO'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

            ' Sequence 3 of label '008', the sale value. It ends the flat, unguarded group for
            ' '006', '007' and '008'. From the next chunk on, labels return to the nested form,
            ' where one outer IF EXISTS on the header protects all of that label's sequence
            ' checks.
            retStrSql += " IF NOT EXISTS(SELECT DSC_LINHA FROM TB_ETIQUETA_CAMPOS " & vbCrLf & _
"							   WHERE NRO_ETIQUETA = '008' AND " & vbCrLf & _
"							   IDE_SEQFIS = 3)" & vbCrLf & _
" BEGIN" & vbCrLf & _
" " & vbCrLf & _
"		INSERT INTO TB_ETIQUETA_CAMPOS(" & vbCrLf & _
"					NRO_ETIQUETA," & vbCrLf & _
"					IDE_SEQFIS," & vbCrLf & _
"					DSC_LINHA," & vbCrLf & _
"					DTA_ULT_ALTERACAO)" & vbCrLf & _
"					VALUES(" & vbCrLf & _
"					'008'," & vbCrLf & _
"					3," & vbCrLf & _
"					'VALOR DE VENDA'," & vbCrLf & _
"					GETDATE())" & vbCrLf & _
" END" & vbCrLf

            ' Chunk for label '011', guarded by its header, with four sequences. They are the
            ' product description at 1, 'CÓDIGO DO PRODUTO (13 DÍGITOS)' at 2, the product
            ' description again at 3, and 'PREÇO' at 4. Parentheses and digits inside a
            ' single-quoted literal are plain text to SQL. A description containing an apostrophe
            ' would have to be written with the quote doubled, as '', to stay inside its literal.
            ' Otherwise the string would end early and the batch would fail to parse.
            retStrSql += "IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '011') " & vbCrLf & _
"BEGIN " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '011' AND IDE_SEQFIS =1 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '011', " & vbCrLf & _
"							    1, " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '011' AND IDE_SEQFIS =2 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '011', " & vbCrLf & _
"							    2, " & vbCrLf & _
"							    'CÓDIGO DO PRODUTO (13 DÍGITOS)', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '011' AND IDE_SEQFIS =3 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '011', " & vbCrLf & _
"							    3, " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '011' AND IDE_SEQFIS =4 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '011', " & vbCrLf & _
"							    4, " & vbCrLf & _
"							    'PREÇO', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"END " & vbCrLf

            ' Chunk for label '012', with five sequences: 'DESCRIÇÃO DA LOJA', product code,
            ' product description, 'GRUPO DO PRODUTO', and the product code again at 5. The two
            ' code lines are separate rows with distinct IDE_SEQFIS values, so the per-pair NOT
            ' EXISTS checks treat them independently. Example: a database holding only '012'
            ' sequence 2 gains 1, 3, 4 and 5 on the next run.
            retStrSql += "IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '012') " & vbCrLf & _
"BEGIN " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '012' AND IDE_SEQFIS =1 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '012', " & vbCrLf & _
"							    1, " & vbCrLf & _
"							    'DESCRIÇÃO DA LOJA', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '012' AND IDE_SEQFIS =2 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '012', " & vbCrLf & _
"							    2, " & vbCrLf & _
"							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '012' AND IDE_SEQFIS =3 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '012', " & vbCrLf & _
"							    3, " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '012' AND IDE_SEQFIS =4 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '012', " & vbCrLf & _
"							    4, " & vbCrLf & _
"							    'GRUPO DO PRODUTO', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
"										   WHERE  " & vbCrLf & _
"										   NRO_ETIQUETA = '012' AND IDE_SEQFIS =5 )  " & vbCrLf & _
"		BEGIN " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
"								NRO_ETIQUETA, " & vbCrLf & _
"								IDE_SEQFIS, " & vbCrLf & _
"								DSC_LINHA, " & vbCrLf & _
"								DTA_ULT_ALTERACAO) " & vbCrLf & _
"									VALUES( " & vbCrLf & _
"							    '012', " & vbCrLf & _
"							    5, " & vbCrLf & _
"							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
"							    GETDATE()) " & vbCrLf & _
"			  " & vbCrLf & _
"		END " & vbCrLf & _
"END " & vbCrLf

            ' Chunk for label '013', with three sequences: product code, then the product
            ' description at both 2 and 3. The checks on sequences 1 and 2 are written with
            ' slightly different spacing around the equals sign. Spacing has no effect in SQL, so
            ' both compare IDE_SEQFIS with the number in the same way.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '013') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '013' AND IDE_SEQFIS = 1)  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '013', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '013' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '013', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '013' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '013', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '014', with four sequences: 'NOME DA LOJA', product code, then the
            ' product description at both 3 and 4. If TB_ETIQUETAS has no '014' row, the outer IF
            ' is false. None of the four inner checks is even evaluated, and the chunk contributes
            ' nothing to that run.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '014') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '014' AND IDE_SEQFIS = 1)  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '014', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'NOME DA LOJA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '014' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '014', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '014' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '014', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '014' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '014', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '015', with four sequences: store name, product code, product
            ' description, and 'VALOR VENDA' at 4. That is the same short wording as sequence 7 of
            ' '004'. It differs in text from the 'VALOR DE VENDA' used by most labels, and rows
            ' are stored with exactly the text written here.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '015') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '015' AND IDE_SEQFIS = 1)  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '015', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'NOME DA LOJA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '015' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '015', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '015' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '015', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '015' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '015', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'VALOR VENDA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '016', with three sequences: product code, product description and
            ' sale value. This is the same layout as '003' and as the flat '006' chunks, but
            ' unlike '006' it sits under a header guard. On a fresh run with the header present,
            ' it inserts three rows with IDE_SEQFIS 1, 2 and 3.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '016') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '016' AND IDE_SEQFIS = 1)  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '016', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '016' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '016', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '016' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '016', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'VALOR DE VENDA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '017', with three sequences whose order starts with prices. Sale
            ' value is at 1, 'VALOR DE PROMOÇÃO' at 2 and the product description at 3. No product
            ' code line is written for this label. Example: with only sequence 3 stored, a run
            ' inserts sequences 1 and 2 and leaves the description row as it was.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '017') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '017' AND IDE_SEQFIS = 1)  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '017', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'VALOR DE VENDA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '017' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '017', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'VALOR DE PROMOÇÃO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '017' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '017', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '018', with four sequences: product code, product description, sale
            ' value and 'VALOR DE PROMOÇÃO'. Code and description lead, with both price lines
            ' after them. This is the same text and order later used by '032', '035' and '038'.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '018') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '018' AND IDE_SEQFIS = 1)  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '018', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '018' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '018', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '018' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '018', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'VALOR DE VENDA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '018' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '018', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'VALOR DE PROMOÇÃO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '019', with four sequences: product code, the product description at
            ' both 2 and 3, and the sale value at 4. All four inserts share the quoted '019' and
            ' number their rows 1 to 4 without gaps. A new field for '019' would take IDE_SEQFIS 5
            ' inside this chunk's BEGIN...END.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '019') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '019' AND IDE_SEQFIS =1 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '019', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '019' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '019', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '019' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '019', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '019' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '019', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'VALOR DE VENDA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '020', with five sequences. They are product code, product
            ' description at 2 and 3, 'DE' at 4, and 'POR ' at 5, which keeps its trailing space
            ' inside the quotes. In SQL Server, equality comparisons ignore trailing spaces on
            ' character data, so a later lookup of 'POR' by DSC_LINHA would still match this row.
            ' The NOT EXISTS checks here do not compare DSC_LINHA at all.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '020') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '020' AND IDE_SEQFIS =1 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '020', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '020' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '020', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '020' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '020', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '020' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '020', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'DE', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '020' AND IDE_SEQFIS =5 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '020', " & vbCrLf & _
" 							    5, " & vbCrLf & _
" 							    'POR ', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '021', with three sequences: the product description at 1, the
            ' product code at 2 and 'PREÇO' at 3. The description comes before the code here, as
            ' it does for '007', '008' and '002'. On a run where the header exists but only
            ' sequence 1 is stored, sequences 2 and 3 are added.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '021') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '021' AND IDE_SEQFIS =1 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '021', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '021' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '021', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '021' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '021', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'PREÇO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '030', first of a run of chunks for '030' to '040' that repeat three
            ' layouts. This one, also used by '033', '036' and '039', writes product code, the
            ' product description at 2 and 3, and 'PREÇO DE VENDA' at 4. The sequence-4 check is
            ' indented with spaces instead of a tab. That is whitespace only and still inside the
            ' outer BEGIN...END.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '030') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '030' AND IDE_SEQFIS = 1)  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '030', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '030' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '030', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '030' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '030', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
"      IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '030' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '030', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'PREÇO DE VENDA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '031', the second of the three repeating layouts, also used by
            ' '034', '037' and '040'. It writes 'NOME DA EMPRESA', product code, product
            ' description and 'PREÇO DE VENDA'. Example: a database holding all four rows gets no
            ' inserts from this chunk, because every NOT EXISTS is false. The existing
            ' DTA_ULT_ALTERACAO values stay as they were.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '031') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '031' AND IDE_SEQFIS = 1)  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '031', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'NOME DA EMPRESA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '031' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '031', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '031' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '031', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
"      IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '031' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '031', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'PREÇO DE VENDA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '032', the third repeating layout, also used by '035' and '038'. It
            ' writes product code, product description, sale value and 'VALOR DE PROMOÇÃO', the
            ' same as '018'. The extra trailing spaces inside these literals fall outside the
            ' quoted values, so they change neither the parse nor any stored text.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '032')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '032' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '032',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '032' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '032',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '032' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '032',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'VALOR DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '032' AND IDE_SEQFIS =4 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '032',  " & vbCrLf & _
" 							    4,  " & vbCrLf & _
" 							    'VALOR DE PROMOÇÃO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END  " & vbCrLf

            ' Chunk for label '033', repeating the '030' layout: code, description at 2 and 3, and
            ' 'PREÇO DE VENDA' at 4. The literal opens with a space before IF, while its following
            ' lines start straight with BEGIN or tabs. Either way, the previous chunk's vbCrLf
            ' keeps tokens apart. If '033' has sequences 1 to 3 stored, a run adds only the price
            ' line.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '033')  " & vbCrLf & _
"BEGIN  " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '033' AND IDE_SEQFIS = 1)" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '033',  " & vbCrLf & _
"							    1,  " & vbCrLf & _
"							    'CÓDIGO DO PRODUTO',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '033' AND IDE_SEQFIS =2 )" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '033',  " & vbCrLf & _
"							    2,  " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '033' AND IDE_SEQFIS =3 )" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '033',  " & vbCrLf & _
"							    3,  " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"     IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '033' AND IDE_SEQFIS =4 )" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '033',  " & vbCrLf & _
"							    4,  " & vbCrLf & _
"							    'PREÇO DE VENDA',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"END  " & vbCrLf

            ' Chunk for label '034', repeating the '031' layout: company name, product code,
            ' product description and 'PREÇO DE VENDA'. This chunk ends with END and no trailing
            ' space before vbCrLf. The line break alone separates it from the IF that opens the
            ' '035' chunk.
            retStrSql += "  IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '034')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '034' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '034',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'NOME DA EMPRESA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '034' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '034',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '034' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '034',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
"      IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '034' AND IDE_SEQFIS =4 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '034',  " & vbCrLf & _
" 							    4,  " & vbCrLf & _
" 							    'PREÇO DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END" & vbCrLf

            ' Chunk for label '035', repeating the '032' layout: product code, product
            ' description, sale value, 'VALOR DE PROMOÇÃO'. Example: with the header present and
            ' '035' holding only sequence 4, one run inserts sequences 1, 2 and 3. The existing
            ' promotion row keeps its text and its DTA_ULT_ALTERACAO.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '035')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '035' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '035',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '035' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '035',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '035' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '035',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'VALOR DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '035' AND IDE_SEQFIS =4 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '035',  " & vbCrLf & _
" 							    4,  " & vbCrLf & _
" 							    'VALOR DE PROMOÇÃO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END  " & vbCrLf

            ' Chunk for label '036', the third use of the '030' layout: code, description at 2 and
            ' 3, and 'PREÇO DE VENDA' at 4. The guard reads TB_ETIQUETAS, while the checks and
            ' inserts act on TB_ETIQUETA_CAMPOS. The header row is only tested, never created
            ' here, so this chunk cannot make a '036' header appear.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '036')  " & vbCrLf & _
"BEGIN  " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '036' AND IDE_SEQFIS = 1)" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '036',  " & vbCrLf & _
"							    1,  " & vbCrLf & _
"							    'CÓDIGO DO PRODUTO',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '036' AND IDE_SEQFIS =2 )" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '036',  " & vbCrLf & _
"							    2,  " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '036' AND IDE_SEQFIS =3 )" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '036',  " & vbCrLf & _
"							    3,  " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"     IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '036' AND IDE_SEQFIS =4 )" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '036',  " & vbCrLf & _
"							    4,  " & vbCrLf & _
"							    'PREÇO DE VENDA',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"END  " & vbCrLf

            ' Chunk for label '037', the third use of the '031' layout: company name, product
            ' code, product description and 'PREÇO DE VENDA'. Its four inner IFs are siblings, not
            ' chained with ELSE. Each one is therefore evaluated even when an earlier one found
            ' its row already present.
            retStrSql += "  IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '037')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '037' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '037',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'NOME DA EMPRESA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '037' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '037',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '037' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '037',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
"      IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '037' AND IDE_SEQFIS =4 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '037',  " & vbCrLf & _
" 							    4,  " & vbCrLf & _
" 							    'PREÇO DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END" & vbCrLf

            ' Chunk for label '038', the last use of the '032' layout: code, description, sale
            ' value and 'VALOR DE PROMOÇÃO'. Changing one of these shared layouts means editing
            ' each chunk that repeats it, since every label carries its own literal copy of the
            ' text and sequence numbers.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '038')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '038' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '038',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '038' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '038',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '038' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '038',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'VALOR DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '038' AND IDE_SEQFIS =4 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '038',  " & vbCrLf & _
" 							    4,  " & vbCrLf & _
" 							    'VALOR DE PROMOÇÃO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END  " & vbCrLf

            ' Chunk for label '039', the last use of the '030' layout: code, the description at 2
            ' and 3, and 'PREÇO DE VENDA' at 4. On a run against a database with the '039' header
            ' but no field rows, it inserts four rows numbered 1 to 4.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '039')  " & vbCrLf & _
"BEGIN  " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '039' AND IDE_SEQFIS = 1)" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '039',  " & vbCrLf & _
"							    1,  " & vbCrLf & _
"							    'CÓDIGO DO PRODUTO',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '039' AND IDE_SEQFIS =2 )" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '039',  " & vbCrLf & _
"							    2,  " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '039' AND IDE_SEQFIS =3 )" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '039',  " & vbCrLf & _
"							    3,  " & vbCrLf & _
"							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"     IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
"										   WHERE   " & vbCrLf & _
"										   NRO_ETIQUETA = '039' AND IDE_SEQFIS =4 )" & vbCrLf & _
"		BEGIN  " & vbCrLf & _
"				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
"								NRO_ETIQUETA,  " & vbCrLf & _
"								IDE_SEQFIS,  " & vbCrLf & _
"								DSC_LINHA,  " & vbCrLf & _
"								DTA_ULT_ALTERACAO)  " & vbCrLf & _
"									VALUES(  " & vbCrLf & _
"							    '039',  " & vbCrLf & _
"							    4,  " & vbCrLf & _
"							    'PREÇO DE VENDA',  " & vbCrLf & _
"							    GETDATE())  " & vbCrLf & _
"			   " & vbCrLf & _
"		END  " & vbCrLf & _
"END  " & vbCrLf

            ' Chunk for label '040', the last use of the '031' layout: company name, product code,
            ' product description, 'PREÇO DE VENDA'. It closes the run of repeating layouts for
            ' '030' to '040', and its literal ends with END and vbCrLf like every chunk before it.
            retStrSql += "  IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '040')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '040' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '040',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'NOME DA EMPRESA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '040' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '040',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '040' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '040',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
"      IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '040' AND IDE_SEQFIS =4 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '040',  " & vbCrLf & _
" 							    4,  " & vbCrLf & _
" 							    'PREÇO DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END" & vbCrLf

            ' Chunk for label '041', with three sequences written without accents: 'CODIGO DO
            ' PRODUTO', 'DESCRICAO DO PRODUTO', 'VALOR DE VENDA'. The stored text therefore
            ' differs from the accented forms used by earlier labels. Its BEGIN is indented with
            ' spaces, which does not matter. On a fresh run with the header present, three rows
            ' are inserted.
            retStrSql += "  IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '041')  " & vbCrLf & _
"     BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '041' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '041',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'CODIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '041' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '041',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'DESCRICAO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '041' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '041',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'VALOR DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END" & vbCrLf

            ' Chunk for label '042', identical in layout and unaccented text to '041': code,
            ' description and sale value at sequences 1 to 3. The literal '042' appears once in
            ' the guard, once in each of the three checks and once in each of the three inserts.
            ' All seven occurrences have to agree for the chunk to behave as one label.
            retStrSql += "  IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '042')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '042' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '042',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'CODIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '042' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '042',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'DESCRICAO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '042' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '042',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'VALOR DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END" & vbCrLf

            ' Chunk for label '043', with five sequences in unaccented text. They are 'DESCRICAO
            ' TECNICA DO PRODUTO', sale value, 'UNIDADE DE MEDIDA COMPLEMENTAR', 'CODIGO DO
            ' PRODUTO' and 'DURACAO DO PRODUTO GRUPO'. The technical description leads and the
            ' code comes only at 4, a different order from the code-first labels. Example: holding
            ' rows 1 and 2 only, a run adds 3, 4 and 5.
            retStrSql += "  IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '043')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '043' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '043',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'DESCRICAO TECNICA DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '043' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '043',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'VALOR DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '043' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '043',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'UNIDADE DE MEDIDA COMPLEMENTAR',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '043' AND IDE_SEQFIS =4 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '043',  " & vbCrLf & _
" 							    4,  " & vbCrLf & _
" 							    'CODIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '043' AND IDE_SEQFIS =5 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '043',  " & vbCrLf & _
" 							    5,  " & vbCrLf & _
" 							    'DURACAO DO PRODUTO GRUPO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END" & vbCrLf

            ' Chunk for label '044', sharing its first four sequences with '043': technical
            ' description, sale value, complementary unit and product code. Its sequence 5 is
            ' 'DATA VENCIMENTO' instead of the duration line. Rows are matched by label and
            ' sequence, so an existing '044' sequence 5 with any text is left unchanged.
            retStrSql += "  IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '044')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '044' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '044',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'DESCRICAO TECNICA DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '044' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '044',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'VALOR DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '044' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '044',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'UNIDADE DE MEDIDA COMPLEMENTAR',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '044' AND IDE_SEQFIS =4 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '044',  " & vbCrLf & _
" 							    4,  " & vbCrLf & _
" 							    'CODIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '044' AND IDE_SEQFIS =5 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '044',  " & vbCrLf & _
" 							    5,  " & vbCrLf & _
" 							    'DATA VENCIMENTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END" & vbCrLf

            ' Chunk for label '045', the shortest, with a single sequence, 'INFORMAÇÕES DO
            ' PRODUTO'. That text is accented even though its neighbours '041' to '044' are not.
            ' The literals have no N prefix, so SQL Server converts accented characters through
            ' the code page of the database's collation when storing them.
            retStrSql += "  IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '045')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '045' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '045',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'INFORMAÇÕES DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END" & vbCrLf

            ' Chunk for label '046', with the same first four sequences as '043' and '044':
            ' technical description, sale value, complementary unit and code. Sequence 5 is
            ' 'DURACAO DO PRODUTO', without the word 'GRUPO' used by '043'. On a fresh run with
            ' the header present, it inserts five rows numbered 1 to 5.
            retStrSql += "  IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '046')  " & vbCrLf & _
" BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '046' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '046',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'DESCRICAO TECNICA DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '046' AND IDE_SEQFIS =2 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '046',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'VALOR DE VENDA',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '046' AND IDE_SEQFIS =3 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '046',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'UNIDADE DE MEDIDA COMPLEMENTAR',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '046' AND IDE_SEQFIS =4 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '046',  " & vbCrLf & _
" 							    4,  " & vbCrLf & _
" 							    'CODIGO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '046' AND IDE_SEQFIS =5 )" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '046',  " & vbCrLf & _
" 							    5,  " & vbCrLf & _
" 							    'DURACAO DO PRODUTO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END " & vbCrLf

            ' Chunk for label '047', the only one here whose lines describe a person rather than a
            ' product. They are 'NOME COMPRADOR', 'ENDEREÇO', 'BAIRRO E CIDADE' and 'DOCUMENTO E
            ' UF' at sequences 1 to 4. The mechanism is unchanged: a header guard, then four
            ' independent checks on label and sequence. Example: if only sequence 4 exists,
            ' sequences 1 to 3 are added.
            retStrSql += "  IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '047')  " & vbCrLf & _
"  BEGIN  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '047' AND IDE_SEQFIS = 1)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '047',  " & vbCrLf & _
" 							    1,  " & vbCrLf & _
" 							    'NOME COMPRADOR',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '047' AND IDE_SEQFIS = 2)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '047',  " & vbCrLf & _
" 							    2,  " & vbCrLf & _
" 							    'ENDEREÇO',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '047' AND IDE_SEQFIS = 3)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '047',  " & vbCrLf & _
" 							    3,  " & vbCrLf & _
" 							    'BAIRRO E CIDADE',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS   " & vbCrLf & _
" 										   WHERE   " & vbCrLf & _
" 										   NRO_ETIQUETA = '047' AND IDE_SEQFIS = 4)" & vbCrLf & _
" 		BEGIN  " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS(  " & vbCrLf & _
" 								NRO_ETIQUETA,  " & vbCrLf & _
" 								IDE_SEQFIS,  " & vbCrLf & _
" 								DSC_LINHA,  " & vbCrLf & _
" 								DTA_ULT_ALTERACAO)  " & vbCrLf & _
" 									VALUES(  " & vbCrLf & _
" 							    '047',  " & vbCrLf & _
" 							    4,  " & vbCrLf & _
" 							    'DOCUMENTO E UF',  " & vbCrLf & _
" 							    GETDATE())  " & vbCrLf & _
" 			   " & vbCrLf & _
" 		END  " & vbCrLf & _
" END" & vbCrLf

            ' Chunk for label '048', the last one appended, with five sequences. They are
            ' 'DESCRIÇÃO DA LOJA', the product description at 2 and 3, the product code at 4 and
            ' 'PREÇO' at 5. A new label chunk would be appended after this one with +=, starting
            ' with its own header guard and ending with vbCrLf, still before the Catch.
            retStrSql += " IF EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '048') " & vbCrLf & _
" BEGIN " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '048' AND IDE_SEQFIS =1 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '048', " & vbCrLf & _
" 							    1, " & vbCrLf & _
" 							    'DESCRIÇÃO DA LOJA', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '048' AND IDE_SEQFIS =2 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '048', " & vbCrLf & _
" 							    2, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '048' AND IDE_SEQFIS =3 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '048', " & vbCrLf & _
" 							    3, " & vbCrLf & _
" 							    'DESCRIÇÃO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '048' AND IDE_SEQFIS =4 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '048', " & vbCrLf & _
" 							    4, " & vbCrLf & _
" 							    'CÓDIGO DO PRODUTO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" 		IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETA_CAMPOS  " & vbCrLf & _
" 										   WHERE  " & vbCrLf & _
" 										   NRO_ETIQUETA = '048' AND IDE_SEQFIS =5 )  " & vbCrLf & _
" 		BEGIN " & vbCrLf & _
" 				INSERT INTO TB_ETIQUETA_CAMPOS( " & vbCrLf & _
" 								NRO_ETIQUETA, " & vbCrLf & _
" 								IDE_SEQFIS, " & vbCrLf & _
" 								DSC_LINHA, " & vbCrLf & _
" 								DTA_ULT_ALTERACAO) " & vbCrLf & _
" 									VALUES( " & vbCrLf & _
" 							    '048', " & vbCrLf & _
" 							    5, " & vbCrLf & _
" 							    'PREÇO', " & vbCrLf & _
" 							    GETDATE()) " & vbCrLf & _
" 			  " & vbCrLf & _
" 		END " & vbCrLf & _
" END " & vbCrLf

        Catch ex As Exception
            ' Reached when any statement in the Try throws. The partly built text is replaced by
            ' String.Empty, and nothing about the exception reaches the caller except that empty
            ' result. A successful build is never empty, since every chunk holds literal SQL. An
            ' empty return therefore signals a failed build, not a database that needs no inserts.
            retStrSql = String.Empty
        End Try

        ' Returns the complete batch, or an empty string after a failure. The text uses T-SQL
        ' constructs such as IF EXISTS, BEGIN...END and GETDATE. Every INSERT is guarded by its
        ' own NOT EXISTS, so executing the returned text a second time against the same data
        ' inserts no further rows.
        Return retStrSql

    End Function


End Class
