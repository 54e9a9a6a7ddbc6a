Imports System.Drawing
Imports System.Drawing.Printing
Imports PCI_Sample
Imports Xunit

' pd_PrintPage driven with the Graphics of a Bitmap; nothing reaches a printer.
Public Class PrintTests
    Private Shared ReadOnly bmp As New Bitmap(400, 400)
    Private Shared ReadOnly g As Graphics = Graphics.FromImage(bmp)

    Private Shared Function Page(ByVal width As Integer, ByVal lines As Integer) As Boolean
        Dim e As New PrintPageEventArgs(g, New Rectangle(0, 0, width, printFont.Height * lines + 1), New Rectangle(0, 0, 400, 400), Nothing)
        pd_PrintPage(Nothing, e)
        Return e.HasMorePages
    End Function

    <Fact>
    Public Sub A_long_line_breaks_before_the_character_that_overflows()
        printFont = New Font(FontFamily.GenericMonospace, 10)
        printText = New String("W"c, 60)
        printPosition = 0
        Assert.True(Page(100, 1))
        Dim n = printPosition
        Assert.InRange(g.MeasureString(printText.Substring(0, n), printFont).Width, 1, 100)
        Assert.True(g.MeasureString(printText.Substring(0, n + 1), printFont).Width > 100)
    End Sub

    <Fact>
    Public Sub Each_line_end_ends_one_line_and_pages_follow()
        printFont = New Font(FontFamily.GenericMonospace, 10)
        printText = "A" & vbCrLf & "B" & vbCr & "C" & vbLf & "D" & vbCrLf & "E"
        printPosition = 0
        Assert.True(Page(300, 2))
        Assert.Equal(4, printPosition)
        Assert.True(Page(300, 2))
        Assert.Equal(8, printPosition)
        Assert.False(Page(300, 2))
        Assert.Equal(0, printPosition)
    End Sub
End Class
