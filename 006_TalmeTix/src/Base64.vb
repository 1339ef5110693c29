''' <summary>
''' Converts strings to and from Base64 through one Encoding fixed at construction, UTF-8 unless
''' another name is given. Encode turns the string into that encoding's bytes before Base64, and
''' Decode reverses both steps, so text comes back intact only when both sides use the same
''' encoding.
''' </summary>
Public Class Base64

    Private enc As System.Text.Encoding

    'コンストラクタ--------------------------------------------------
    '引数：encStr 変換に使用する文字コード（"UTF-8"等）
    '----------------------------------------------------------------
    Public Sub New(ByVal encStr As String)
        '使用する文字コードを指定する
        enc = System.Text.Encoding.GetEncoding(encStr)
    End Sub
    Public Sub New()
        enc = System.Text.Encoding.GetEncoding("UTF-8")
    End Sub

    'エンコードする関数-----------------------------------------------
    '引数：str エンコードする文字列
    '戻値：エンコードされた文字列
    '詳細：文字列を、指定された文字コードと見なしてBase64で
    '      エンコードする
    '----------------------------------------------------------------
    Public Function Encode(ByVal str As String) As String

        Return System.Convert.ToBase64String(enc.GetBytes(str))

    End Function

    'デコードする関数------------------------------------------------
    '引数：str デコードする文字列
    '戻値：デコードされた文字列
    '詳細：Base64でエンコードされた文字列をデコードし、
    '      指定された文字コードに対応する文字列を返す
    '----------------------------------------------------------------
    Public Function Decode(ByVal str As String) As String

        ' FromBase64String throws FormatException when the input is not valid Base64.
        Return enc.GetString(System.Convert.FromBase64String(str))

    End Function

End Class
