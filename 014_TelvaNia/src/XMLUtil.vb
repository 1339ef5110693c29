' Shared helpers for escaping XML text, formatting epoch-millisecond timestamps by culture, and
' packing data as gzip plus Base64. deflateXMLData gzips bytes and then Base64-encodes them;
' inflateXMLData reverses that, and inflateXML also decodes the result as UTF-8 text. Date
' formatting runs through three overloads: string to Double, Double to a UTC DateTime, then
' DateTime to local-time text. Most methods use On Error to log through Logger and return "" or
' Nothing rather than throw, but the Double and DateTime date overloads have no handler.
Imports System.IO
Imports System.IO.Compression
Imports System.Text

Public Class XMLUtil

    ''' <summary>
    ''' UTF-8 XML declaration, ending in CRLF.
    ''' </summary>
    Public Shared XML_HEADER As String = "<?xml version='1.0' encoding='UTF-8'?>" & vbCrLf

    Public Shared Function escapeXML(ByVal input As String) As String
        On Error GoTo ErrorHandler
        ' Replaces <, >, &, " and ' with their XML entities.
        Return System.Security.SecurityElement.Escape(input)
ErrorHandler:
        Logger.log("XMLUtil escapeXML Error: " + Err.Description)
        Logger.logError(Err)
        Return ""
    End Function

    ''' <summary>
    ''' Double.Parse follows the current culture, so a bad or oddly formatted number, or an unknown
    ''' locale further down the chain, is logged and yields "".
    ''' </summary>
    Public Shared Function getFormattedDateString(ByVal timeValueStr As String, ByVal locale As String) As String
        On Error GoTo ErrorHandler
        Logger.log("XMLUtil getFormattedDateString called: " + timeValueStr + ", locale: " + locale)
        Dim timeValue As Double = Double.Parse(timeValueStr)
        Dim dateString As String = getFormattedDateString(timeValue, locale)
        Logger.log("XMLUtil return value is: " + dateString)
        Return dateString
ErrorHandler:
        Logger.log("XMLUtil getFormattedDateString error: " + Err.Description)
        Logger.logError(Err)
        Return ""
    End Function
    
    ''' <summary>
    ''' The value is milliseconds since 1970-01-01 UTC; for example, 86400000 becomes 1970-01-02
    ''' 00:00 UTC.
    ''' </summary>
    Public Shared Function getFormattedDateString(ByVal timeValue As Double, ByVal locale As String) As String
        Dim foundation As DateTime = new DateTime(1970, 1, 1, 0, 0, 0, System.DateTimeKind.Utc)
        foundation = foundation.AddMilliseconds(timeValue)
        Dim dateString As String = getFormattedDateString(foundation, locale)
        Return dateString
    End Function
    
    Public Shared Function getFormattedDateString(ByVal dateValue As DateTime, ByVal locale As String) As String
        Dim locale_info As New System.Globalization.CultureInfo(locale)
        
        ' The DateTime is converted to machine local time first, then uses the culture's general
        ' "G" pattern. An unknown culture name throws out of this overload.
        Dim dateString As String = dateValue.ToLocalTime().ToString(locale_info)
        Return dateString
    End Function
    
    
    Public Shared Function inflate(ByVal dataIn As Byte()) As Byte()
        On Error GoTo ErrorHandler
        Dim ret as Integer
        Logger.log("XMLUtil inflate called with data length: " + dataIn.Length.ToString())
        ' A VB upper bound of 1024 makes a 1025-byte buffer; it only sets the read chunk size.
        Dim uncompressBuffer as Byte() = new byte(1024) {}
        Dim memIn As new MemoryStream()
        memIn.Write(dataIn, 0, dataIn.Length)
        
        ' The stream must be rewound after writing, or GZipStream would start at the end and
        ' decompress nothing.
        memin.Position = 0
        Dim deflate as new GZipStream(memIn, CompressionMode.Decompress)
        Dim memOut As new MemoryStream()
        ret = deflate.Read(uncompressBuffer, 0, uncompressBuffer.Length)
        ' Read returns 0 only at the end of the gzip data, so the loop copies every decompressed
        ' chunk.
        while ret > 0
            'append to memOut
            memOut.Write(uncompressBuffer, 0, ret)
            'read more
            ret = deflate.Read(uncompressBuffer, 0, uncompressBuffer.Length)
        end while
        memIn.Close()
        deflate.Close()
        Dim dataOut() As Byte = memOut.ToArray()
        memOut.Close()
        Logger.log("XMLUtil after inflate length: " + dataOut.Length.ToString())
        Return dataOut
ErrorHandler:
        
        Logger.log("XMLUtil inflate error: " + Err.Description)
        Logger.logError(Err)
        Return nothing
    End Function
    
    
    Public Shared Function deflate(ByVal dataIn As Byte()) As Byte()
        On Error GoTo ErrorHandler
        Logger.log("XMLUtil deflate called with data length: " + dataIn.Length.ToString())
        Dim compressBuffer As Byte() = New Byte(1024){}
        Dim memOut As new MemoryStream()
        Dim inflate As New GZipStream(memOut, CompressionMode.Compress)
        
        inflate.Write(dataIn, 0, dataIn.Length)
        inflate.Flush()
        memOut.Flush()
        ' Closing the GZipStream writes the final block and gzip footer, so it must come before
        ' ToArray. MemoryStream.ToArray still works after Close.
        inflate.Close()
        memOut.Close()
        Dim dataOut() As Byte = memOut.ToArray()
        Logger.log("XMLUtil after deflate length: " + dataOut.Length.ToString())
        Return dataOut
ErrorHandler:
        
        Logger.log("XMLUtil deflate error: " + Err.Description)
        Logger.logError(Err)
        Return nothing
    End Function
    

    Public Shared Function inflateXML(ByVal xmlInput As String) As String
        On Error GoTo ErrorHandler
        ' If inflate fails and returns Nothing, GetString throws, and the handler turns that into
        ' "".
        Dim decodedData as Byte() = inflateXMLData(xmlInput)
        Return System.Text.Encoding.UTF8.GetString(decodedData)
ErrorHandler:        
        Logger.log("XMLUtil inflateXML error: " + Err.Description)
        Logger.logError(Err)
        Return ""
    End Function
    
    Public Shared Function inflateXMLData(ByVal xmlInput As String) As Byte()
        On Error GoTo ErrorHandler
        
        Logger.log("XMLUtil inflateXMLData from base64 str length: " + xmlInput.Length.ToString())
        Dim data As Byte() = System.Convert.FromBase64String(xmlInput)
        data = inflate(data)
        Return data
ErrorHandler:        
        Logger.log("XMLUtil inflateXMLData error: " + Err.Description)
        Logger.logError(Err)
        Return Nothing
    End Function
    
    
    Public Shared Function deflateXMLData(ByVal data As Byte()) As String
        On Error GoTo ErrorHandler
        
        ' If deflate fails and returns Nothing, ToBase64String throws, and the handler returns
        ' Nothing.
        data = deflate(data)
        
        Dim base64Str As String = System.Convert.ToBase64String(data)
        Logger.log("encoded string is: " + base64Str.Length.ToString())
        Return base64Str
ErrorHandler:        
        Logger.log("XMLUtil deflateXMLData error: " + Err.Description)
        Logger.logError(Err)
        Return Nothing
    End Function

   
End Class
