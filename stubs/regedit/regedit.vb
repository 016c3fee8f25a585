' Stand-in for the command line of the Windows registry editor, which SuperGraphics.NET runs to back
' up and restore its settings: "regedit /e file key" exports the key with its subkeys to a .reg
' file, "regedit file" and "regedit /s file" import one (Form3 RegistryKeys, Module1 Build_BOM_LINES).
' It reads and writes the store that GetSetting/SaveSetting use under Mono (Microsoft.Win32.Registry,
' kept under ~/.mono/registry); the .reg files hold the string values those settings are.
Imports System.IO
Imports System.Text
Imports Microsoft.Win32

Module Regedit

    Function Main(ByVal args() As String) As Integer
        Try
            If args.Length = 3 AndAlso args(0).ToLower = "/e" Then
                Using w As New StreamWriter(args(1), False, Encoding.Unicode)
                    w.WriteLine("Windows Registry Editor Version 5.00")
                    Export(w, args(2))
                End Using
            ElseIf args.Length > 0 Then
                Import(args(args.Length - 1))
            Else
                Console.Error.WriteLine("usage: regedit /e file key | regedit [/s] file")
                Return 1
            End If
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine("regedit: " & ex.Message)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' The key under HKEY_CURRENT_USER that a full name such as
    ''' "HKEY_CURRENT_USER\SOFTWARE\VB and VBA Program Settings\App" names.
    ''' </summary>
    Function SubKeyName(ByVal fullName As String) As String
        If Not fullName.StartsWith("HKEY_CURRENT_USER\", StringComparison.OrdinalIgnoreCase) Then Throw New ArgumentException("not a key of HKEY_CURRENT_USER: " & fullName)
        Return fullName.Substring("HKEY_CURRENT_USER\".Length)
    End Function

    Sub Export(ByVal w As StreamWriter, ByVal fullName As String)
        Using key = Registry.CurrentUser.OpenSubKey(SubKeyName(fullName))
            If key Is Nothing Then Throw New ArgumentException("cannot export " & fullName & ": no such key")
            w.WriteLine()
            w.WriteLine("[" & fullName & "]")
            For Each name In key.GetValueNames
                w.WriteLine(Quote(name) & "=" & Quote(key.GetValue(name).ToString))
            Next
            For Each subName In key.GetSubKeyNames
                Export(w, fullName & "\" & subName)
            Next
        End Using
    End Sub

    Sub Import(ByVal file As String)
        Dim key As RegistryKey = Nothing
        For Each line In System.IO.File.ReadAllLines(file)
            line = line.Trim
            If line.StartsWith("[") Then
                If key IsNot Nothing Then key.Close()
                key = Registry.CurrentUser.CreateSubKey(SubKeyName(line.Substring(1, line.Length - 2)))
            ElseIf line.StartsWith("""") And key IsNot Nothing Then
                Dim i = 0
                Dim name = Unquote(line, i)
                If line.Substring(i).StartsWith("=""") Then
                    i += 1
                    key.SetValue(name, Unquote(line, i))
                End If
            End If
        Next
        If key IsNot Nothing Then key.Close()
    End Sub

    Function Quote(ByVal s As String) As String
        Return """" & s.Replace("\", "\\").Replace("""", "\""") & """"
    End Function

    ''' <summary>
    ''' The quoted string that starts at s(i), with its \\ and \" escapes undone; i ends past the
    ''' closing quote.
    ''' </summary>
    Function Unquote(ByVal s As String, ByRef i As Integer) As String
        Dim b As New StringBuilder
        i += 1
        Do While s(i) <> """"c
            If s(i) = "\"c Then i += 1
            b.Append(s(i))
            i += 1
        Loop
        i += 1
        Return b.ToString
    End Function
End Module
