' Wraps code held in InternalCode into a public class of the requested name, compiles it in memory
' with the shared Visual Basic code provider, and returns a new instance of that class, or Nothing
' after storing the compile errors. CompileOptions must be set before the call, because it
' supplies the imports and extra references. The parameters and results of the last compilation
' stay on the instance.
Imports System.CodeDom.Compiler

Public Class ValutatoreFunzione

#Region " Variables "

    Public CompileOptions As CompileOptions
    Public InternalCode As String
    Public CompilerParameters As CompilerParameters
    Public CompilerResults As CompilerResults
#End Region


#Region " Methods "

    Public Function CompilaClasseCreaIstanza(ByVal MessagingSystem As AppBasics.MessagingSystem, ByVal NomeClasse As String) As Object

        ' The imports come first, so with NomeClasse "Calc" the source reads as the imports, then
        ' "Public Class Calc", the code, then "end class".
        Dim CompletedClassCode As String = _
                vbCrLf & Me.CompileOptions.CompileImports & _
                vbCrLf & vbCrLf & "Public Class " & NomeClasse & vbCrLf & AppBasics.G_MyTab & AppBasics.G_MyTab & Me.InternalCode & vbCrLf & vbCrLf & "end class"

        Me.CompilerParameters = New CompilerParameters()
        With Me.CompilerParameters
            .IncludeDebugInformation = False
            .GenerateInMemory = True
            .GenerateExecutable = False
            .CompilerOptions = "/target:library /optimize"

            Dim NomeDLL_AppBasics As String = AppBasics.G_APPBASIC_Location
            ' The two fixed assemblies are referenced only if their files exist; each entry in
            ' CompileOptions.References is added unconditionally.
            If IO.File.Exists(NomeDLL_AppBasics) Then .ReferencedAssemblies.Add(NomeDLL_AppBasics)

            Dim NomeDLL_ReportingEngine As String = G_REPORTINGENGINE_Location
            If IO.File.Exists(NomeDLL_ReportingEngine) Then .ReferencedAssemblies.Add(NomeDLL_ReportingEngine)

            For Each RefDLLLibrary In Me.CompileOptions.References
                .ReferencedAssemblies.Add(RefDLLLibrary)
            Next
        End With

        Me.CompilerResults = AppBasics.G_MyVBCodeProvider.CompileAssemblyFromSource(Me.CompilerParameters, CompletedClassCode)

        ' Errors also holds warnings; only errors send the code to the error branch.
        If Not Me.CompilerResults.Errors.HasErrors AndAlso Me.CompilerResults.CompiledAssembly IsNot Nothing Then

            Dim ClassType As Type
            ' Lookup by the plain name works because the generated class is declared outside any
            ' namespace.
            ClassType = Me.CompilerResults.CompiledAssembly.GetType(NomeClasse)
            If ClassType Is Nothing Then

                Dim TestoErrore As String = "Class type is null"

                MessagingSystem.StoreMultilineErrorText(TestoErrore)

                If TypeOf MessagingSystem Is AppBasics.MessagingSystemForWinforms = False Then
                    Throw New Exception(TestoErrore)
                End If

            End If

            Return System.Activator.CreateInstance(ClassType)

        Else


            Dim TestoErrori_Dizionario As New System.Text.StringBuilder


            ' The error lines that follow count lines of the generated source, which begins with a
            ' blank line and the imports, so they are offset from the lines of InternalCode.
            TestoErrori_Dizionario.Append(DateTime.Now.ToShortDateString & "  " & DateTime.Now.ToLongTimeString & " Compilation errors found in class " & NomeClasse & vbCrLf)
            For Each RuntimeError As CompilerError In Me.CompilerResults.Errors
                TestoErrori_Dizionario.Append(vbCrLf & "Line:" & RuntimeError.Line & " " & RuntimeError.ErrorText)
            Next

            MessagingSystem.StoreMultilineErrorText(TestoErrori_Dizionario.ToString)

        End If

        Return Nothing

    End Function

#End Region

End Class
