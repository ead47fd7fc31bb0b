Imports System.IO

''' <summary>
''' A *.rid file written by RitWriteS reads back through RitkfileOpen with the same data.
''' </summary>
Public Class RidFileTests

    <Fact>
    Public Sub SaveReadsBack()
        EraCalendarLoader.Getting()
        ResizeArrays(1)
        RitZeronull()
        CalcPhase = 5 : ISIKIR = 4 : IGBLS = 1 : GroupSetting2 = 15 : IPURAS = 2
        IKEIN = 2 : INENR = 2 : IREKI = 2 : ITANI = 1
        Durations(1) = 10 : Durations(2) = 60
        NENS(1, 1) = "2001.06.01" : URYOS(1, 1) = 12.5 : NENS(1, 2) = "2002.07.02" : URYOS(1, 2) = 20
        NENS(2, 1) = "2001.06.01" : URYOS(2, 1) = 30 : NENS(2, 2) = "2002.07.02" : URYOS(2, 2) = 41.5
        RTITOL = "題名" : RYNAME = "件名"
        Dim FileName = Path.Combine(Path.GetTempPath(), "savereadsback.rid")
        ' Written in Shift_JIS, so the Japanese title and name check that the read decodes the
        ' text the same way.
        Using SW As New StreamWriter(FileName, False, System.Text.Encoding.GetEncoding("shift_jis"))
            RitWriteS(0, SW)
        End Using
        ' Cleared again after the write, so the asserts below can pass only with values read back
        ' from the file.
        RitZeronull()

        Using Title As New Label, Name As New Label
            RitkfileOpen(FileName, Title, Name, New List(Of FileData), 0)
            Assert.Equal("題名", Title.Text)
            Assert.Equal("件名", Name.Text)
        End Using
        ' Six settings come back in the order they were set.
        Assert.Equal({5, 4, 2, 2, 2, 1}, {CalcPhase, ISIKIR, IKEIN, INENR, IREKI, ITANI})
        Assert.Equal(60, Durations(2))
        Assert.Equal("2002.07.02", NENS(2, 2))
        ' These are Single literals, and 12.5 and 41.5 are exact in binary, so exact equality
        ' holds after the trip through text.
        Assert.Equal(12.5!, URYOS(1, 1))
        Assert.Equal(41.5!, URYOS(2, 2))
    End Sub

End Class
