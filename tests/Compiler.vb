Imports System.Diagnostics

''' <summary>
''' Compiles Visual Basic files into a library with the SDK's compiler against this runtime's
''' assemblies, and returns the library; when it built nothing, fails with what the compiler reported.
''' </summary>
Public Module Compiler

    ''' <summary>
    ''' Redirects standard output, which needs UseShellExecute off, and reads all of it before
    ''' waiting, so a child that fills the pipe cannot block the wait. Standard error is not
    ''' captured.
    ''' </summary>
    Private Function Run(ByVal file As String, ByVal arguments As String) As String
        Dim start As New ProcessStartInfo(file, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(start)
            Dim output As String = p.StandardOutput.ReadToEnd
            p.WaitForExit()
            Return output
        End Using
    End Function

    Public Function Compile(ByVal files As String()) As Reflection.Assembly
        ' Each line of `dotnet --list-sdks` reads as "version [folder]". The last line listed is
        ' the SDK that gets used.
        Dim sdk As String = Run("dotnet", "--list-sdks").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Last
        ' Takes the folder between the brackets, trims "]" and any trailing carriage return, and
        ' appends the version, which is the text before the first space. This gives the SDK's own
        ' directory, where Roslyn's vbc.dll lives.
        Dim vbc As String = IO.Path.Combine(sdk.Substring(sdk.IndexOf("[") + 1).TrimEnd("]"c, vbCr), sdk.Split(" "c)(0), "Roslyn", "bincore", "vbc.dll")
        Dim references As String = ""
        ' Uses one type from each assembly the generated code needs, and passes each location as a
        ' -r: reference. With -noconfig and -nostdlib, the compiler adds no references of its own.
        For Each t As Type In {GetType(Object), GetType(Uri), GetType(DataTable), GetType(Xml.XmlDocument), GetType(Drawing.Image)}
            references &= " -r:""" & t.Assembly.Location & """"
        Next
        ' GetTempFileName creates an empty file. Adding ".dll" yields a path that does not exist
        ' yet, so the existence check afterwards shows whether the compiler wrote anything.
        Dim library As String = IO.Path.GetTempFileName & ".dll"
        Dim output As String = Run("dotnet", """" & vbc & """ -nologo -noconfig -nostdlib -target:library -out:""" & library & """" & references &
            " -vbruntime:""" & GetType(Microsoft.VisualBasic.Strings).Assembly.Location & """ -imports:System,System.Data,Microsoft.VisualBasic """ & String.Join(""" """, files) & """")
        ' The exit code is not read. A missing library is the failure signal, and the compiler's
        ' standard output becomes the exception's message.
        If Not IO.File.Exists(library) Then Throw New Exception(output)
        Return Reflection.Assembly.LoadFrom(library)
    End Function

End Module
