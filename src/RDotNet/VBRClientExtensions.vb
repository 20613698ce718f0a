' Exposes each member of VBRCOMWrapper.VBRClient as an extension method that forwards its
' arguments unchanged to the member of the same name and returns that member's result as is.
' Read-write properties become overload pairs, where the one-argument form reads and the
' two-argument form writes. Nothing is cached, checked or converted here, so all state lives in
' the VBRClient instance passed as vbr. Any exception raised by the forwarded call reaches the
' caller untouched. Start is the one method that adds an input, taking the R location from
' application settings.
Imports System.Text

Namespace RDotNet
#Region "vb R client wrapper"

    ''' <summary>
    ''' Thin wrapper around the primitives.VBRClient R COM class to
    ''' make it more accessible to the parts of FasterR VB.NET code.
    ''' Compared to the VBRClient class, it provides no extra
    ''' functionality but converts method calls to extension methods
    ''' and properties to get/set extension methods.
    ''' </summary>
    ''' <remarks></remarks>
    Public Module VBRClientExtensions

        ' ReSharper disable InconsistentNaming
        <System.Runtime.CompilerServices.Extension()> _
        Public Function EvalVoid(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String) As Boolean
            ' Visual Basic binds vbr.EvalVoid to an instance member of VBRClient ahead of this
            ' extension whenever one fits, and the same holds for every forwarder below. If vbr is
            ' Nothing, the member access throws NullReferenceException.
            Return vbr.EvalVoid(Expr)
        End Function

        ''' <summary>
        ''' The Boolean comes straight from the client, so what it means and when it is False is
        ''' decided there, not here.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function EvalBooleanResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String) As Boolean
            Return vbr.EvalBooleanResult(Expr)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function EvalIntegerResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String) As Integer
            Return vbr.EvalIntegerResult(Expr)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function EvalDoubleResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String) As Double
            Return vbr.EvalDoubleResult(Expr)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function EvalStringResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String) As String
            Return vbr.EvalStringResult(Expr)
        End Function

        ''' <summary>
        ''' The lowercase expr parameter works the same as Expr elsewhere. The count returned is the
        ''' client's answer, unchanged.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function EvalGetLength(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal expr As String) As Integer
            Return vbr.EvalGetLength(expr)
        End Function

        ''' <summary>
        ''' Value is typed Object, so any .NET value reaches the client and any conversion for R
        ''' happens there. The typed AssignEval overloads below fix the value type at compile time
        ''' instead.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function AssignEvalVoid(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String, ByVal Value As Object) As Boolean
            Return vbr.AssignEvalVoid(Expr, Value)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function AssignEvalBooleanResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String, ByVal Value As Boolean) As Boolean
            Return vbr.AssignEvalBooleanResult(Expr, Value)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function AssignEvalIntegerResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String, ByVal Value As Integer) As Integer
            Return vbr.AssignEvalIntegerResult(Expr, Value)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function AssignEvalDoubleResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String, ByVal Value As Double) As Double
            Return vbr.AssignEvalDoubleResult(Expr, Value)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function AssignEvalStringResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String, ByVal Value As String) As String
            Return vbr.AssignEvalStringResult(Expr, Value)
        End Function

        ''' <summary>
        ''' These Subs hand the caller's array reference to the client and return nothing. A Nothing
        ''' or empty array is passed through with no check.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub AssignSetBooleanArrayResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String, ByVal Value() As Boolean)
            vbr.AssignSetBooleanArrayResult(Expr, Value)
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub AssignSetIntegerArrayResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String, ByVal value() As Integer)
            vbr.AssignSetIntegerArrayResult(Expr, value)
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub AssignSetDoubleArrayResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String, ByVal value() As Double)
            vbr.AssignSetDoubleArrayResult(Expr, value)
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub AssignSetStringArrayResult(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String, ByVal value() As String)
            vbr.AssignSetStringArrayResult(Expr, value)
        End Sub


        ''' <summary>
        ''' This overload takes a String. The Object overload further down takes anything else, and
        ''' a String argument binds here because the String overload is the more specific one.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub EvaluateNoReturn(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String)
            vbr.EvaluateNoReturn(Expr)
        End Sub
        ''' <summary>
        ''' varname names an R object, and the Double is returned without scaling.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function EvaluateGetObjectSize(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal varname As String) As Double
            Return vbr.EvaluateGetObjectSize(varname)
        End Function

        ''' <summary>
        ''' Extension methods cannot be properties, so each property becomes a getter overload
        ''' taking only vbr.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function DefaultWorkingDirectory(ByVal vbr As VBRCOMWrapper.VBRClient) As String
            Return vbr.DefaultWorkingDirectory
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function DefaultTempDirectory(ByVal vbr As VBRCOMWrapper.VBRClient) As String
            Return vbr.DefaultTempDirectory
        End Function

        ''' <summary>
        ''' The setter overload differs from the getter only by the extra value argument, which is
        ''' assigned straight to the client property.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub DefaultWorkingDirectory(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal value As String)
            vbr.DefaultWorkingDirectory = value
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub DefaultTempDirectory(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal value As String)
            vbr.DefaultTempDirectory = value
        End Sub


#Region "Advanced functions"
        ' Evaluate a string and return the result
        <System.Runtime.CompilerServices.Extension()> _
        Public Function Evaluate(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String) As Object
            ' The result is an untyped Object, so the caller must cast it to the type it expects.
            Return vbr.Evaluate(Expr)
        End Function

        ' Evaluate a string and don't return anything
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub EvaluateNoReturn(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As Object)
            ' This overload is picked when the argument's static type is not String, for example a
            ' variable declared As Object.
            vbr.EvaluateNoReturn(Expr)
        End Sub

        ''' <summary>
        ''' No open or closed flag is kept here, so the open state is only what vbr itself reports
        ''' through IsOpen.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub Open(ByVal vbr As VBRCOMWrapper.VBRClient)
            vbr.Open()
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub Close(ByVal vbr As VBRCOMWrapper.VBRClient)
            vbr.Close()
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Function IsOpen(ByVal vbr As VBRCOMWrapper.VBRClient) As Boolean
            Return vbr.IsOpen
        End Function

        ''' <summary>
        ''' Assign returns the client's Object result, which the caller must cast.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function Assign(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Expr As String, ByVal Value As Object) As Object
            Return vbr.Assign(Expr, Value)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetSymbol(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String) As Object
            Return vbr.GetSymbol(Symbol)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub SetSymbol(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String, ByVal Value As Object)
            vbr.SetSymbol(Symbol, Value)
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetVar(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String) As Object
            Return vbr.GetVar(Symbol)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub SetVar(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String, ByVal value As Object)
            vbr.SetVar(Symbol, value)
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetInt(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String) As Integer
            Return vbr.GetInt(Symbol)
        End Function

        ''' <summary>
        ''' No symbol is passed, so the value comes only from whatever the client's own GetIntVal
        ''' returns.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetIntVal(ByVal vbr As VBRCOMWrapper.VBRClient) As Integer
            Return vbr.GetIntVal
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub SetInt(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String, ByVal value As Integer)
            vbr.SetInt(Symbol, value)
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetString(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String) As String
            Return vbr.GetString(Symbol)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetStringVal(ByVal vbr As VBRCOMWrapper.VBRClient) As String
            Return vbr.GetStringVal
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub SetString(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String, ByVal value As String)
            vbr.SetString(Symbol, value)
        End Sub

        ''' <summary>
        ''' The array returned is whatever the client hands back. No length or Nothing check is made
        ''' here.
        ''' </summary>
        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetBooleanArray(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String) As Boolean()
            Return vbr.GetBooleanArray(Symbol)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub SetBooleanArray(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String, ByVal value() As Boolean)
            vbr.SetBooleanArray(Symbol, value)
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetIntegerArray(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String) As Integer()
            Return vbr.GetIntegerArray(Symbol)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub SetIntegerArray(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String, ByVal value() As Integer)
            vbr.SetIntegerArray(Symbol, value)
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetDoubleArray(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String) As Double()
            Return vbr.GetDoubleArray(Symbol)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub SetDoubleArray(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String, ByVal value() As Double)
            vbr.SetDoubleArray(Symbol, value)
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Function GetStringArray(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String) As String()
            Return vbr.GetStringArray(Symbol)
        End Function

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub SetStringArray(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal Symbol As String, ByVal value() As String)
            vbr.SetStringArray(Symbol, value)
        End Sub

        ' Event handling

        <System.Runtime.CompilerServices.Extension()> _
        Public Sub WriteText(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal msg As String)
            ' The message is forwarded as is, with no formatting or newline added.
            vbr.WriteText(msg)
        End Sub

        <System.Runtime.CompilerServices.Extension()> _
        Public Function ReadConsole(ByVal vbr As VBRCOMWrapper.VBRClient, ByVal prompt As String, ByVal maxlen As Integer, ByVal [addtohistory] As Integer) As String
            ' [addtohistory] is an escaped identifier and names the same parameter as
            ' addtohistory. Both numbers pass through unchecked.
            Return vbr.ReadConsole(prompt, maxlen, [addtohistory])
        End Function
#End Region

        ' ReSharper restore InconsistentNaming

        ' ReSharper disable InconsistentNaming
        <System.Runtime.CompilerServices.Extension()> _
        Public Sub Start(ByVal vbr As VBRCOMWrapper.VBRClient)
            ' My.Application.RDirectory is read at call time, so it must hold the R location
            ' before Start is called.
            vbr.Start(My.Application.RDirectory)
        End Sub

    End Module
#End Region
End Namespace
