' Extension methods on String cover display-width measuring and truncation, padding, hex and
' Base64 conversion, Triple DES encryption, SHA-1 hashing and small parsing helpers. Width counts
' characters with code 255 or above as two units and all others as one. AscLength and GetAscLength
' share that rule, and GetFixLength relies on GetAscLength to truncate. Encrypt and Decrypt are
' inverses: both take key and IV as hex text decoded by HexToByte, and both carry data as UTF-8
' bytes inside Base64.
Imports System.Runtime.CompilerServices
Imports System
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' 提供字符串的基本方法
''' </summary>
''' <remarks></remarks>
Public Module [String]
    ''' <summary>
    ''' 获取字符串Asc2码的长度
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' 中文字符算两位,英文字符算一位
    ''' </remarks>
    <Extension()>
    Public Function AscLength(ByVal self As String) As Integer
        ' For example, "ab中" counts 1 + 1 + 2 = 4.
        Dim count As Integer = 0
        For Each c As Char In self
            ' 255以下算一字节，255及以上算两字节
            If AscW(c) >= 255 Then
                count += 2
            Else
                count += 1
            End If
        Next

        Return count
    End Function

    ''' <summary>
    ''' 首字母大写,其他的全部小写
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    <Extension()>
    Public Function ToFirstUpper(ByVal self As String) As String
        ' Builds the result one character at a time: the first is upper-cased and every later one
        ' lower-cased, so "hELLO" becomes "Hello" and an empty string stays empty.
        Dim str As String = ""

        For i As Integer = 0 To self.Length - 1
            If i = 0 Then
                str += Char.ToUpper(self(i))
            Else
                str += Char.ToLower(self(i))
            End If
        Next

        Return str
    End Function

    ''' <summary>
    ''' 获取指定长度
    ''' </summary>
    ''' <param name="self"></param>
    ''' <param name="length"></param>
    ''' <returns></returns>
    ''' <remarks>按照Unicode8位解析，中文算两位</remarks>
    <Extension()>
    Public Function GetAscLength(ByVal self As String, ByVal length As Integer) As String
        ' The string is returned unchanged when its width already fits.
        Dim len As Integer = self.AscLength()

        If len > length Then
            Dim str As String = ""
            Dim c As Integer = 0
            For Each ch As Char In self
                If AscW(ch) >= 255 Then
                    c += 2
                Else
                    c += 1
                End If

                ' Two units are reserved for the ".." marker. With "abcdef" and length 4, a (c=1)
                ' and b (c=2) are kept; at c the width reaches 3, and 3 + 2 > 4, so the result is
                ' "ab..", four units wide.
                If c + 2 > length Then
                    str += ".."
                    Exit For
                Else
                    str += ch
                End If
            Next

            Return str
        Else
            Return self
        End If
    End Function

    ''' <summary>
    ''' 获取填满长度的字符
    ''' </summary>
    ''' <param name="self"></param>
    ''' <param name="length"></param>
    ''' <param name="idp"></param>
    ''' <returns></returns>
    ''' <remarks>中文字符按照字节计算</remarks>
    <Extension()>
    Public Function GetFixLength(ByVal self As String, ByVal length As Integer, ByVal idp As Char) As String
        ' Padding compares Length in characters, while truncation measures width. For example,
        ' "ab", 5, '-' gives "ab---", but a string at least length characters long goes to
        ' GetAscLength instead.
        If self.Length < length Then
            For i As Integer = 0 To length - self.Length - 1
                self += CStr(idp)
            Next
            Return self
        Else
            Return self.GetAscLength(length)
        End If
    End Function

    ''' <summary>
    ''' 把字符转为网页安全的方式
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function ToHexString(ByVal self As String) As String
        Dim str As String = ""
        For i As Integer = 0 To self.Length - 1
            ' Each character becomes the hexadecimal text of its Asc code, with no separator
            ' between characters.
            str += Hex(Asc(self(i)))
        Next

        Return str
    End Function

    ''' <summary>
    ''' 把网页安全的字符转为正常字符
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function FromHexString(ByVal self As String) As String
        Dim str As String = ""
        ' Two hex digits are consumed per output character through Chr; integer division drops a
        ' trailing odd digit.
        For i As Integer = 0 To self.Length \ 2 - 1
            str += Chr(Convert.ToInt32(self.Substring(i * 2, 2), 16))
        Next

        Return str
    End Function

    ''' <summary>
    ''' 获取文件扩展名
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function GetExtension(ByVal self As String) As String
        Return IO.Path.GetExtension(self)
    End Function

    ''' <summary>
    ''' 分割字符串
    ''' </summary>
    ''' <param name="self"></param>
    ''' <param name="separator"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function [Split](ByVal self As String, ByVal separator As String) As String()
        ' self.Split resolves to the instance String.Split rather than this extension. CChar keeps
        ' only the first character of separator, so "ab" splits on 'a' alone.
        Return self.Split(New Char() {CChar(separator)})
    End Function


    <Extension()>
    Public Function HexToByte(ByVal self As String) As Byte()
        ' The array size is Length \ 2, so "0AFF" gives {&H0A, &HFF} and a trailing odd digit is
        ' dropped.
        Dim returnBytes As Byte() = New Byte(self.Length \ 2 - 1) {}
        For i As Integer = 0 To returnBytes.Length - 1
            returnBytes(i) = Convert.ToByte(self.Substring(i * 2, 2), 16)
        Next
        Return returnBytes
    End Function

    ''' <summary>
    '''  3Des加密
    ''' </summary>
    ''' <param name="self"></param>
    ''' <param name="key"></param>
    ''' <param name="iv"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function Encrypt(ByVal self As String, ByVal key As String, ByVal iv As String) As String

        ' key and iv are hex text decoded by HexToByte. TripleDES takes a 16- or 24-byte key and
        ' an 8-byte IV, which is 32 or 48 hex digits and 16 hex digits.
        Using des As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            Using ms As New IO.MemoryStream()
                Using encryptor As System.Security.Cryptography.ICryptoTransform = des.CreateEncryptor(HexToByte(key), HexToByte(iv))
                    Using cs As New System.Security.Cryptography.CryptoStream(ms, encryptor, System.Security.Cryptography.CryptoStreamMode.Write)

                        Dim bytes As Byte() = Encoding.UTF8.GetBytes(self)
                        cs.Write(bytes, 0, bytes.Length)
                        ' FlushFinalBlock writes the padded final block into ms before its bytes
                        ' are read below.
                        cs.FlushFinalBlock()
                    End Using
                End Using
                ' The ciphertext comes back as Base64, the form Decrypt expects as input.
                Return Convert.ToBase64String(ms.ToArray())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' 3Des解密
    ''' </summary>
    ''' <param name="self"></param>
    ''' <param name="key"></param>
    ''' <param name="iv"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function Decrypt(ByVal self As String, ByVal key As String, ByVal iv As String) As String

        Using des As System.Security.Cryptography.TripleDES = System.Security.Cryptography.TripleDES.Create()
            Using ms As New IO.MemoryStream()
                Using decryptor As System.Security.Cryptography.ICryptoTransform = des.CreateDecryptor(HexToByte(key), HexToByte(iv))
                    Using cs As New System.Security.Cryptography.CryptoStream(ms, decryptor, System.Security.Cryptography.CryptoStreamMode.Write)

                        ' This reverses Encrypt: the text is Base64-decoded here, the crypto
                        ' stream decrypts it into ms, and the plaintext bytes are read back as
                        ' UTF-8.
                        Dim bytes As Byte() = Convert.FromBase64String(self)
                        cs.Write(bytes, 0, bytes.Length)
                        cs.FlushFinalBlock()
                    End Using
                End Using
                Return Encoding.UTF8.GetString(ms.ToArray())
            End Using
        End Using
    End Function

    ''' <summary>
    ''' 指示指定的字符串是 null 引用还是空字符串 (&quot;&quot;).
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function IsNullOrEmpty(ByVal self As String) As Boolean
        ' Because it is an extension method, it can be called on a Nothing string.
        Return String.IsNullOrEmpty(self)
    End Function

    ''' <summary>
    ''' 使用指定的格式设置将一个或多个对象的值插入到指定字符串的格式项中。
    ''' </summary>
    ''' <param name="self"></param>
    ''' <param name="args"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function Format(ByVal self As String, ByVal ParamArray args As Object()) As String
        ' The ParamArray array is passed on whole, so its elements fill {0}, {1} and so on in
        ' order.
        Return String.Format(self, args)
    End Function

    <Extension()>
    Public Function Format(ByVal self As String, ByVal args As Object) As String
        ' This single-value overload passes args to String.Format as the one value for {0}.
        Return String.Format(self, args)
    End Function

    ''' <summary>
    ''' 返回指定上下限之间的随机数的获取出的数字
    ''' </summary>
    ''' <param name="self"></param>
    ''' <param name="lowerBound"></param>
    ''' <param name="upperBound"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function ToRndString(ByVal self As String, ByVal lowerBound As Integer, ByVal upperBound As Integer) As String
        ' Randomize reseeds from the system timer. Int((upper - lower + 1) * Rnd() + lower) yields
        ' a whole number in the inclusive range; for example, 1 and 6 map Rnd's [0, 1) onto 1 to
        ' 6, and the number is appended to self.
        Randomize()
        Return self & CStr(CInt(Int((upperBound - lowerBound + 1) * Rnd() + lowerBound)))
    End Function


    ''' <summary>
    ''' 返回带 "\" 结尾的路径串
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function ToDirectoryString(ByVal self As String) As String
        ' A backslash is added only when missing, so "C:\a" and "C:\a\" both become "C:\a\".
        If Not self.EndsWith("\") Then
            Return self & "\"
        Else
            Return self
        End If
    End Function

    ''' <summary>
    ''' 返回带 "/" 结尾的URL路径串
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function ToUrlDirectoryString(ByVal self As String) As String
        If Not self.EndsWith("/") Then
            Return self & "/"
        Else
            Return self
        End If
    End Function

    ''' <summary>
    ''' 把字符串转化为Guid实例
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function ToGuid(ByVal self As String) As Guid
        ' The Guid constructor parses the text and throws on a malformed value.
        Return New Guid(self)
    End Function

    ''' <summary>
    ''' 根据字符串,获取相应的布尔值
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function ToBoolean(ByVal self As String) As Boolean
        ' Only the value "on" yields True; any other text, an empty string or Nothing gives False.
        Return self = "on"
    End Function

    ''' <summary>
    ''' 获取指定模式的表达式
    ''' </summary>
    ''' <param name="self"></param>
    ''' <param name="patten"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function MatchValue(ByVal self As String, ByVal patten As String) As String
        ' Returns the first match, or an empty string when the pattern finds none.
        Return Regex.Match(self, patten).Value
    End Function

    ''' <summary>
    ''' 获取字符串的sha1
    ''' </summary>
    ''' <param name="self"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <Extension()>
    Public Function ToSHA1(ByVal self As String) As String

        ' The UTF-8 bytes are hashed, and the 20-byte digest is returned as Base64 text rather
        ' than hex.
        Using sha As New System.Security.Cryptography.SHA1CryptoServiceProvider()
            Return Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(self)))
        End Using
    End Function
End Module
