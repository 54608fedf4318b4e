' Test stand-in for the outside helper dbf-sklep-zaldazo.exe (not the original tool).
' The program starts it with Shell (FormMain.MenuKontekstowe.vb KopiujBaze, FormSklepZaldazo.vb) as
'     <StartupPath>\dbf-sklep-zaldazo.exe "<source folder>\" "<target folder>\" "<TABLE>.DBF"
' and then only checks that <target folder>\<TABLE>.DBF exists. This copies that table
' file (and its memo file .FPT/.DBT of the same name, if there is one) from the source
' folder into the target folder, overwriting. File and folder names are matched without
' regard to case; backslashes are taken as folder separators when running on Unix (Mono).
'
' Arguments: each quoted argument ends in \" . Windows' argument splitting reads \" as an
' escaped quote and glues the arguments together; Mono's does not. So the raw command
' line (Command()) is split here with plain rules: a quote only opens or closes, a
' backslash is an ordinary character. Exit code 0 = copied, 1 = bad arguments, 2 = failure.
Imports System.Collections.Generic
Imports System.IO

Module Program

    Function Main() As Integer
        Dim Parts As List(Of String) = SplitPlain(Command())
        If Parts.Count <> 3 Then
            ' Fallback: the arguments as the runtime split them.
            Parts = New List(Of String)(Environment.GetCommandLineArgs())
            Parts.RemoveAt(0)
        End If
        If Parts.Count <> 3 Then
            Console.Error.WriteLine("usage: dbf-sklep-zaldazo ""<source folder>\"" ""<target folder>\"" ""<TABLE>.DBF""")
            Console.Error.WriteLine("got: " & Command())
            Return 1
        End If

        Try
            Dim SourceDir As String = ResolveExisting(NormalizeFolder(Parts(0)))
            If SourceDir Is Nothing OrElse Not Directory.Exists(SourceDir) Then
                Throw New DirectoryNotFoundException("source folder not found: " & Parts(0))
            End If
            Dim TargetDir As String = NormalizeFolder(Parts(1))
            Dim TargetResolved As String = ResolveExisting(TargetDir)
            If TargetResolved IsNot Nothing Then TargetDir = TargetResolved
            Directory.CreateDirectory(TargetDir)

            Dim TableName As String = Path.GetFileName(ToLocalSeparators(Parts(2).Trim()))
            Dim Source As String = FindFile(SourceDir, TableName)
            If Source Is Nothing Then
                Throw New FileNotFoundException("table " & TableName & " not found in " & SourceDir)
            End If
            CopyShared(Source, Path.Combine(TargetDir, TableName))

            ' Memo file of the table, kept under the same base name as given.
            Dim BaseName As String = Path.GetFileNameWithoutExtension(TableName)
            For Each MemoExt As String In New String() {".FPT", ".DBT"}
                Dim Memo As String = FindFile(SourceDir, BaseName & MemoExt)
                If Memo IsNot Nothing Then CopyShared(Memo, Path.Combine(TargetDir, BaseName & MemoExt))
            Next
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("dbf-sklep-zaldazo: " & ex.Message)
            Return 2
        End Try
    End Function

    ''' Splits a command line: whitespace separates, a quote toggles quoting, nothing escapes.
    Function SplitPlain(ByVal Line As String) As List(Of String)
        Dim Result As New List(Of String)
        Dim Current As New System.Text.StringBuilder
        Dim InQuotes As Boolean = False
        Dim HasToken As Boolean = False
        For Each Ch As Char In If(Line, "")
            If Ch = """"c Then
                InQuotes = Not InQuotes
                HasToken = True
            ElseIf Char.IsWhiteSpace(Ch) AndAlso Not InQuotes Then
                If HasToken Then Result.Add(Current.ToString())
                Current.Clear()
                HasToken = False
            Else
                Current.Append(Ch)
                HasToken = True
            End If
        Next
        If HasToken Then Result.Add(Current.ToString())
        Return Result
    End Function

    Function ToLocalSeparators(ByVal P As String) As String
        If Path.DirectorySeparatorChar = "/"c Then Return P.Replace("\"c, "/"c)
        Return P
    End Function

    Function NormalizeFolder(ByVal P As String) As String
        Dim Folder As String = ToLocalSeparators(P.Trim())
        While Folder.Length > 1 AndAlso (Folder.EndsWith("/") OrElse Folder.EndsWith("\"))
            Folder = Folder.Substring(0, Folder.Length - 1)
        End While
        If Folder.Length = 2 AndAlso Folder(1) = ":"c Then Folder &= Path.DirectorySeparatorChar
        Return Path.GetFullPath(Folder)
    End Function

    ''' The existing folder for P, each part matched without regard to case; Nothing if none.
    Function ResolveExisting(ByVal P As String) As String
        If Directory.Exists(P) Then Return P
        Dim Root As String = Path.GetPathRoot(P)
        Dim Current As String = Root
        For Each Part As String In P.Substring(Root.Length).Split(New Char() {Path.DirectorySeparatorChar}, StringSplitOptions.RemoveEmptyEntries)
            Dim Exact As String = Path.Combine(Current, Part)
            If Directory.Exists(Exact) Then
                Current = Exact
                Continue For
            End If
            Dim Found As String = Nothing
            For Each D As String In Directory.GetDirectories(Current)
                If String.Equals(Path.GetFileName(D), Part, StringComparison.OrdinalIgnoreCase) Then
                    Found = D
                    Exit For
                End If
            Next
            If Found Is Nothing Then Return Nothing
            Current = Found
        Next
        Return Current
    End Function

    ''' The file in Folder whose name equals Name without regard to case; Nothing if none.
    Function FindFile(ByVal Folder As String, ByVal Name As String) As String
        Dim Exact As String = Path.Combine(Folder, Name)
        If File.Exists(Exact) Then Return Exact
        For Each F As String In Directory.GetFiles(Folder)
            If String.Equals(Path.GetFileName(F), Name, StringComparison.OrdinalIgnoreCase) Then Return F
        Next
        Return Nothing
    End Function

    ''' Copies a file that another program may hold open, through a temporary name.
    Sub CopyShared(ByVal Source As String, ByVal Target As String)
        Dim Temp As String = Target & ".part"
        Using Input As New FileStream(Source, FileMode.Open, FileAccess.Read, FileShare.ReadWrite Or FileShare.Delete)
            Using Output As New FileStream(Temp, FileMode.Create, FileAccess.Write, FileShare.None)
                Input.CopyTo(Output)
            End Using
        End Using
        If File.Exists(Target) Then File.Delete(Target)
        File.Move(Temp, Target)
    End Sub

End Module
