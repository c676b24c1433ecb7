Imports Microsoft.Win32

' Stand-in for reg.exe (called as reg.exe, reg and REG): QUERY, ADD, DELETE, EXPORT, IMPORT, SAVE
' and RESTORE on Mono's registry, printing what the real one prints, in Russian: "Операция успешно
' завершена." on success, "Ошибка: ..." on failure, with a usage hint naming "REG <command>" on bad
' syntax. Exported .reg files are UTF-16 with "Windows Registry Editor Version 5.00"; a saved hive
' is the same text, restored onto any key.
Public Module Reg
    Private Const Done As String = "Операция успешно завершена."
    Private Const NotFound As String = "Ошибка: Не удается найти указанный раздел или параметр реестра."
    Private Const Header As String = "Windows Registry Editor Version 5.00"

    Public Function Run(ByVal args As String()) As Integer
        Dim command As String = If(args.Length = 0, "", UCase(args(0)))
        ' Real REG also knows COPY, LOAD, UNLOAD, COMPARE and FLAGS; this stub answers each of
        ' them with the syntax error.
        If args.Length < 2 OrElse Not {"QUERY", "ADD", "DELETE", "EXPORT", "IMPORT", "SAVE", "RESTORE"}.Contains(command) Then Return Usage(command, "Недопустимый синтаксис.")
        Dim options As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For i As Integer = 2 To args.Length - 1
            If {"/v", "/t", "/d"}.Contains(args(i).ToLowerInvariant()) AndAlso i + 1 < args.Length Then
                options(args(i)) = args(i + 1)
                i += 1
            Else
                options(args(i)) = ""
            End If
        Next
        If command = "IMPORT" AndAlso Not IO.File.Exists(LocalPath(args(1))) Then Return Fail("Ошибка: Не удается найти указанный файл.")
        If command = "IMPORT" Then Return Import(IO.File.ReadAllText(LocalPath(args(1)), Text.Encoding.Default), Nothing)
        Dim rest As String = ""
        If RegistryPath.Hive(args(1), rest) Is Nothing Then Return Usage(command, "Недопустимое имя раздела.")
        Dim code As Integer = 0
        Try
            Select Case command
                Case "QUERY" : Return Query(args(1), options)
                ' Real REG ADD asks before overwriting an existing value unless /f is given; this
                ' stub never asks, and /f is stored as an option that nothing reads.
                Case "ADD" : code = Add(args(1), options)
                ' Real REG DELETE asks for confirmation unless /f is given; this stub deletes at
                ' once.
                Case "DELETE" : code = Delete(args(1), options)
                ' Real REG RESTORE reads a binary hive file; here the file is the .reg text that
                ' SAVE writes, imported under the given key.
                Case "RESTORE" : Return Restore(args(1), LocalPath(args(2)))
                Case Else
                    Dim key As RegistryKey = RegistryKeyOf(args(1), False)
                    If key Is Nothing Then Return Fail(NotFound)
                    ' This branch serves both EXPORT and SAVE. Real REG SAVE writes a binary hive,
                    ' while this stub writes the same .reg text as EXPORT. Real REG asks before
                    ' overwriting an existing file unless /y is given; this stub never asks.
                    IO.File.WriteAllText(LocalPath(args(2)), Header & vbCrLf & vbCrLf & Sections(key, FullName(args(1))), Text.Encoding.Unicode)
            End Select
        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is ArgumentException
            Return Fail("Ошибка: Недопустимый параметр.")
        End Try
        If code = 0 Then Output.WriteLine(Done)
        Return code
    End Function

    Private Function Usage(ByVal command As String, ByVal problem As String) As Integer
        Output.WriteLine("Ошибка: " & problem)
        Output.WriteLine("Введите ""REG " & If(command = "", "", command & " ") & "/?"" для получения справки по использованию.")
        Return 1
    End Function

    Private Function Fail(ByVal message As String) As Integer
        Output.WriteLine(message)
        Return 1
    End Function

    Private Function LocalPath(ByVal path As String) As String
        Return path.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    ''' <summary>The path with its root written out: HKCU\x is HKEY_CURRENT_USER\x.</summary>
    Private Function FullName(ByVal path As String) As String
        Dim rest As String = ""
        Return RegistryPath.Hive(path, rest).Name & If(rest = "", "", "\" & rest)
    End Function

    ''' <summary>The value name the options give: /v name, or "" for /ve; Nothing for neither.</summary>
    Private Function ValueName(ByVal options As Dictionary(Of String, String)) As String
        If options.ContainsKey("/ve") Then Return ""
        If options.ContainsKey("/v") Then Return options("/v")
        Return Nothing
    End Function

#Region "QUERY, ADD, DELETE"
    Private Function Query(ByVal path As String, ByVal options As Dictionary(Of String, String)) As Integer
        Dim key As RegistryKey = RegistryKeyOf(path, False)
        Dim name As String = ValueName(options)
        If key Is Nothing OrElse (name <> "" AndAlso key.GetValue(name) Is Nothing) Then Return Fail(NotFound)
        Output.WriteLine()
        Output.WriteLine(FullName(path))
        ' Real REG QUERY also lists the key's subkeys after its values and goes through them all
        ' with /s; this stub prints only the values of the one key.
        For Each shown As String In If(name Is Nothing, key.GetValueNames(), {name})
            Dim data As String = "(значение параметра не задано)", kind As String = "REG_SZ"
            If key.GetValue(shown) IsNot Nothing Then
                kind = KindName(key.GetValueKind(shown))
                data = DataText(key.GetValue(shown, Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames))
            End If
            Output.WriteLine("    " & If(shown = "", "(по умолчанию)", shown) & "    " & kind & "    " & data)
        Next
        Output.WriteLine()
        Return 0
    End Function

    ''' <summary>Writes the key, and the value the options give; data that doesn't fit the type writes nothing.</summary>
    Private Function Add(ByVal path As String, ByVal options As Dictionary(Of String, String)) As Integer
        Dim name As String = ValueName(options)
        If name Is Nothing Then
            RegistryKeyOf(path, True)
            Return 0
        End If
        Dim kind As RegistryValueKind = ParseKind(If(options.ContainsKey("/t"), options("/t"), "REG_SZ"))
        Dim data As String = If(options.ContainsKey("/d"), options("/d"), "")
        Dim value As Object = data
        Select Case kind
            Case RegistryValueKind.DWord : value = BitConverter.ToInt32(BitConverter.GetBytes(CUInt(Number(data))), 0)
            Case RegistryValueKind.QWord : value = CLng(Number(data))
            Case RegistryValueKind.Binary : value = Enumerable.Range(0, data.Length \ 2).Select(Function(i) Convert.ToByte(data.Substring(2 * i, 2), 16)).ToArray()
            Case RegistryValueKind.MultiString : value = data.Split(New String() {"\0"}, StringSplitOptions.None)
        End Select
        RegistryKeyOf(path, True).SetValue(name, value, kind)
        Return 0
    End Function

    Private Function Number(ByVal text As String) As Decimal
        If text.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then Return Convert.ToUInt64(text.Substring(2), 16)
        Return Decimal.Parse(text)
    End Function

    Private Function Delete(ByVal path As String, ByVal options As Dictionary(Of String, String)) As Integer
        Dim rest As String = ""
        Dim root As RegistryKey = RegistryPath.Hive(path, rest)
        Dim name As String = ValueName(options)
        Dim key As RegistryKey = If(rest = "", root, root.OpenSubKey(rest, True))
        If key Is Nothing OrElse (name IsNot Nothing AndAlso key.GetValue(name) Is Nothing) Then Return Fail(NotFound)
        If name IsNot Nothing Then key.DeleteValue(name) Else root.DeleteSubKeyTree(rest)
        Return 0
    End Function
#End Region

#Region "Types and data"
    Private ReadOnly Kinds As New Dictionary(Of String, RegistryValueKind)(StringComparer.OrdinalIgnoreCase) From {
        {"REG_SZ", RegistryValueKind.String}, {"REG_EXPAND_SZ", RegistryValueKind.ExpandString}, {"REG_BINARY", RegistryValueKind.Binary},
        {"REG_DWORD", RegistryValueKind.DWord}, {"REG_QWORD", RegistryValueKind.QWord}, {"REG_MULTI_SZ", RegistryValueKind.MultiString}}

    Private Function ParseKind(ByVal name As String) As RegistryValueKind
        If Not Kinds.ContainsKey(name) Then Throw New ArgumentException(name)
        Return Kinds(name)
    End Function

    Private Function KindName(ByVal kind As RegistryValueKind) As String
        Return If(Kinds.FirstOrDefault(Function(k) k.Value = kind).Key, "REG_SZ").ToUpperInvariant()
    End Function

    Private Function DataText(ByVal value As Object) As String
        If TypeOf value Is Integer OrElse TypeOf value Is Long Then Return String.Format("0x{0:x}", value)
        If TypeOf value Is Byte() Then Return String.Concat(CType(value, Byte()).Select(Function(b) b.ToString("X2")))
        If TypeOf value Is String() Then Return String.Join("\0", CType(value, String()))
        Return CStr(value)
    End Function
#End Region

#Region "EXPORT, IMPORT, SAVE, RESTORE"
    ''' <summary>The key's section, its values, then each subkey's, in .reg form.</summary>
    Private Function Sections(ByVal key As RegistryKey, ByVal name As String) As String
        Dim text As New Text.StringBuilder("[" & name & "]" & vbCrLf)
        For Each valueName As String In key.GetValueNames()
            text.Append(If(valueName = "", "@", Quote(valueName)) & "=" & RegData(key.GetValue(valueName, Nothing, RegistryValueOptions.DoNotExpandEnvironmentNames), key.GetValueKind(valueName)) & vbCrLf)
        Next
        text.Append(vbCrLf)
        For Each subName As String In key.GetSubKeyNames()
            text.Append(Sections(key.OpenSubKey(subName), name & "\" & subName))
        Next
        Return text.ToString()
    End Function

    Private Function Quote(ByVal text As String) As String
        Return """" & text.Replace("\", "\\").Replace("""", "\""") & """"
    End Function

    Private Function RegData(ByVal value As Object, ByVal kind As RegistryValueKind) As String
        Select Case kind
            Case RegistryValueKind.DWord : Return "dword:" & CInt(value).ToString("x8")
            Case RegistryValueKind.Binary : Return "hex:" & Hex(CType(value, Byte()))
            Case RegistryValueKind.QWord : Return "hex(b):" & Hex(BitConverter.GetBytes(CLng(value)))
            Case RegistryValueKind.ExpandString : Return "hex(2):" & Hex(Text.Encoding.Unicode.GetBytes(CStr(value) & vbNullChar))
            Case RegistryValueKind.MultiString : Return "hex(7):" & Hex(Text.Encoding.Unicode.GetBytes(String.Join(vbNullChar, CType(value, String())) & vbNullChar & vbNullChar))
            Case Else : Return Quote(CStr(value))
        End Select
    End Function

    Private Function Hex(ByVal bytes As Byte()) As String
        Return String.Join(",", bytes.Select(Function(b) b.ToString("x2")))
    End Function

    ''' <summary>Carries out a .reg text; a saved hive's first key is read as the key given.</summary>
    Private Function Import(ByVal text As String, ByVal onto As String) As Integer
        Dim lines As String() = text.Replace("\" & vbCrLf, "").Replace(vbCrLf, vbLf).Split(vbLf(0))
        Dim key As RegistryKey = Nothing, savedRoot As String = Nothing
        For Each line As String In lines.Select(Function(l) l.Trim())
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                Dim name As String = line.Substring(1, line.Length - 2)
                If onto IsNot Nothing Then
                    If savedRoot Is Nothing Then savedRoot = name
                    name = onto & name.Substring(savedRoot.Length)
                End If
                If name.StartsWith("-") Then
                    Dim rest As String = ""
                    RegistryPath.Hive(name.Substring(1), rest).DeleteSubKeyTree(rest, False)
                    key = Nothing
                Else
                    key = RegistryKeyOf(name, True)
                End If
            ElseIf key IsNot Nothing AndAlso line.Contains("=") AndAlso (line.StartsWith("""") OrElse line.StartsWith("@")) Then
                Dim name As String = "", at As Integer = 1
                If line.StartsWith("""") Then
                    While line(at) <> """"c
                        If line(at) = "\"c Then at += 1
                        name &= line(at)
                        at += 1
                    End While
                    at += 1
                End If
                SetFromText(key, name, line.Substring(at + 1).Trim())
            End If
        Next
        Output.WriteLine(Done)
        Return 0
    End Function

    Private Sub SetFromText(ByVal key As RegistryKey, ByVal name As String, ByVal data As String)
        If data = "-" Then
            key.DeleteValue(name, False)
        ElseIf data.StartsWith("""") Then
            key.SetValue(name, data.Substring(1, data.Length - 2).Replace("\""", """").Replace("\\", "\"), RegistryValueKind.String)
        ElseIf data.StartsWith("dword:", StringComparison.OrdinalIgnoreCase) Then
            key.SetValue(name, BitConverter.ToInt32(BitConverter.GetBytes(Convert.ToUInt32(data.Substring(6), 16)), 0), RegistryValueKind.DWord)
        ElseIf data.StartsWith("hex", StringComparison.OrdinalIgnoreCase) Then
            Dim kindCode As String = If(data.StartsWith("hex("), data.Substring(4, data.IndexOf(")"c) - 4), "3")
            Dim hexText As String = data.Substring(data.IndexOf(":"c) + 1).Replace(" ", "")
            Dim bytes As Byte() = If(hexText = "", {}, hexText.Split(","c).Select(Function(h) Convert.ToByte(h, 16)).ToArray())
            Select Case kindCode.ToLowerInvariant()
                Case "2" : key.SetValue(name, Text.Encoding.Unicode.GetString(bytes).TrimEnd(vbNullChar(0)), RegistryValueKind.ExpandString)
                Case "7" : key.SetValue(name, Text.Encoding.Unicode.GetString(bytes).TrimEnd(vbNullChar(0)).Split(vbNullChar(0)), RegistryValueKind.MultiString)
                Case "b" : key.SetValue(name, BitConverter.ToInt64(bytes, 0), RegistryValueKind.QWord)
                Case Else : key.SetValue(name, bytes, RegistryValueKind.Binary)
            End Select
        End If
    End Sub

    ''' <summary>Replaces the key's values and subkeys with those of a saved hive.</summary>
    Private Function Restore(ByVal path As String, ByVal file As String) As Integer
        Dim key As RegistryKey = RegistryKeyOf(path, False)
        If key Is Nothing Then Return Fail(NotFound)
        If Not IO.File.Exists(file) Then Return Fail("Ошибка: Не удается найти указанный файл.")
        Dim writable As RegistryKey = RegistryKeyOf(path, True)
        For Each valueName As String In writable.GetValueNames()
            writable.DeleteValue(valueName)
        Next
        For Each subName As String In writable.GetSubKeyNames()
            writable.DeleteSubKeyTree(subName)
        Next
        Return Import(IO.File.ReadAllText(file, Text.Encoding.Default), FullName(path))
    End Function
#End Region
End Module
