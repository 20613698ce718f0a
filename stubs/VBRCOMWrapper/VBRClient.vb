' Stands in for VBRCOMWrapper.VBRClient, the R COM client that RDotNet/VBRClientExtensions.vb forwards to.
' It drives a real R as a child process over its console: each call sends one line on which R evaluates
' the expression, then prints a marker line with the type and length of the answer and one element a line.
' An R error comes back as an exception; what R prints before the marker is console output.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Public Class VBRClient
    Private Const AsLogical = "as.logical(v)", AsInteger = "as.integer(v)", AsDouble = "as.double(v)", AsCharacter = "as.character(v)", None = "NULL"
    Private Const AsAny = "if (typeof(v) %in% c(""logical"", ""integer"", ""double"", ""character"") && !is.object(v)) v else as.character(v)"
    Private r As Process
    Private rDir, tempDir As String
    Private ReadOnly marker As String = "<vbr " & Guid.NewGuid().ToString("N") & ">"
    Private ReadOnly output As New StringBuilder

    ''' <summary>Starts R from directory, or R on the PATH when directory is empty.</summary>
    Public Sub Start(directory As String)
        rDir = directory
        Open()
    End Sub

    Public Sub Open()
        Dim si As New ProcessStartInfo(If(String.IsNullOrEmpty(rDir), "R", Path.Combine(rDir, "R")), "--vanilla --no-echo") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True,
            .RedirectStandardError = True, .StandardOutputEncoding = New UTF8Encoding(False)}
        si.EnvironmentVariables("LC_ALL") = "C.UTF-8"
        If tempDir IsNot Nothing Then si.EnvironmentVariables("TMPDIR") = tempDir
        r = Process.Start(si)
        AddHandler r.ErrorDataReceived, Sub(s, e)
                                            If e.Data Is Nothing Then Return
                                            SyncLock output
                                                output.AppendLine(e.Data)
                                            End SyncLock
                                        End Sub
        r.BeginErrorReadLine()
    End Sub

    Public Sub Close()
        r.StandardInput.WriteLine("q(""no"")")
        r.WaitForExit()
        r.Close()
        r = Nothing
    End Sub

    Public ReadOnly Property IsOpen As Boolean
        Get
            Return r IsNot Nothing AndAlso Not r.HasExited
        End Get
    End Property

    ' R evaluates expr in the global environment (printing visible values when show is set, as its console
    ' does), conv turns the value v into the answer, and the whole value stays R's .Last.value.
    Private Function Run(expr As String, conv As String, Optional show As Boolean = False) As Object
        If Not IsOpen Then Throw New InvalidOperationException("R is not open")
        r.StandardInput.WriteLine("local({v <- NULL; w <- NULL; m <- tryCatch({for (e in parse(text = " & Quote(expr) &
            ")) {v <- withVisible(eval(e, globalenv())); if (" & If(show, "v$visible", "FALSE") & ") print(v$value); v <- v$value}; w <- " & conv &
            "; NULL}, error = function(e) conditionMessage(e)); if (!is.null(m)) cat(""" & marker & " error "", gsub(""[\r\n]+"", "" "", m), ""\n"", sep = """") " &
            "else {cat(""" & marker & " "", typeof(w), "" "", length(w), ""\n"", sep = """"); writeLines(if (is.double(w)) sprintf(""%.17g"", w) " &
            "else if (is.character(w)) gsub(""\r"", ""\\r"", gsub(""\n"", ""\\n"", gsub(""\\"", ""\\\\"", w, fixed = TRUE), fixed = TRUE), fixed = TRUE) else as.character(w))}; invisible(v)})")
        Dim line As String
        Do
            line = r.StandardOutput.ReadLine()
            If line Is Nothing Then Throw New InvalidOperationException("R has ended")
            SyncLock output
                If line.Contains(marker) Then output.Append(line.Substring(0, line.IndexOf(marker))) Else output.AppendLine(line)
            End SyncLock
        Loop Until line.Contains(marker)
        Dim head = line.Substring(line.IndexOf(marker) + marker.Length + 1).Split(New Char() {" "c}, 2)
        If head(0) = "error" Then Throw New Exception(head(1))
        Dim items(CInt(head(1)) - 1) As String
        For i = 0 To items.Length - 1
            items(i) = r.StandardOutput.ReadLine()
        Next
        Select Case head(0)
            Case "logical" : Return Array.ConvertAll(items, Function(s) Boolean.Parse(s))
            Case "integer" : Return Array.ConvertAll(items, Function(s) Integer.Parse(s, CultureInfo.InvariantCulture))
            Case "double" : Return Array.ConvertAll(items, AddressOf ToDouble)
            Case Else : Return Array.ConvertAll(items, Function(s) Regex.Replace(s, "\\(.)", Function(m) If(m.Value = "\n", vbLf, If(m.Value = "\r", vbCr, m.Groups(1).Value))))
        End Select
    End Function

    Private Shared Function ToDouble(s As String) As Double
        Select Case s
            Case "Inf" : Return Double.PositiveInfinity
            Case "-Inf" : Return Double.NegativeInfinity
            Case "NA", "NaN" : Return Double.NaN
        End Select
        Return Double.Parse(s, CultureInfo.InvariantCulture)
    End Function

    ' A .NET value (Nothing, String, Boolean, Integer, other numbers, or an array of them) as R source.
    Private Shared Function Lit(value As Object) As String
        If value Is Nothing Then Return "NULL"
        If TypeOf value Is String Then Return Quote(value)
        If TypeOf value Is Boolean Then Return If(CBool(value), "TRUE", "FALSE")
        If TypeOf value Is Integer Then Return value & "L"
        If TypeOf value Is Array Then Return "c(" & String.Join(", ", CType(value, Array).Cast(Of Object).Select(AddressOf Lit)) & ")"
        Dim d = CDbl(value)
        If Double.IsInfinity(d) Then Return If(d > 0, "Inf", "-Inf")
        Return d.ToString("R", CultureInfo.InvariantCulture)
    End Function

    ' An R string literal in plain ASCII, so nothing depends on the console's code page.
    Private Shared Function Quote(s As String) As String
        Dim b As New StringBuilder("""")
        For i = 0 To s.Length - 1
            Dim c = s(i)
            If c = "\"c OrElse c = """"c Then
                b.Append("\"c).Append(c)
            ElseIf c = vbLf Then
                b.Append("\n")
            ElseIf c = vbCr Then
                b.Append("\r")
            ElseIf Char.IsSurrogatePair(s, i) Then
                b.Append("\U{" & Hex(Char.ConvertToUtf32(s, i)) & "}")
                i += 1
            ElseIf AscW(c) > 126 Then
                b.Append("\u{" & Hex(AscW(c)) & "}")
            Else
                b.Append(c)
            End If
        Next
        Return b.Append(""""c).ToString()
    End Function

    Private Function AssignRun(expr As String, value As Object, conv As String) As Object
        Return Run(expr & " <- " & Lit(value) & vbLf & expr, conv)
    End Function

    Private Function GetRun(symbol As String, conv As String) As Object
        Return Run("get(" & Quote(symbol) & ")", conv)
    End Function

    Private Sub SetRun(symbol As String, value As Object)
        Run("assign(" & Quote(symbol) & ", " & Lit(value) & ")", None)
    End Sub

    ''' <summary>True once R has evaluated Expr; an R error raises an exception, as in every call here.</summary>
    Public Function EvalVoid(Expr As String) As Boolean
        Run(Expr, None)
        Return True
    End Function

    Public Function EvalBooleanResult(Expr As String) As Boolean
        Return Run(Expr, AsLogical)(0)
    End Function

    Public Function EvalIntegerResult(Expr As String) As Integer
        Return Run(Expr, AsInteger)(0)
    End Function

    Public Function EvalDoubleResult(Expr As String) As Double
        Return Run(Expr, AsDouble)(0)
    End Function

    Public Function EvalStringResult(Expr As String) As String
        Return Run(Expr, AsCharacter)(0)
    End Function

    Public Function EvalGetLength(expr As String) As Integer
        Return Run(expr, "length(v)")(0)
    End Function

    ''' <summary>The AssignEval functions run Expr &lt;- Value in R, then read Expr back.</summary>
    Public Function AssignEvalVoid(Expr As String, Value As Object) As Boolean
        AssignRun(Expr, Value, None)
        Return True
    End Function

    Public Function AssignEvalBooleanResult(Expr As String, Value As Boolean) As Boolean
        Return AssignRun(Expr, Value, AsLogical)(0)
    End Function

    Public Function AssignEvalIntegerResult(Expr As String, Value As Integer) As Integer
        Return AssignRun(Expr, Value, AsInteger)(0)
    End Function

    Public Function AssignEvalDoubleResult(Expr As String, Value As Double) As Double
        Return AssignRun(Expr, Value, AsDouble)(0)
    End Function

    Public Function AssignEvalStringResult(Expr As String, Value As String) As String
        Return AssignRun(Expr, Value, AsCharacter)(0)
    End Function

    Public Sub AssignSetBooleanArrayResult(Expr As String, Value() As Boolean)
        AssignRun(Expr, Value, None)
    End Sub

    Public Sub AssignSetIntegerArrayResult(Expr As String, value() As Integer)
        AssignRun(Expr, value, None)
    End Sub

    Public Sub AssignSetDoubleArrayResult(Expr As String, value() As Double)
        AssignRun(Expr, value, None)
    End Sub

    Public Sub AssignSetStringArrayResult(Expr As String, value() As String)
        AssignRun(Expr, value, None)
    End Sub

    Public Sub EvaluateNoReturn(Expr As Object)
        Run(CStr(Expr), None)
    End Sub

    Public Function EvaluateGetObjectSize(varname As String) As Double
        Return Run(varname, "as.double(object.size(v))")(0)
    End Function

    ''' <summary>R's answer as Boolean, Integer, Double or String (other types as text); an array unless it has one element.</summary>
    Public Function Evaluate(Expr As String) As Object
        Dim a = Run(Expr, AsAny)
        Return If(a.Length = 1, a(0), a)
    End Function

    Public Property DefaultWorkingDirectory As String
        Get
            Return Run("getwd()", AsCharacter)(0)
        End Get
        Set(value As String)
            Run("setwd(" & Quote(value) & ")", None)
        End Set
    End Property

    ''' <summary>R fixes its temp directory at start-up: a value set here is the TMPDIR of the next R opened.</summary>
    Public Property DefaultTempDirectory As String
        Get
            Return Run("tempdir()", AsCharacter)(0)
        End Get
        Set(value As String)
            tempDir = value
        End Set
    End Property

    Public Function Assign(Expr As String, Value As Object) As Object
        Dim a = AssignRun(Expr, Value, AsAny)
        Return If(a.Length = 1, a(0), a)
    End Function

    Public Function GetSymbol(Symbol As String) As Object
        Dim a = GetRun(Symbol, AsAny)
        Return If(a.Length = 1, a(0), a)
    End Function

    Public Sub SetSymbol(Symbol As String, Value As Object)
        SetRun(Symbol, Value)
    End Sub

    Public Function GetVar(Symbol As String) As Object
        Return GetSymbol(Symbol)
    End Function

    Public Sub SetVar(Symbol As String, value As Object)
        SetRun(Symbol, value)
    End Sub

    Public Function GetInt(Symbol As String) As Integer
        Return GetRun(Symbol, AsInteger)(0)
    End Function

    ''' <summary>GetIntVal and GetStringVal read R's .Last.value, the value of the previous call.</summary>
    Public ReadOnly Property GetIntVal As Integer
        Get
            Return Run(".Last.value", AsInteger)(0)
        End Get
    End Property

    Public Sub SetInt(Symbol As String, value As Integer)
        SetRun(Symbol, value)
    End Sub

    Public Function GetString(Symbol As String) As String
        Return GetRun(Symbol, AsCharacter)(0)
    End Function

    Public ReadOnly Property GetStringVal As String
        Get
            Return Run(".Last.value", AsCharacter)(0)
        End Get
    End Property

    Public Sub SetString(Symbol As String, value As String)
        SetRun(Symbol, value)
    End Sub

    Public Function GetBooleanArray(Symbol As String) As Boolean()
        Return GetRun(Symbol, AsLogical)
    End Function

    Public Sub SetBooleanArray(Symbol As String, value() As Boolean)
        SetRun(Symbol, value)
    End Sub

    Public Function GetIntegerArray(Symbol As String) As Integer()
        Return GetRun(Symbol, AsInteger)
    End Function

    Public Sub SetIntegerArray(Symbol As String, value() As Integer)
        SetRun(Symbol, value)
    End Sub

    Public Function GetDoubleArray(Symbol As String) As Double()
        Return GetRun(Symbol, AsDouble)
    End Function

    Public Sub SetDoubleArray(Symbol As String, value() As Double)
        SetRun(Symbol, value)
    End Sub

    Public Function GetStringArray(Symbol As String) As String()
        Return GetRun(Symbol, AsCharacter)
    End Function

    Public Sub SetStringArray(Symbol As String, value() As String)
        SetRun(Symbol, value)
    End Sub

    ''' <summary>msg goes to R as console input: R runs it and prints visible values, as its console does.</summary>
    Public Sub WriteText(msg As String)
        Run(msg, None, True)
    End Sub

    ''' <summary>
    ''' What R has written to its console (stdout and stderr) since the last read, at most maxlen characters.
    ''' R runs here without an interactive console, so prompt and addtohistory have nothing to act on.
    ''' </summary>
    Public Function ReadConsole(prompt As String, maxlen As Integer, addtohistory As Integer) As String
        SyncLock output
            Dim s = output.ToString(0, Math.Min(maxlen, output.Length))
            output.Remove(0, s.Length)
            Return s
        End SyncLock
    End Function
End Class
