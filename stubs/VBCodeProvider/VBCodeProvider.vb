' Stand-in for the Visual Basic CodeDOM compiler (Microsoft.VisualBasic.VBCodeProvider), whose
' vbc/vbnc is not there under Mono. Only CompileAssemblyFromSource is provided: it hands the source
' on to the Roslyn compiler of the Microsoft.CodeAnalysis.VisualBasic package, then loads the result.
Imports System.CodeDom.Compiler
Imports System.IO
Imports System.Linq
Imports Microsoft.CodeAnalysis
Imports Microsoft.CodeAnalysis.VisualBasic

Public Class VBCodeProvider
    Inherits CodeDomProvider

    ' Referenced by default, as the VB compiler does.
    Private Shared ReadOnly DefaultReferences As String() = {"mscorlib.dll", "System.dll", "System.Core.dll", "System.Data.dll", "System.Drawing.dll", "System.Windows.Forms.dll", "Microsoft.VisualBasic.dll"}

    Public Overrides ReadOnly Property FileExtension As String
        Get
            Return "vb"
        End Get
    End Property

    Public Overrides Function CompileAssemblyFromSource(options As CompilerParameters, ParamArray sources As String()) As CompilerResults
        Dim Results As New CompilerResults(options.TempFiles)
        Dim Trees = sources.Select(Function(s) VisualBasicSyntaxTree.ParseText(s)).ToArray()

        ' Names given without a folder are looked up in the folder of the running runtime.
        Dim FrameworkDir As String = Path.GetDirectoryName(GetType(Object).Assembly.Location)
        Dim References As New List(Of MetadataReference)
        For Each Name As String In DefaultReferences.Concat(options.ReferencedAssemblies.Cast(Of String)()).Distinct(StringComparer.OrdinalIgnoreCase)
            Dim FilePath As String = If(File.Exists(Name), Path.GetFullPath(Name), Directory.GetFiles(FrameworkDir).FirstOrDefault(Function(f) String.Equals(Path.GetFileName(f), Name, StringComparison.OrdinalIgnoreCase)))
            If FilePath Is Nothing Then
                Results.Errors.Add(New CompilerError(String.Empty, 0, 0, "BC2017", "could not find library '" & Name & "'"))
            Else
                References.Add(MetadataReference.CreateFromFile(FilePath))
            End If
        Next

        Dim Optimize As Boolean = options.CompilerOptions IsNot Nothing AndAlso options.CompilerOptions.Split(" "c).Any(Function(o) o = "/optimize" OrElse o = "/optimize+")
        Dim CompilationOptions As New VisualBasicCompilationOptions(If(options.GenerateExecutable, OutputKind.ConsoleApplication, OutputKind.DynamicallyLinkedLibrary),
                                                                    optionStrict:=OptionStrict.Off, optionInfer:=False, optionExplicit:=True,
                                                                    optimizationLevel:=If(Optimize, OptimizationLevel.Release, OptimizationLevel.Debug))
        Dim AssemblyName As String = If(String.IsNullOrEmpty(options.OutputAssembly), Path.GetFileNameWithoutExtension(Path.GetRandomFileName()), Path.GetFileNameWithoutExtension(options.OutputAssembly))
        Dim Compilation = VisualBasicCompilation.Create(AssemblyName, Trees, References, CompilationOptions)

        Using Image As New MemoryStream
            Dim EmitResult = Compilation.Emit(Image)
            For Each Diagnostic In EmitResult.Diagnostics.Where(Function(d) d.Severity = DiagnosticSeverity.Error OrElse d.Severity = DiagnosticSeverity.Warning)
                Dim Position = Diagnostic.Location.GetLineSpan().StartLinePosition
                Dim CompilerError As New CompilerError(String.Empty, Position.Line + 1, Position.Character + 1, Diagnostic.Id, Diagnostic.GetMessage())
                CompilerError.IsWarning = Diagnostic.Severity = DiagnosticSeverity.Warning
                Results.Errors.Add(CompilerError)
                Results.Output.Add(Diagnostic.ToString())
            Next
            Results.NativeCompilerReturnValue = If(EmitResult.Success, 0, 1)
            If EmitResult.Success Then
                If options.GenerateInMemory Then
                    Results.CompiledAssembly = Reflection.Assembly.Load(Image.ToArray())
                Else
                    Dim OutputPath As String = If(String.IsNullOrEmpty(options.OutputAssembly), options.TempFiles.AddExtension(If(options.GenerateExecutable, "exe", "dll")), options.OutputAssembly)
                    File.WriteAllBytes(OutputPath, Image.ToArray())
                    Results.PathToAssembly = OutputPath
                End If
            End If
        End Using
        Return Results
    End Function

    <Obsolete>
    Public Overrides Function CreateCompiler() As ICodeCompiler
        Throw New NotSupportedException()
    End Function

    <Obsolete>
    Public Overrides Function CreateGenerator() As ICodeGenerator
        Throw New NotSupportedException()
    End Function

End Class
