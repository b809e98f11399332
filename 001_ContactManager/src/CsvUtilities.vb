Module CsvUtilities
    Public Sub ConvertFileDelimiters(ByVal strFileName As String, ByVal strOrgDelimiter As String, ByVal strNewDelimiter As String, ByVal iMaxColumns As Integer)
        Dim strDir As String
        Dim strFile As String
        Dim tmpFile As System.IO.StreamReader
        Dim tmpFileTemp As System.IO.StreamWriter
        Dim strData As String
        Dim strTemp1 As String
        Dim structValues As String
        Dim iLoop As Integer
        Dim blnQuotes As Boolean
        Dim iColumnCount As Integer
        Dim iNextColumnCount As Integer

        strDir = System.IO.Path.GetDirectoryName(strFileName)
        strFile = System.IO.Path.GetFileNameWithoutExtension(strFileName) & ".tmp"

        If System.IO.File.Exists(strFileName) Then
            tmpFile = System.IO.File.OpenText(strFileName)
            ' The temp file sits beside the source with a .tmp extension, and any existing file of
            ' that name is overwritten.
            tmpFileTemp = System.IO.File.CreateText(strDir & "\" & strFile)

            Do
                ' A line read ahead by the joining loops is used before reading again. An empty
                ' read-ahead line has length zero, so it is skipped.
                If Len(strTemp1) > 0 Then
                    strData = strTemp1
                    strTemp1 = ""
                Else
                    strData = tmpFile.ReadLine
                End If

                If Not strData Is Nothing Then

                    iColumnCount = Helpers.CountOccurrences(strData, ",")

                    If Not blnQuotes Then
                        ' Unless a quote is still open from the previous line, keep appending
                        ' following lines, joined with a space, until the comma count reaches
                        ' iMaxColumns or the file ends. Quoted commas count too.
                        Do Until iColumnCount >= iMaxColumns
                            strTemp1 = tmpFile.ReadLine
                            If strTemp1 Is Nothing Then Exit Do
                            strData = strData & " " & strTemp1
                            iColumnCount = Helpers.CountOccurrences(strData, ",")
                        Loop

                        iNextColumnCount = 0
                        ' Lines with no comma at all are also treated as continuation. The first
                        ' line that has a comma stays in strTemp1 for the next pass.
                        Do While iNextColumnCount = 0
                            strTemp1 = tmpFile.ReadLine
                            If strTemp1 Is Nothing Then Exit Do
                            iNextColumnCount = Helpers.CountOccurrences(strTemp1, ",")

                            If iNextColumnCount = 0 Then strData = strData & " " & strTemp1
                        Loop
                    End If

                    For iLoop = 1 To Len(strData)
                        ' A quote as the last character of the line never opens quoted text. A
                        ' doubled quote opens and then closes again.
                        If Not blnQuotes And Mid(strData, iLoop, 1) = """" Then
                            If iLoop < Len(strData) Then blnQuotes = True
                        ElseIf blnQuotes And Mid(strData, iLoop, 1) = """" Then
                            blnQuotes = False
                        End If

                        ' For a,"b,c" with "|" as the new delimiter and "," as the original, this
                        ' gives a|"b,c". The quote characters are kept.
                        If Mid(strData, iLoop, 1) = "," Then
                            If Not blnQuotes Then
                                structValues = structValues & strNewDelimiter
                            Else
                                structValues = structValues & strOrgDelimiter
                            End If
                        Else
                            structValues = structValues & Mid(strData, iLoop, 1)
                        End If
                    Next iLoop

                    ' A line with exactly iMaxColumns commas is always written, even if a quote
                    ' was left open.
                    If iColumnCount = iMaxColumns Then blnQuotes = False

                    ' While a quote is open, structValues carries over, and the next line is
                    ' appended directly with no separator.
                    If Not blnQuotes Then
                        tmpFileTemp.WriteLine(structValues)
                        structValues = ""
                    End If
                End If
            Loop Until strData Is Nothing

            If Not tmpFile Is Nothing Then tmpFile.Close()
            If Not tmpFile Is Nothing Then tmpFileTemp.Close()
        End If
    End Sub

    ''' <summary>
    ''' Only two or three tokens are handled. For "12 Main St.", if the checks pass, this returns
    ''' "Main St.". Otherwise it returns Nothing.
    ''' </summary>
    Private Function GetStreetName(ByVal strAddress As String) As String
        Dim astrTokens() As String
        Dim nTknCount As Integer
        Dim sName As String
        Dim delim(0) As Char

        delim(0) = " "c
        ' The address is split on single spaces, so a double space adds an empty token and changes
        ' the count.
        astrTokens = strAddress.Split(delim) : nTknCount = astrTokens.Length
        If nTknCount = 2 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") Then
                If Helpers.IsValidAlphaString(astrTokens(1), " ") Then sName = astrTokens(1)
            End If
        ElseIf nTknCount = 3 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") Then
                If Helpers.IsValidAlphaString(astrTokens(1), " ") Then sName = astrTokens(1)
                If Len(sName) > 0 And Helpers.IsValidAlphaString(astrTokens(2), ". ") Then
                    sName = sName & " " & astrTokens(2)
                End If
            End If
        End If
        'return value
        Return sName
    End Function

    ''' <summary>
    ''' For "12-14 Main" this returns "12". With no dash it returns the whole first token.
    ''' </summary>
    Private Function GetNumberBeforeDash(ByVal strAddress As String) As String
        Dim astrTokens() As String
        Dim nTknCount As Integer
        Dim sName As String
        Dim i As Integer
        Dim delim(0) As Char

        delim(0) = " "c
        astrTokens = strAddress.Split(delim) : nTknCount = astrTokens.Length
        If nTknCount = 2 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") And Helpers.IsValidAlphaString(astrTokens(1), " ") Then
                For i = 1 To Len(astrTokens(0))
                    If Mid(astrTokens(0), i, 1) = "-" Then Exit For
                    sName = sName & Mid(astrTokens(0), i, 1)
                Next
            End If
        ElseIf nTknCount = 3 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") And Helpers.IsValidAlphaString(astrTokens(1), " ") And Helpers.IsValidAlphaString(astrTokens(2), ". ") Then
                For i = 1 To Len(astrTokens(0))
                    If Mid(astrTokens(0), i, 1) = "-" Then Exit For
                    sName = sName & Mid(astrTokens(0), i, 1)
                Next
            End If
        End If
        'return value
        Return sName
    End Function

    ''' <summary>
    ''' For "12-14 Main" this returns "14". With no dash it returns Nothing.
    ''' </summary>
    Private Function GetNumberAfterDash(ByVal strAddress As String) As String
        Dim astrTokens() As String
        Dim nTknCount As Integer
        Dim sAddress As String
        Dim lx As Integer, i As Integer
        Dim delim(0) As Char

        delim(0) = " "c
        astrTokens = strAddress.Split(delim) : nTknCount = astrTokens.Length
        If nTknCount = 2 Then
            If Helpers.IsValidNumericString(astrTokens(0), "-") And Helpers.IsValidAlphaString(astrTokens(1), " ") Then
                For i = 1 To Len(astrTokens(0))
                    If Mid(astrTokens(0), i, 1) = "-" Then
                        For lx = i + 1 To Len(astrTokens(0))
                            sAddress = sAddress & Mid(astrTokens(0), lx, 1)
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
                            sAddress = sAddress & Mid(astrTokens(0), lx, 1)
                        Next
                        Exit For
                    End If
                Next
            End If
        End If
        'return value
        Return sAddress
    End Function
End Module
