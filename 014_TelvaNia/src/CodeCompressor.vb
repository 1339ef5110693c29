' Turns text into token sequences and encodes each sequence as path digits packed into
' base64-style characters. Each addData call splits one text into tokens, either one per character
' or at delimiter characters that also become tokens. It records them in the token table shared by
' all IDs and keeps the index sequence under the given codeID. analyzeData builds dataTree from
' the combined counts, so it must run after all the data has been added and before
' getCompressedData or uncompressData. getCompressedData joins the tree path of each token and
' packs the digits six at a time; uncompressData unpacks them and walks the same tree.
Imports System.Text
Imports System.Windows.Forms

Public Class CodeCompressor

    ''' <summary>
    ''' Separator placed after each token=count entry in getTokenDictionary.
    ''' </summary>
    Private Const TOKEN_DELIMITER As String = " "
    ''' <summary>
    ''' Each character here both ends a token and becomes a token of its own. CR and LF are listed
    ''' separately, so a CR LF pair yields two tokens.
    ''' </summary>
    Private Const DELIMITERS As String = " ()[]<>/\-_@.,:;=""'" & Microsoft.VisualBasic.ControlChars.Cr _
        & Microsoft.VisualBasic.ControlChars.Lf

    ''' <summary>
    ''' tokenList position is a token's index. tokenCount sums occurrences over every text added.
    ''' rawTokenIndexMapping keeps the index sequence for each codeID.
    ''' </summary>
    Private charArrayDelimiters As Char() = DELIMITERS.ToCharArray
    Private tokenList As New List(Of String)
    Private tokenCount As New Dictionary(Of String, Integer)
    Private rawTokenIndexMapping As New Dictionary(Of String, List(Of Integer))

    Private dataTree As HuffmanTree

    ''' <summary>
    ''' Maps six 0/1 digits to one character for encoding. The reverse map turns characters back
    ''' into digits.
    ''' </summary>
    Private base64Mapping As Dictionary(Of String, String)
    Private base64ReverseMapping As Dictionary(Of String, String)
    ''' <summary>
    ''' An empty delimiter means no line breaks are inserted by convertBase64 and none are skipped
    ''' by fromBase64.
    ''' </summary>
    Private base64LineDelimiter As String = ""

    ''' <summary>
    ''' The reverse map is built by reading the forward map, so the forward map must be filled
    ''' first.
    ''' </summary>
    Public Sub New()
        createBase64Mapping()
        createBase64ReverseMapping()
    End Sub

    ''' <summary>
    ''' Decoding only skips line breaks correctly when this is set to the same value that was used
    ''' for encoding. Otherwise the break characters are looked up in the reverse map.
    ''' </summary>
    Public Sub setBase64LineDelimiter(ByVal delim As String)
        base64LineDelimiter = delim
    End Sub

    ''' <summary>
    ''' The parameter has no type, so it arrives as Object and is converted with CInt.
    ''' </summary>
    Public Function getTokenAtIndex(ByVal index) As String
        Return tokenList(CInt(index))
    End Function

    Public Function getNumberOfTokens() As Integer
        Return tokenList.Count
    End Function

    ''' <summary>
    ''' For tokens a seen twice and b seen once, this returns a=2 b=1 with a trailing space.
    ''' </summary>
    Public Function getTokenDictionary() As String
        Dim tokensCountAsString As New StringBuilder
        Dim count As Integer

        For Each token As String In tokenList
            count = tokenCount(token)
            tokensCountAsString.Append(token)
            tokensCountAsString.Append("=")
            tokensCountAsString.Append(count)
            tokensCountAsString.Append(TOKEN_DELIMITER)
        Next

        Return tokensCountAsString.ToString
    End Function

    Public Function getTokensCount() As Dictionary(Of String, Integer)
        Return tokenCount
    End Function

    ''' <summary>
    ''' dataTree is Nothing until analyzeData has run.
    ''' </summary>
    Public Function getTreeRootNode() As TreeNode
        Return dataTree.getRoot
    End Function

    Public Function getTokenList() As String()
        Return tokenList.ToArray
    End Function

    Public Function getTokenCount(ByVal token As String) As Integer
        Return tokenCount(token)
    End Function

    Public Function getPathForToken(ByVal token As String) As String
        Return dataTree.getPathForToken(token)
    End Function

    Public Sub addData(ByVal codeID As String, ByVal code As String, ByVal useDelimiters As Boolean)
        If useDelimiters Then
            addDataWithDelimiters(codeID, code)
        Else
            addDataByChar(codeID, code)
        End If
    End Sub

    ''' <summary>
    ''' Every character becomes its own token. On a fresh object, aba stores indexes 0,1,0 with
    ''' counts a=2 and b=1. Reusing a codeID throws ArgumentException, but only after its tokens
    ''' have already been counted.
    ''' </summary>
    Public Sub addDataByChar(ByVal codeID As String, ByVal code As String)

        Dim tokenIndex As Integer
        Dim codeArray As New List(Of Integer)
        Dim compressedDataHolder As New CompressedData

        For tokenIndex = 0 To code.Length - 1
            Dim currentToken As String
            Dim currentChar As Char

            currentChar = code(tokenIndex)
            currentToken = CStr(registerToken(currentChar.ToString))

            ' Keep track of token usage
            codeArray.Add(CInt(currentToken))

        Next

        ' Compress data
        rawTokenIndexMapping.Add(codeID, codeArray)

    End Sub

    Public Sub addDataWithDelimiters(ByVal codeID As String, ByVal code As String)

        Dim codeArray As New List(Of Integer)
        Dim compressedDataHolder As New CompressedData

        Dim uptoIndex As Integer = 0
        ' Tracing a(b) on a fresh object: a gets 0, ( gets 1, b gets 2 and ) gets 3. uptoIndex
        ' then equals the length, so no tail remains.
        Dim delimIndex As Integer = code.IndexOfAny(charArrayDelimiters)
        Dim delimiter As String
        Dim tokenIndex As String
        Dim currentToken As String
        Do While delimIndex <> -1

            ' Get delimiter
            delimiter = code.Substring(delimIndex, 1)

            ' If something exists between tokens
            If uptoIndex <> delimIndex Then
                ' Reached only when text lies between the previous delimiter and this one. Two
                ' adjacent delimiters therefore add no empty token.
                currentToken = code.Substring(uptoIndex, delimIndex - uptoIndex)

                tokenIndex = CStr(registerToken(currentToken))

                ' Keep track of token usage
                codeArray.Add(CInt(tokenIndex))

            End If

            ' Insert delimiters into algo
            tokenIndex = CStr(registerToken(delimiter))

            ' Keep track of token usage
            codeArray.Add(CInt(tokenIndex))

            ' Determine if we've reached the END of data, AKA subsequent indexOfAny returns -1
            ' uptoIndex starts one following the delimiter from the previous loop IF there is data between the last delim and the current delim
            uptoIndex = delimIndex + 1

            ' uptoIndex should either point to the next delimiter OR end-of-data
            ' If exactly 2 delims exist side-by-side, then uptoIndex will be AFTER the final delim
            ' in this case, substring for delimIndex+1 to end-of-data and break the loop
            delimIndex = code.IndexOfAny(charArrayDelimiters, uptoIndex)
        Loop

        ' Check for any remaining data
        If uptoIndex <> code.Length Then
            ' Text after the last delimiter, or the whole string if it has no delimiter at all. An
            ' empty string stores an empty sequence.
            currentToken = code.Substring(uptoIndex)

            tokenIndex = CStr(registerToken(currentToken))

            ' Keep track of token usage
            codeArray.Add(CInt(tokenIndex))

        End If

        ' Compress data
        rawTokenIndexMapping.Add(codeID, codeArray)

    End Sub

    ''' <summary>
    ''' Must be run again after more data is added, because the tree reflects only the counts
    ''' present when it is built.
    ''' </summary>
    Public Sub analyzeData()
        ' Analyze how common a certain token is used
        ' based on DNA's frequency
        ' promote tokens

        dataTree = New HuffmanTree
        dataTree.createTree(tokenCount)

    End Sub

    ''' <summary>
    ''' Works only with the tree that produced the encoding. A tree built from different counts
    ''' would walk different paths.
    ''' </summary>
    Public Function uncompressData(ByVal compressedData As String) As String
        Dim binaryData As String
        Dim rawData As String

        binaryData = fromBase64(compressedData)
        rawData = dataTree.navigatePaths(binaryData)
        Return rawData

    End Function

    ''' <summary>
    ''' An unknown codeID throws KeyNotFoundException.
    ''' </summary>
    Public Function getCompressedData(ByVal codeID As String) As String
        Dim base64Data As String
        Dim binaryData As New StringBuilder
        Dim pathForToken As String
        Dim tokenIndex As List(Of Integer) = rawTokenIndexMapping(codeID)
        Dim tokenValue As String

        For Each tokenIndex2 As Integer In tokenIndex
            tokenValue = tokenList(tokenIndex2)
            pathForToken = dataTree.getPathForToken(tokenValue)
            binaryData.Append(pathForToken)
        Next

        ' The joined paths must consist only of 0 and 1 characters, because base64Mapping has no
        ' other keys.
        base64Data = toBase64(binaryData.ToString)

        Return base64Data

    End Function

    ''' <summary>
    ''' Adds a count without touching tokenList. The token therefore gets no index, and a later
    ''' registerToken for it throws ArgumentException from tokenCount.Add.
    ''' </summary>
    Public Sub registerTokenCount(ByVal token As String, ByVal count As Integer)
        tokenCount.Add(token, count)
    End Sub


    ''' <summary>
    ''' Finds the token with a linear search. A new token is appended with count 1; a repeat
    ''' increments its count. The returned index never changes once it is assigned.
    ''' </summary>
    Public Function registerToken(ByVal token As String) As Integer
        Dim index As Integer
        Dim count As Integer

        index = tokenList.IndexOf(token)
        ' Register token
        ' Keep track of token usage count
        If index = -1 Then
            index = tokenList.Count
            tokenList.Add(token)
            tokenCount.Add(token, 1)
        Else
            count = tokenCount(token)
            tokenCount(token) = count + 1
        End If

        Return index

    End Function

    Public Function fromBase64(ByVal base64Encoded As String) As String
        Dim base64Data As New StringBuilder
        Dim currBase64 As Char
        Dim currBinary As String
        Dim index As Integer

        For index = 0 To base64Encoded.Length - 1
            currBase64 = base64Encoded(index)
            ' Everything after the = is the raw tail of fewer than six digits, so it is appended
            ' as is and decoding stops. For example, h=1 decodes to 100001 followed by 1.
            If currBase64 = "=" Then
                base64Data.Append(base64Encoded.Substring(index + 1))
                Exit For
            End If

            ' A line delimiter of any length is skipped as a whole.
            If base64LineDelimiter.Length > 0 AndAlso String.CompareOrdinal(base64Encoded, index, base64LineDelimiter, 0, base64LineDelimiter.Length) = 0 Then
                ' The index moves by one less than the delimiter length because the loop adds one.
                ' With a two-character delimiter at i, the next character read is at i+2.
                index += base64LineDelimiter.Length - 1
                Continue For
            End If

            currBinary = Nothing
            ' A character outside the alphabet throws KeyNotFoundException here rather than
            ' returning Nothing.
            currBinary = base64ReverseMapping(currBase64.ToString)

            If Not currBinary Is Nothing Then
                base64Data.Append(currBinary)
            End If

        Next

        Return base64Data.ToString

    End Function

    ''' <summary>
    ''' Each convertBase64 call consumes six digits. currentEncodedLength counts the position in the
    ''' current line from 0 to 75.
    ''' </summary>
    Public Function toBase64(ByVal binaryString As String) As String
        Dim base64Data As New StringBuilder
        Dim isDone As Boolean = False
        Dim startingIndex As Integer
        Dim currentEncodedLength As Integer

        startingIndex = 0
        currentEncodedLength = 0

        Do Until isDone
            isDone = convertBase64(binaryString, startingIndex, base64Data, currentEncodedLength)
            startingIndex += 6
            currentEncodedLength += 1
            ' Resetting after 75 makes a line break follow every 76th character.
            If currentEncodedLength > 75 Then
                currentEncodedLength = 0
            End If
        Loop

        Return base64Data.ToString

    End Function


    ''' <summary>
    ''' Tracing 1000011: the first call maps 100001 to h and returns False because one digit
    ''' remains. The second call sees fewer than six digits and appends =1, so the result is h=1.
    ''' </summary>
    Public Function convertBase64(ByVal binaryString As String, _
                                  ByVal startingIndex As Integer, _
                                  ByVal base64Encoded As StringBuilder, _
                                    ByVal currentEncodedLength As Integer) As Boolean
        Dim result As Boolean
        ' Determine if reached the end of binarystring to convert
        If binaryString.Length - startingIndex < 6 Then
            ' Substring from startingIndex to end of binaryString
            binaryString = binaryString.Substring(startingIndex)
            ' Prepends exactly one =. An empty remainder, which happens when the input is empty,
            ' gives just =.
            binaryString = binaryString.PadLeft(binaryString.Length + 1, "="c)
            base64Encoded.Append(binaryString)

            Return True
        End If

        ' Encode a set of 6 binary chars to a base64 char
        Dim base64Converter As String
        Dim currentChar As String

        currentChar = binaryString.Substring(startingIndex, 6)
        base64Converter = base64Mapping(currentChar)

        base64Encoded.Append(base64Converter)

        ' Position 75 is the 76th character of a line.
        If currentEncodedLength = 75 Then
            base64Encoded.Append(base64LineDelimiter)
        End If

        ' This local advance only tests for the end. A length that is an exact multiple of six
        ' ends here with no = marker.
        startingIndex += 6

        ' Determine if reached end of binaryString
        If startingIndex = binaryString.Length Then
            Return True
        Else
            Return False
        End If

    End Function


    Public Sub createBase64ReverseMapping()
        base64ReverseMapping = New Dictionary(Of String, String)
        Dim key As String
        Dim value As String

        For Each key In base64Mapping.Keys
            value = base64Mapping(key)
            base64ReverseMapping.Add(value, key)
        Next

    End Sub

    ''' <summary>
    ''' The 64 six-digit patterns in ascending order map to A-Z, a-z, 0-9, + and /, the standard
    ''' base64 alphabet.
    ''' </summary>
    Public Sub createBase64Mapping()

        base64Mapping = New Dictionary(Of String, String)
        base64Mapping.Add("000000", "A") '0
        base64Mapping.Add("000001", "B") '1
        base64Mapping.Add("000010", "C") '2
        base64Mapping.Add("000011", "D") '3
        base64Mapping.Add("000100", "E") '4
        base64Mapping.Add("000101", "F") '5
        base64Mapping.Add("000110", "G") '6
        base64Mapping.Add("000111", "H") '7
        base64Mapping.Add("001000", "I") '8
        base64Mapping.Add("001001", "J") '9
        base64Mapping.Add("001010", "K") '10
        base64Mapping.Add("001011", "L") '11
        base64Mapping.Add("001100", "M") '12
        base64Mapping.Add("001101", "N") '13
        base64Mapping.Add("001110", "O") '14
        base64Mapping.Add("001111", "P") '15
        base64Mapping.Add("010000", "Q") '16
        base64Mapping.Add("010001", "R") '17
        base64Mapping.Add("010010", "S") '18
        base64Mapping.Add("010011", "T") '19
        base64Mapping.Add("010100", "U") '20
        base64Mapping.Add("010101", "V") '21
        base64Mapping.Add("010110", "W") '22
        base64Mapping.Add("010111", "X") '23
        base64Mapping.Add("011000", "Y") '24
        base64Mapping.Add("011001", "Z") '25
        base64Mapping.Add("011010", "a") '26
        base64Mapping.Add("011011", "b") '27
        base64Mapping.Add("011100", "c") '28
        base64Mapping.Add("011101", "d") '29
        base64Mapping.Add("011110", "e") '30
        base64Mapping.Add("011111", "f") '31
        base64Mapping.Add("100000", "g") '32
        base64Mapping.Add("100001", "h") '33
        base64Mapping.Add("100010", "i") '34
        base64Mapping.Add("100011", "j") '35
        base64Mapping.Add("100100", "k") '36
        base64Mapping.Add("100101", "l") '37
        base64Mapping.Add("100110", "m") '38
        base64Mapping.Add("100111", "n") '39
        base64Mapping.Add("101000", "o") '40
        base64Mapping.Add("101001", "p") '41
        base64Mapping.Add("101010", "q") '42
        base64Mapping.Add("101011", "r") '43
        base64Mapping.Add("101100", "s") '44
        base64Mapping.Add("101101", "t") '45
        base64Mapping.Add("101110", "u") '46
        base64Mapping.Add("101111", "v") '47
        base64Mapping.Add("110000", "w") '48
        base64Mapping.Add("110001", "x") '49
        base64Mapping.Add("110010", "y") '50
        base64Mapping.Add("110011", "z") '51
        base64Mapping.Add("110100", "0") '52
        base64Mapping.Add("110101", "1") '53
        base64Mapping.Add("110110", "2") '54
        base64Mapping.Add("110111", "3") '55
        base64Mapping.Add("111000", "4") '56
        base64Mapping.Add("111001", "5") '57
        base64Mapping.Add("111010", "6") '58
        base64Mapping.Add("111011", "7") '59
        base64Mapping.Add("111100", "8") '60
        base64Mapping.Add("111101", "9") '61
        base64Mapping.Add("111110", "+") '62
        base64Mapping.Add("111111", "/") '63

    End Sub

End Class
