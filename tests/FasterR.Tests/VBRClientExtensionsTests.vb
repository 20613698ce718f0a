Imports FasterR.RDotNet
Imports Xunit

' RDotNet/VBRClientExtensions.vb over the VBRClient stand-in, which runs R (R on the PATH).
Public Class VBRClientExtensionsTests
    Implements IDisposable

    Private ReadOnly vbr As New VBRCOMWrapper.VBRClient

    Public Sub New()
        Open(vbr)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close(vbr)
    End Sub

    <Fact>
    Public Sub DrivesAnRSession()
        SetDoubleArray(vbr, "x", {1.5, 2.5, 8})
        Assert.Equal(4.0, EvalDoubleResult(vbr, "mean(x)"))
        Assert.Equal(3, EvalGetLength(vbr, "x"))
        Assert.Equal("1.5-2.5-8", EvalStringResult(vbr, "paste(x, collapse = '-')"))
        Dim dir = IO.Directory.CreateTempSubdirectory().FullName
        DefaultWorkingDirectory(vbr, dir)
        Assert.Equal(dir, DefaultWorkingDirectory(vbr))
        WriteText(vbr, "rev(x)")
        Assert.Equal("[1] 8.0 2.5 1.5" & Environment.NewLine, ReadConsole(vbr, "> ", 1000, 0))
    End Sub

    <Fact>
    Public Sub FailingExpressionRaisesRErrorAndSessionGoesOn()
        Dim ex = Assert.Throws(Of Exception)(Sub() EvalDoubleResult(vbr, "stop('no data')"))
        Assert.Equal("no data", ex.Message)
        ' An unfinished expression must not leave R waiting for more input.
        Assert.Contains("unexpected end of input", Assert.Throws(Of Exception)(Sub() EvalVoid(vbr, "f <- function() {")).Message)
        Assert.Equal(2, EvalIntegerResult(vbr, "1L + 1L"))
    End Sub

    <Fact>
    Public Sub DoubleForIntegerValueIsRoundedAtCallSite()
        ' The module's comment: with Option Strict Off, 2.5 becomes 2 (banker's rounding).
        Assert.Equal(2, AssignEvalIntegerResult(vbr, "n", 2.5))
        Assert.Equal("integer", EvalStringResult(vbr, "typeof(n)"))
    End Sub
End Class
