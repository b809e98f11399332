''' <summary>
''' Converts the separator of a delimited text file and imports Outlook Express address book rows
''' into the contact tables through OleDb. ConvertFileDelimiters rejoins records that span several
''' physical lines and writes the result beside the source as a .tmp file. ImportOutlookExpress
''' walks a DataTable row by row. It reads fields through CsvValue, finds or adds country, province,
''' city and street entries through LookupID, and adds each row through InsertRow. All database
''' helpers use SharedState.MainConnection, which ImportOutlookExpress opens before its loop and
''' closes in its Finally, so the helpers expect it to be open already.
''' </summary>
Module CsvUtilities
    ''' <summary>
    ''' Joins physical lines into records, then swaps each strOrgDelimiter found outside double
    ''' quotes for strNewDelimiter. iMaxColumns is the number of delimiters a full record is
    ''' expected to hold. The conversion loop compares one character at a time, so only a
    ''' one-character strOrgDelimiter is swapped. Example: a,"b,c",d with iMaxColumns 3 and ";"
    ''' gives a;"b,c";d. If the file does not exist, nothing is written.
    ''' </summary>
    Public Sub ConvertFileDelimiters(ByVal strFileName As String, ByVal strOrgDelimiter As String, ByVal strNewDelimiter As String, ByVal iMaxColumns As Integer)
        Dim strDir As String
        Dim strFile As String
        Dim srSource As System.IO.StreamReader
        Dim swTemp As System.IO.StreamWriter
        Dim strData As String
        Dim strNextLine As String
        Dim strConverted As String
        Dim iLoop As Integer
        Dim blnQuotes As Boolean
        Dim iColumnCount As Integer
        Dim iNextColumnCount As Integer

        ' The output goes to the source folder as <name>.tmp, and the source file itself is only
        ' read.
        strDir = System.IO.Path.GetDirectoryName(strFileName)
        strFile = System.IO.Path.GetFileNameWithoutExtension(strFileName) & ".tmp"

        If System.IO.File.Exists(strFileName) Then
            srSource = System.IO.File.OpenText(strFileName)
            swTemp = System.IO.File.CreateText(strDir & "\" & strFile)

            Do
                ' strNextLine holds a line already read ahead by the look-ahead loop below, so it
                ' must be used before the reader is asked again. On the first pass it is Nothing,
                ' and Len returns 0.
                If Len(strNextLine) > 0 Then
                    strData = strNextLine
                    strNextLine = ""
                Else
                    strData = srSource.ReadLine
                End If

                ' Nothing from ReadLine means the end of the file, which also ends the outer loop.
                If Not strData Is Nothing Then

                    iColumnCount = Helpers.CountOccurrences(strData, strOrgDelimiter)

                    If Not blnQuotes Then
                        ' Unless a quote is still open from the previous line, keep appending
                        ' following lines, joined with a space, until the delimiter count reaches
                        ' iMaxColumns or the file ends. Quoted delimiters count too.
                        Do Until iColumnCount >= iMaxColumns
                            strNextLine = srSource.ReadLine
                            If strNextLine Is Nothing Then Exit Do
                            strData = strData & " " & strNextLine
                            iColumnCount = Helpers.CountOccurrences(strData, strOrgDelimiter)
                        Loop

                        iNextColumnCount = 0
                        ' Lines with no delimiter at all are also treated as continuation. The first
                        ' line that has one stays in strNextLine for the next pass.
                        Do While iNextColumnCount = 0
                            strNextLine = srSource.ReadLine
                            If strNextLine Is Nothing Then Exit Do
                            iNextColumnCount = Helpers.CountOccurrences(strNextLine, strOrgDelimiter)

                            If iNextColumnCount = 0 Then strData = strData & " " & strNextLine
                        Loop
                    End If

                    ' blnQuotes is not reset between records, so a quote still open at the end of
                    ' one record carries into the next. A quote in the last character of a record
                    ' never opens a quoted run. The quote characters themselves are copied into
                    ' the output.
                    For iLoop = 1 To Len(strData)
                        If Not blnQuotes And Mid(strData, iLoop, 1) = """" Then
                            If iLoop < Len(strData) Then blnQuotes = True
                        ElseIf blnQuotes And Mid(strData, iLoop, 1) = """" Then
                            blnQuotes = False
                        End If

                        ' A delimiter inside quotes is kept as the original character, so "b,c"
                        ' stays one field.
                        If Mid(strData, iLoop, 1) = strOrgDelimiter Then
                            If Not blnQuotes Then
                                strConverted = strConverted & strNewDelimiter
                            Else
                                strConverted = strConverted & strOrgDelimiter
                            End If
                        Else
                            strConverted = strConverted & Mid(strData, iLoop, 1)
                        End If
                    Next iLoop

                    ' A line with exactly iMaxColumns delimiters is always written, even if a quote
                    ' was left open.
                    If iColumnCount = iMaxColumns Then blnQuotes = False

                    ' While a quote is open, strConverted carries over, and the next line is
                    ' appended directly with no separator.
                    If Not blnQuotes Then
                        swTemp.WriteLine(strConverted)
                        strConverted = ""
                    End If
                End If
            Loop Until strData Is Nothing
            ' A quote left open in the last record still leaves that record to be written.
            If Len(strConverted) > 0 Then swTemp.WriteLine(strConverted)

            If Not srSource Is Nothing Then srSource.Close()
            If Not srSource Is Nothing Then swTemp.Close()
        End If
    End Sub

    ''' <summary>
    ''' Splits on single spaces and accepts only two or three tokens whose first token Helpers
    ''' treats as numeric with dashes. Example: "12-3 Main St." returns "Main St." when Helpers
    ''' accepts both words. Any other shape returns Nothing, for which LookupID gives 0.
    ''' </summary>
    Private Function GetStreetName(ByVal strAddress As String) As String
        Dim astrTokens() As String
        Dim nTknCount As Integer
        Dim sName As String
        Dim delim(0) As Char

        delim(0) = " "c
        astrTokens = strAddress.Split(delim) : nTknCount = astrTokens.Length
        If nTknCount = 2 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") Then
                If Helpers.IsValidAlphaString(astrTokens(1), " ") Then sName = astrTokens(1)
            End If
        ElseIf nTknCount = 3 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") Then
                If Helpers.IsValidAlphaString(astrTokens(1), " ") Then sName = astrTokens(1)
                ' The third token is added only when the second was accepted, so a street name
                ' never starts with a suffix alone.
                If Len(sName) > 0 And Helpers.IsValidAlphaString(astrTokens(2), ". ") Then
                    sName = sName & " " & astrTokens(2)
                End If
            End If
        End If
        'return value
        Return sName
    End Function

    ''' <summary>
    ''' Returns the characters of the first token up to its first dash, for example "12" from "12-3
    ''' Main" and "12" from "12 Main". The token checks are the same as in GetStreetName, except
    ''' that with three tokens all of them must pass. Otherwise it returns Nothing.
    ''' </summary>
    Private Function GetNumberBeforeDash(ByVal strAddress As String) As String
        Dim astrTokens() As String
        Dim nTknCount As Integer
        Dim sNumber As String
        Dim i As Integer
        Dim delim(0) As Char

        delim(0) = " "c
        astrTokens = strAddress.Split(delim) : nTknCount = astrTokens.Length
        If nTknCount = 2 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") And Helpers.IsValidAlphaString(astrTokens(1), " ") Then
                For i = 1 To Len(astrTokens(0))
                    If Mid(astrTokens(0), i, 1) = "-" Then Exit For
                    sNumber = sNumber & Mid(astrTokens(0), i, 1)
                Next
            End If
        ElseIf nTknCount = 3 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") And Helpers.IsValidAlphaString(astrTokens(1), " ") And Helpers.IsValidAlphaString(astrTokens(2), ". ") Then
                For i = 1 To Len(astrTokens(0))
                    If Mid(astrTokens(0), i, 1) = "-" Then Exit For
                    sNumber = sNumber & Mid(astrTokens(0), i, 1)
                Next
            End If
        End If
        'return value
        Return sNumber
    End Function

    ''' <summary>
    ''' Returns everything after the first dash of the first token. "12-3 Main" gives "3", and
    ''' "12-3-4 Main" gives "3-4". A token with no dash, or an address that fails the checks, gives
    ''' Nothing.
    ''' </summary>
    Private Function GetNumberAfterDash(ByVal strAddress As String) As String
        Dim astrTokens() As String
        Dim nTknCount As Integer
        Dim sNumber As String
        Dim lx As Integer, i As Integer
        Dim delim(0) As Char

        delim(0) = " "c
        astrTokens = strAddress.Split(delim) : nTknCount = astrTokens.Length
        If nTknCount = 2 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") And Helpers.IsValidAlphaString(astrTokens(1), " ") Then
                For i = 1 To Len(astrTokens(0))
                    If Mid(astrTokens(0), i, 1) = "-" Then
                        For lx = i + 1 To Len(astrTokens(0))
                            sNumber = sNumber & Mid(astrTokens(0), lx, 1)
                        Next
                        Exit For
                    End If
                Next
            End If
        ElseIf nTknCount = 3 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") And Helpers.IsValidAlphaString(astrTokens(1), " ") And Helpers.IsValidAlphaString(astrTokens(2), ". ") Then
                For i = 1 To Len(astrTokens(0))
                    If Mid(astrTokens(0), i, 1) = "-" Then
                        For lx = i + 1 To Len(astrTokens(0))
                            sNumber = sNumber & Mid(astrTokens(0), lx, 1)
                        Next
                        Exit For
                    End If
                Next
            End If
        End If
        'return value
        Return sNumber
    End Function

    ''' <summary>
    ''' Adds one contact per row of an Outlook Express address book export (columns named by its
    ''' header line) with its e-mail address, home address and phone numbers, and returns how many
    ''' contacts were added. A row with no first, last or company name is skipped.
    ''' </summary>
    Public Function ImportOutlookExpress(ByVal dtCSV As DataTable) As Long
        Dim drCSV As DataRow
        Dim lngContact_ID, lngAddress_ID, lngPhoneNumber_ID, lngPhone_ID, lngEmailAddress_ID, lngImported As Long
        Dim lngCountry_ID, lngProvinceState_ID, lngCityTown_ID As Long
        Dim strStreet, strPhone As String

        ' OleDbConnection.Open throws if the connection is already open, and it does so before any
        ' row is read.
        SharedState.MainConnection.Open()
        Try
            For Each drCSV In dtCSV.Rows
                If Len(CsvValue(drCSV, "First Name") & CsvValue(drCSV, "Last Name") & CsvValue(drCSV, "Company")) > 0 Then
                    ' The contact is inserted first with zero links because its child rows need
                    ' its Contact_ID. The real links are written by the UPDATE below.
                    lngContact_ID = InsertRow("Contacts", New String() {"FirstName", "LastName", "BusinessName", "Address_ID", "PhoneNumber_ID", "EmailAddress_ID"}, _
                        New Object() {CsvValue(drCSV, "First Name"), CsvValue(drCSV, "Last Name"), CsvValue(drCSV, "Company"), 0, 0, 0})
                    ' These are reset for each row so that a row without e-mail, address or phone
                    ' does not inherit the keys of the previous contact.
                    lngAddress_ID = 0 : lngPhoneNumber_ID = 0 : lngEmailAddress_ID = 0

                    If Len(CsvValue(drCSV, "E-mail Address")) > 0 Then
                        lngEmailAddress_ID = InsertRow("EmailAddress", New String() {"Contact_ID", "EmailAddress"}, New Object() {lngContact_ID, CsvValue(drCSV, "E-mail Address")})
                    End If

                    strStreet = CsvValue(drCSV, "Home Street")
                    ' An address row is made only when the street, city or postal code is present.
                    ' A country or state alone adds nothing.
                    If Len(strStreet & CsvValue(drCSV, "Home City") & CsvValue(drCSV, "Home Postal Code")) > 0 Then
                        ' The lookups run parent first so that each new child entry is stored with
                        ' its parent key. An empty country gives 0, so a new province is then
                        ' stored with Country_ID 0.
                        lngCountry_ID = LookupID("Country", "Country", CsvValue(drCSV, "Home Country/Region"), "", 0)
                        lngProvinceState_ID = LookupID("ProvinceState", "ProvinceState", CsvValue(drCSV, "Home State"), "Country_ID", lngCountry_ID)
                        lngCityTown_ID = LookupID("CityTown", "CityTown", CsvValue(drCSV, "Home City"), "ProvinceState_ID", lngProvinceState_ID)
                        ' Street number and unit come from the dash in the first token of the
                        ' street, and the street name lookup always uses District_ID 0.
                        lngAddress_ID = InsertRow("Addresses", New String() {"Contact_ID", "StreetNumber", "UnitNumber", "StreetName_ID", "PostalZip", "CityTown_ID", "ProvinceState_ID", "Country_ID", "AddressDesc", "IsMailingAddress"}, _
                            New Object() {lngContact_ID, GetNumberBeforeDash(strStreet), GetNumberAfterDash(strStreet), LookupID("StreetNames", "StreetName", GetStreetName(strStreet), "District_ID", 0), _
                            CsvValue(drCSV, "Home Postal Code"), lngCityTown_ID, lngProvinceState_ID, lngCountry_ID, "Home", True})
                    End If

                    ' Each non-empty phone becomes its own row, described as "Home", "Business" or
                    ' "Mobile". The first one added becomes the contact's PhoneNumber_ID. Example:
                    ' with only business and mobile numbers, the business row is linked.
                    For Each strPhone In New String() {"Home Phone", "Business Phone", "Mobile Phone"}
                        If Len(CsvValue(drCSV, strPhone)) > 0 Then
                            lngPhone_ID = InsertRow("PhoneNumbers", New String() {"Contact_ID", "Address_ID", "PhoneNumber", "PhoneNumberDesc"}, _
                                New Object() {lngContact_ID, 0, CsvValue(drCSV, strPhone), Replace(strPhone, " Phone", "")})
                            If lngPhoneNumber_ID = 0 Then lngPhoneNumber_ID = lngPhone_ID
                        End If
                    Next

                    ' OleDb binds ? placeholders by position, so the AddWithValue calls must stay
                    ' in this order. Their names are not used for matching.
                    Dim cmd As New OleDb.OleDbCommand("UPDATE Contacts SET Address_ID = ?, PhoneNumber_ID = ?, EmailAddress_ID = ? WHERE Contact_ID = ?", SharedState.MainConnection)
                    cmd.Parameters.AddWithValue("@Address_ID", lngAddress_ID)
                    cmd.Parameters.AddWithValue("@PhoneNumber_ID", lngPhoneNumber_ID)
                    cmd.Parameters.AddWithValue("@EmailAddress_ID", lngEmailAddress_ID)
                    cmd.Parameters.AddWithValue("@Contact_ID", lngContact_ID)
                    cmd.ExecuteNonQuery()
                    ' Only rows that passed the name check are counted.
                    lngImported = lngImported + 1
                End If
            Next
        Finally
            ' There is no transaction. If an insert throws partway through, the rows already
            ' inserted stay and the connection is still closed.
            SharedState.MainConnection.Close()
        End Try

        Return lngImported
    End Function

    ''' <summary>
    ''' A field of the export without the quotes that the delimiter conversion keeps.
    ''' </summary>
    Private Function CsvValue(ByVal drCSV As DataRow, ByVal strColumn As String) As String
        ' A missing header column reads as "", so exports lacking some columns still import.
        If Not drCSV.Table.Columns.Contains(strColumn) Then Return ""
        ' VB's & operator turns DBNull into "". Every double quote is removed, including ones
        ' inside the value, before trimming.
        Return Trim(Replace("" & drCSV(strColumn), """", ""))
    End Function

    ''' <summary>
    ''' Inserts a row stamped with the current user, as the contact window's rows are, and returns its
    ''' new key.
    ''' </summary>
    Private Function InsertRow(ByVal strTable As String, ByVal astrColumns() As String, ByVal aobjValues() As Object) As Long
        ' Column names are joined into the SQL text, and the values are bound as parameters.
        ' Example: two columns give StrDup(2, "?") = "??", which Replace turns into "?, ?, ". The
        ' fixed tail then brings this to six placeholders, matching 2 + 4 parameters.
        Dim cmd As New OleDb.OleDbCommand("INSERT INTO " & strTable & " (" & Join(astrColumns, ", ") & ", User_ID, UserGroup_ID, DateTimeStamp, Published) VALUES (" & _
            StrDup(astrColumns.Length, "?").Replace("?", "?, ") & "?, ?, ?, ?)", SharedState.MainConnection)
        Dim i As Integer

        For i = 0 To astrColumns.Length - 1
            cmd.Parameters.AddWithValue("@" & astrColumns(i), aobjValues(i))
        Next
        ' These four are added after the caller's values to match the column order in the SQL:
        ' User_ID, UserGroup_ID, DateTimeStamp, Published.
        cmd.Parameters.AddWithValue("@User_ID", SharedState.BytesCopied)
        cmd.Parameters.AddWithValue("@UserGroup_ID", SharedState.BytesTotal)
        cmd.Parameters.AddWithValue("@DateTimeStamp", Now)
        cmd.Parameters.AddWithValue("@Published", True)
        cmd.ExecuteNonQuery()
        ' @@IDENTITY returns the last autonumber made on this connection, so it must run on the
        ' same open connection right after the insert.
        Return CLng(New OleDb.OleDbCommand("SELECT @@IDENTITY", SharedState.MainConnection).ExecuteScalar())
    End Function

    ''' <summary>
    ''' The key of a lookup entry (a country, province, city or street name), added when it is new.
    ''' An empty name gives 0, no entry.
    ''' </summary>
    Private Function LookupID(ByVal strTable As String, ByVal strNameColumn As String, ByVal strName As String, ByVal strParentColumn As String, ByVal lngParent_ID As Long) As Long
        If Len(strName) = 0 Then Return 0
        ' The key column must be named <name column>_ID, for example Country gives Country_ID. The
        ' match is on the name alone, so a city that already exists under another province returns
        ' that existing key.
        Dim cmd As New OleDb.OleDbCommand("SELECT " & strNameColumn & "_ID FROM " & strTable & " WHERE " & strNameColumn & " = ?", SharedState.MainConnection)
        cmd.Parameters.AddWithValue("@" & strNameColumn, strName)
        Dim objID As Object = cmd.ExecuteScalar()
        ' ExecuteScalar returns Nothing when no row matches, which leads to an insert.
        If Not objID Is Nothing Then Return CLng(objID)
        ' A table with no parent column, such as Country, gets the name alone.
        If Len(strParentColumn) = 0 Then Return InsertRow(strTable, New String() {strNameColumn}, New Object() {strName})
        Return InsertRow(strTable, New String() {strNameColumn, strParentColumn}, New Object() {strName, lngParent_ID})
    End Function
End Module
