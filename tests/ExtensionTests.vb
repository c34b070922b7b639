Imports System.Globalization
Imports System.Threading
Imports Xunit

Namespace Tests
    Public Class ExtensionTests
        <Fact>
        Public Sub ZeroPaddedNumbersNeverTruncate()
            ' Zero padding only widens: a number longer than the requested width is returned
            ' whole.
            Assert.Equal("007", 7.ToFixLengthString(3))
            Assert.Equal("1234", 1234.ToFixLengthString(2))
        End Sub

        <Fact>
        Public Sub EnumParseTakesTheTypeOfTheExample()
            ' Only the type of the receiver matters; its own value is ignored, and True as the
            ' second argument lets a lower-case name match.
            Assert.Equal(DayOfWeek.Friday, DayOfWeek.Monday.Parse("Friday"))
            Assert.Equal(DayOfWeek.Friday, DayOfWeek.Monday.Parse("friday", True))
            Assert.Throws(Of ArgumentException)(Function() DayOfWeek.Monday.Parse("Someday"))
        End Sub

        <Fact>
        Public Sub ValueTypesRenderAsText()
            Assert.Equal("a=1", New NameValue("a", 1).ToString())
            ' Size reads "width,height" but renders with '*' between the two numbers.
            Dim size As New Size("640,480")
            Assert.Equal(480, size.Height)
            Assert.Equal("640*480", size.ToString())
            ' Hours, minutes and seconds are padded to two digits and milliseconds to three.
            Assert.Equal("09:05:03.007", New Time(9, 5, 3, 7).ToString())
        End Sub

        <Fact>
        Public Sub DateStampAndEmptySentinel()
            ' The stamp is four-digit year, then two digits each for month, day, hour, minute and
            ' second, then three for milliseconds: 17 digits with no separators.
            Assert.Equal("20240102030405006", New Date(2024, 1, 2, 3, 4, 5, 6).ToFixString())
            ' GetEmpty returns a fixed sentinel whatever the receiver holds, and IsEmpty is true
            ' only for that exact value, not even one millisecond later.
            Dim empty As Date = Date.Now.GetEmpty()
            Assert.Equal(New Date(1900, 1, 1), empty)
            Assert.True(empty.IsEmpty())
            Assert.False(empty.AddMilliseconds(1).IsEmpty())
        End Sub

        <Fact>
        Public Sub ArrayJoinAndIndexOf()
            Dim letters() As String = {"a", "b", "c", "d"}
            Assert.Equal("a,b,c,d", letters.Join(","))
            ' With a separator, a start and a count, Join takes the elements at indexes 1 through
            ' 3.
            Assert.Equal("b-c-d", letters.Join("-", 1, 3))
            Assert.Equal(2, New Object() {1, "x", "y"}.IndexOf("y"))
            ' The cast selects the System.Array overload; a value that is not found gives -1.
            Assert.Equal(-1, CType(New Integer() {1, 2}, System.Array).IndexOf(3))
        End Sub

        <Fact>
        Public Sub ChineseInitialsAndHexUnderGB2312()
            Dim saved As CultureInfo = Thread.CurrentThread.CurrentCulture
            ' The initial-letter lookup depends on the thread's culture, so zh-CN is set first and
            ' the old culture is restored in Finally, keeping other tests on this thread
            ' unaffected.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("zh-CN")
            Try
                Assert.True("中"c.IsChineese())
                ' ToOrderChar gives a character's pinyin initial; a non-Chinese character gives
                ' ChrW(0) instead.
                Assert.Equal("Z"c, "中"c.ToOrderChar())
                Assert.Equal("B"c, "北"c.ToOrderChar())
                Assert.False("A"c.IsChineese())
                Assert.Equal(ChrW(0), "A"c.ToOrderChar())
                ' Each character becomes two hex digits of its code ('A' is 41), and FromHexString
                ' reverses this.
                Assert.Equal("4142", "AB".ToHexString())
                Assert.Equal("AB", "4142".FromHexString())
                Assert.Equal(New Byte() {&HA, &H1F}, "0A1F".HexToByte())
            Finally
                Thread.CurrentThread.CurrentCulture = saved
            End Try
        End Sub

        <Fact>
        Public Sub WidthAwareText()
            ' Each Chinese character counts as two columns: 1 + 1 + 2 = 4.
            Assert.Equal(4, "ab中".AscLength())
            ' Truncation keeps the result within the width, ".." included: "ab" plus ".." is 4.
            Assert.Equal("ab..", "abcdef".GetAscLength(4))
            ' Short text is padded on the right with the given character up to the width.
            Assert.Equal("abc**", "abc".GetFixLength(5, "*"c))
        End Sub

        <Fact>
        Public Sub FirstLetterUpper()
            ' The first letter is upper-cased and all the rest lower-cased.
            Assert.Equal("Hello", "hELLO".ToFirstUpper())
        End Sub

        <Fact>
        Public Sub TripleDesRoundTripAndBadBase64()
            Const key As String = "0123456789ABCDEFFEDCBA987654321000112233445566AA"
            Const iv As String = "1122334455667788"
            ' The cipher text is Base64, and the round trip must restore non-ASCII text exactly.
            Dim secret As String = "hello 中文".Encrypt(key, iv)
            Assert.NotEmpty(Convert.FromBase64String(secret))
            Assert.Equal("hello 中文", secret.Decrypt(key, iv))
            ' Input that is not Base64 fails with some exception; the test does not fix its type.
            Assert.ThrowsAny(Of Exception)(Function() "not base64!".Decrypt(key, iv))
        End Sub

        <Fact>
        Public Sub Sha1IsBase64OfTheDigest()
            ' The digest is returned as Base64 of its raw bytes, not as hex.
            Assert.Equal("qZk+NkcGgWq6PiVxeFDCbJzQ2J0=", "abc".ToSHA1())
        End Sub

        <Fact>
        Public Sub SmallStringHelpers()
            Assert.Equal(".txt", "a/b.txt".GetExtension())
            Assert.Equal(New String() {"a", "b"}, [String].Split("a,b", ","))
            Assert.True([String].IsNullOrEmpty(Nothing))
            Assert.Equal("x!", [String].Format("{0}!", "x"))
            Assert.Equal("1-2", [String].Format("{0}-{1}", 1, 2))
            ' With equal lower and upper bounds the random part is fixed, which makes the result
            ' checkable.
            Assert.Equal("id4", "id".ToRndString(4, 4))
            Assert.Equal("a\", "a".ToDirectoryString())
            ' A trailing separator is added only when it is missing.
            Assert.Equal("a\", "a\".ToDirectoryString())
            Assert.Equal("a/", "a".ToUrlDirectoryString())
            Assert.Equal(New Guid("0f8fad5b-d9cb-469f-a165-70867728950e"), "0f8fad5b-d9cb-469f-a165-70867728950e".ToGuid())
            Assert.True("on".ToBoolean())
            ' Only the exact lower-case spelling counts as true.
            Assert.False("On".ToBoolean())
            Assert.Equal("12", "ab12".MatchValue("\d+"))
            ' With no match the result is an empty string, not Nothing.
            Assert.Equal("", "ab".MatchValue("\d+"))
        End Sub

        <Fact>
        Public Sub NetworkIdentityOfTheFirstEnabledAdapter()
            ' This needs an enabled adapter on the machine; the address must be six upper-case hex
            ' pairs joined by colons.
            Assert.Matches("^[0-9A-F]{2}(:[0-9A-F]{2}){5}$", System.AppDomain.CurrentDomain.MacAddress())
            Dim addresses() As String = System.AppDomain.CurrentDomain.IPAddress()
            Assert.NotEmpty(addresses)
            Assert.All(addresses, Sub(a) Assert.True(System.Net.IPAddress.TryParse(a, Nothing)))
        End Sub

        <Fact>
        Public Sub FlatJsonOnly()
            ' Keys and values may go unquoted, and a colon inside a quoted value does not split
            ' it.
            Dim pairs As New Json("{a:1,b:2}")
            Assert.Equal("1", pairs("a"))
            Assert.Equal("2", pairs("b"))
            Dim quoted As New Json("{""name"": ""Ann"", ""at"": ""12:30""}")
            Assert.Equal("Ann", quoted("name"))
            Assert.Equal("12:30", quoted("at"))
            ' Text without braces, or with a nested object, yields no pairs at all.
            Assert.Empty(New Json("a:1"))
            Assert.Empty(New Json("{a:{b:1}}"))
        End Sub
    End Class
End Namespace
