' Stand-in for the COM MSScriptControl.ScriptControl (the Windows script control that runs VBScript),
' which doesn't exist here. It runs the script through the Visual Basic compiler package
' (Microsoft.CodeAnalysis.VisualBasic): the script text is wrapped in a Module with Option Strict Off and
' Option Explicit Off, compiled in memory, loaded and its Sub called. Only the members that
' cls_LayoutDesigner calls are here.
Imports System.Reflection
Imports Microsoft.CodeAnalysis
Imports Microsoft.CodeAnalysis.VisualBasic

Namespace MSScriptControl

    Public Class ScriptControl

        Public Property Language As String

        ' Kept as set; the compiled script can reach whatever its references (mscorlib, System,
        ' Microsoft.VisualBasic) offer.
        Public Property UseSafeSubset As Boolean

        ' The lines put before the script; errors are reported with line numbers of the script itself.
        Private Const Header As String = "Option Strict Off" & vbCrLf & "Option Explicit Off" & vbCrLf &
            "Imports Microsoft.VisualBasic" & vbCrLf & "Module Script" & vbCrLf
        Private Const HeaderLines As Integer = 4
        Private Const Members As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.IgnoreCase

        Private Shared References As MetadataReference()

        Private Code As String = ""
        Private ScriptModule As Type

        Public Sub AddCode(ByVal Code As String)
            Me.Code = Me.Code & Code & vbCrLf
            ScriptModule = Nothing
        End Sub

        ''' <summary>
        ''' Calls the named Sub of the script, compiling the script first if needed. Compile and run
        ''' errors are thrown as exceptions carrying the compiler's or the runtime's message.
        ''' </summary>
        Public Sub Run(ByVal ProcedureName As String)
            Dim Procedure As MethodInfo = Compiled().GetMethod(ProcedureName, Members)
            If Procedure Is Nothing Then Throw New MissingMethodException("Script", ProcedureName)
            Try
                Procedure.Invoke(Nothing, Nothing)
            Catch ex As TargetInvocationException
                Throw New Exception(ex.InnerException.Message, ex.InnerException)
            End Try
        End Sub

        ''' <summary>
        ''' Returns the current value of a module-level variable of the script (the caller asks for
        ''' the one the script's Sub has set).
        ''' </summary>
        Public Function Eval(ByVal Expression As String) As Object
            Dim Variable As FieldInfo = Compiled().GetField(Trim(Expression), Members)
            If Variable Is Nothing Then Throw New NotSupportedException("Eval reads only a module-level variable of the script: " & Expression)
            Return Variable.GetValue(Nothing)
        End Function

        Private Function Compiled() As Type
            If ScriptModule IsNot Nothing Then Return ScriptModule

            If References Is Nothing Then
                References = {MetadataReference.CreateFromFile(GetType(Object).Assembly.Location),
                              MetadataReference.CreateFromFile(GetType(Uri).Assembly.Location),
                              MetadataReference.CreateFromFile(GetType(Constants).Assembly.Location)}
            End If

            Dim Tree = VisualBasicSyntaxTree.ParseText(Header & Code & "End Module" & vbCrLf)
            Dim Compilation = VisualBasicCompilation.Create("Script" & Guid.NewGuid().ToString("N"), {Tree}, References,
                                                            New VisualBasicCompilationOptions(OutputKind.DynamicallyLinkedLibrary))
            Using Image As New IO.MemoryStream
                Dim Result = Compilation.Emit(Image)
                If Not Result.Success Then
                    Dim Message As String = ""
                    For Each Diagnostic In Result.Diagnostics
                        If Diagnostic.Severity = DiagnosticSeverity.Error Then
                            Message = Message & "Line " & (Diagnostic.Location.GetLineSpan().StartLinePosition.Line + 1 - HeaderLines) &
                                ": " & Diagnostic.GetMessage() & vbCrLf
                        End If
                    Next
                    Throw New Exception(Message.TrimEnd())
                End If
                ScriptModule = Assembly.Load(Image.ToArray()).GetType("Script")
            End Using
            Return ScriptModule
        End Function

    End Class

End Namespace
