Imports System.CodeDom.Compiler
Imports System.IO
Imports System.Reflection
Imports Microsoft.CodeAnalysis
Imports Microsoft.CodeAnalysis.VisualBasic

Public Enum Languages
    VB
End Enum

''' <summary>
''' Compiles the site scripts. Mono has no VB compiler of its own, so Roslyn
''' (Microsoft.CodeAnalysis.VisualBasic) compiles them.
''' </summary>
Public Module ScriptCompiler

    ''' <summary>
    ''' Builds the source into a DLL with Roslyn, writes it to outputPath and loads it. Only error
    ''' diagnostics are copied into the returned CompilerResults, and CompiledAssembly stays unset
    ''' when Emit fails.
    ''' </summary>
    Public Function CompileCode(ByVal source As String, ByVal outputPath As String, ByVal language As Languages) As CompilerResults
        Dim results As New CompilerResults(New TempFileCollection())
        Dim references As New List(Of MetadataReference)
        ' References the assemblies that define Object, Uri, Enumerable, Strings and IScript. A
        ' script can use only these plus whatever they expose, and it needs the last one to
        ' implement IScript.
        For Each asm As Assembly In {GetType(Object).Assembly, GetType(Uri).Assembly, GetType(System.Linq.Enumerable).Assembly, GetType(Microsoft.VisualBasic.Strings).Assembly, GetType(Interfaces.IScript).Assembly}
            references.Add(MetadataReference.CreateFromFile(asm.Location))
        Next
        ' With Option Strict Off, scripts may use late binding and implicit narrowing. The global
        ' imports let them name IScript and IHost without Imports lines.
        Dim options As New VisualBasicCompilationOptions(OutputKind.DynamicallyLinkedLibrary, optionStrict:=OptionStrict.Off,
            globalImports:=GlobalImport.Parse("System", "Microsoft.VisualBasic", "Interfaces"))
        ' The GUID suffix gives each compilation a distinct assembly name, e.g. "dll" followed by
        ' 32 hex digits.
        Dim compilation As VisualBasicCompilation = VisualBasicCompilation.Create(Path.GetFileName(outputPath) & Guid.NewGuid().ToString("N"),
            {VisualBasicSyntaxTree.ParseText(source)}, references, options)
        Using image As New MemoryStream()
            Dim emitted = compilation.Emit(image)
            For Each d As Diagnostic In emitted.Diagnostics
                If d.Severity = DiagnosticSeverity.Error Then
                    Dim position = d.Location.GetLineSpan().StartLinePosition
                    ' Roslyn positions are zero-based. Adding 1 makes them the 1-based line and
                    ' column that compileScript shows.
                    results.Errors.Add(New CompilerError(String.Empty, position.Line + 1, position.Character + 1, d.Id, d.GetMessage()))
                End If
            Next
            If emitted.Success Then
                File.WriteAllBytes(outputPath, image.ToArray())
                ' Loading from the bytes rather than from the file keeps outputPath from being
                ' held by the load, so a later compile can overwrite it.
                results.CompiledAssembly = Assembly.Load(image.ToArray())
            End If
        End Using
        Return results
    End Function

    ''' <summary>An instance of the first class of asm that implements the interface.</summary>
    Public Function createObjFromInterface(ByVal asm As Assembly, ByVal interfaceName As String) As Object
        ' Types are tested in the order GetTypes returns them, and the first concrete class is
        ' used. Activator needs a public parameterless constructor. When no class matches, Nothing
        ' is returned.
        For Each t As Type In asm.GetTypes()
            If t.IsClass AndAlso Not t.IsAbstract AndAlso t.GetInterface(interfaceName) IsNot Nothing Then
                Return Activator.CreateInstance(t)
            End If
        Next
        Return Nothing
    End Function

End Module
