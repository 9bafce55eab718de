Imports System.IO
Imports Xunit

Public Class FileTests
    <Fact>
    Public Sub SplitCsvは行と列に分ける()
        ' Rows split on CRLF and columns on tab, into an array as wide as the given count. The
        ' fourth row's extra "h" is dropped, and the short row's missing cells stay Nothing.
        Dim c = SplitCsv("a" & vbTab & "b" & vbTab & "c" & vbCrLf & "d" & vbCrLf & vbCrLf & "e" & vbTab & "f" & vbTab & "g" & vbTab & "h" & vbCrLf, 3)
        ' The final CRLF adds no row; the blank row stays.
        Assert.Equal(4, c.GetLength(0))
        ' The width is the count passed in, not the widest row, which here has 4 fields.
        Assert.Equal(3, c.GetLength(1))
        Assert.Equal({"a", "b", "c"}, {c(0, 0), c(0, 1), c(0, 2)})
        Assert.Equal({"d", Nothing, Nothing}, {c(1, 0), c(1, 1), c(1, 2)})
        ' A blank line still makes a row, with Nothing in every cell rather than "".
        Assert.Null(c(2, 0))
        Assert.Equal({"e", "f", "g"}, {c(3, 0), c(3, 1), c(3, 2)})
        ' LF alone does not break a row.
        Assert.Equal(1, SplitCsv("a" & vbLf & "b", 2).GetLength(0))
    End Sub

    <Fact>
    Public Sub TextWriteしてTextRead()
        ' A GUID in the name keeps test runs from sharing a file.
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "太陽時計_" & Guid.NewGuid().ToString & ".tsv")
        Try
            Assert.True(TextWrite(path, "祝日" & vbTab & "1" & vbCrLf))
            Assert.Equal("祝日" & vbTab & "1" & vbCrLf, TextRead(path))
        Finally
            File.Delete(path)
        End Try
        ' After the file is deleted, TextRead returns "" rather than throwing.
        Assert.Equal("", TextRead(path))
        ' This directory cannot exist under a file, so the write fails and TextWrite reports False
        ' instead of throwing.
        Assert.False(TextWrite(IO.Path.Combine(path, "x", "y.tsv"), "z"))
    End Sub

    <Fact>
    Public Sub 同梱の祝日定義と地点情報()
        ' Checks that the shipped Holiday.tsv has what Class祝日 relies on: unique positive codes, a
        ' name, numeric month, day and start year, an end year that is blank or numeric, and a
        ' 計算種別 from the allowed set.
        Dim 祝日(,) = SplitCsv(TextRead(同梱("Holiday.tsv")), 7)
        Dim codes As New HashSet(Of Integer)
        For i = 0 To 祝日.GetLength(0) - 1
            ' The test uses And, not AndAlso, so the code is always added; Add returns False on a
            ' duplicate.
            Assert.True(codes.Add(CInt(祝日(i, 0))) And CInt(祝日(i, 0)) > 0)
            Assert.False(String.IsNullOrEmpty(祝日(i, 1)))
            For Each j In {2, 3, 4}
                Assert.True(IsNumeric(祝日(i, j)), 祝日(i, 1))
            Next
            Assert.True(祝日(i, 5) = "" Or IsNumeric(祝日(i, 5)), 祝日(i, 1))
            Assert.Contains(祝日(i, 6), {"", "春", "秋", "2", "3"})
        Next

        Dim 地点(,) = SplitCsv(TextRead(同梱("Location.tsv")), 5)
        ' The file must have exactly 47 rows, with longitudes and latitudes inside Japan's range
        ' and a time offset of 9.
        Assert.Equal(47, 地点.GetLength(0))
        For i = 0 To 46
            Assert.False(String.IsNullOrEmpty(地点(i, 0)))
            Assert.InRange(Val(地点(i, 1)), 122.0, 154.0)
            Assert.InRange(Val(地点(i, 2)), 20.0, 46.0)
            Assert.True(IsNumeric(地点(i, 3)), 地点(i, 0))
            Assert.Equal("9", 地点(i, 4))
        Next
    End Sub

    Friend Shared Function 同梱(name As String) As String
        ' Data files are expected to sit next to the test assembly.
        Return IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, name)
    End Function
End Class
