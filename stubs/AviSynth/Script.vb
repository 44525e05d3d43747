' Stand-in for the AviSynth frameserver, part 2: reads the script language (.avs) in the subset this
' program and its tool scripts use (statements, variables, functions, the ternary operator, + splicing,
' calls with implicit Last) and evaluates it into a Clip.
Imports System.Globalization
Imports System.Linq

Namespace AviSynth

    Public Class Token
        ' n number, s string, i name, o operator, l end of line, e end of script
        Public Kind As Char, Text As String, Value As Object, Line As Integer
    End Class

    Public Class Node
        Public Kind, Name, File As String, Value As Object, Line As Integer, Method As Boolean
        Public Kids As New List(Of Node), ArgNames As New List(Of String)
        Public Params As New List(Of String()) ' function parameters: type, name, "opt" for a quoted optional one
    End Class

    Public Class ReturnSignal
        Inherits Exception
        Public Value As Object
    End Class

    Public Class Env
        Public Vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Public Parent As Env
        Public Function Find(ByVal name As String) As Env
            If Vars.ContainsKey(name) Then Return Me
            If Parent IsNot Nothing Then Return Parent.Find(name)
            Return Nothing
        End Function
    End Class

    Public Class Script
        Dim root As New Env
        Dim functions As New Dictionary(Of String, Node)(StringComparer.OrdinalIgnoreCase)
        Dim files As New Stack(Of String)

        ''' <summary>Evaluates a script file; its value must be a clip.</summary>
        Public Shared Function Load(ByVal path As String) As Clip
            Dim s As New Script
            Dim result As Object = s.RunFile(LocalPath(path, Directory.GetCurrentDirectory()), "Import", s.root)
            If Not TypeOf result Is Clip Then Throw New AvsError("The script's return value was not a video clip")
            Return CType(result, Clip)
        End Function

        ''' <summary>A path as the script writes it (Windows backslashes, any case, relative to the
        ''' script's folder) made into this machine's path.</summary>
        Public Shared Function LocalPath(ByVal p As String, ByVal baseDir As String) As String
            p = p.Replace("\"c, "/"c)
            If Not p.StartsWith("/") Then
                Dim inBase As String = Path.Combine(baseDir, p)
                p = If(Exists(inBase) Or Not Exists(Path.GetFullPath(p)), inBase, Path.GetFullPath(p))
            End If
            If Exists(p) Then Return p
            Dim cur As String = "/"
            For Each part As String In p.Split("/"c).Where(Function(x) x <> "")
                Dim nextPath As String = Path.Combine(cur, part)
                If Not Exists(nextPath) And Directory.Exists(cur) Then
                    Dim match As String = Directory.GetFileSystemEntries(cur).FirstOrDefault(Function(e) String.Equals(Path.GetFileName(e), part, StringComparison.OrdinalIgnoreCase))
                    If match IsNot Nothing Then nextPath = match
                End If
                cur = nextPath
            Next
            Return cur
        End Function

        Shared Function Exists(ByVal p As String) As Boolean
            Return File.Exists(p) Or Directory.Exists(p)
        End Function

        Function RunFile(ByVal path As String, ByVal func As String, ByVal env As Env) As Object
            If Not File.Exists(path) Then Throw New AvsError(func & ": couldn't open """ & path & """")
            Dim p As New Parser With {.Toks = Lex(File.ReadAllText(path, Text.Encoding.Default)), .File = path}
            Dim block As List(Of Node) = p.Block(False)
            files.Push(path)
            Try
                Return Exec(block, env)
            Catch r As ReturnSignal
                Return r.Value
            Finally
                files.Pop()
            End Try
        End Function

        Function Resolve(ByVal v As Object) As String
            Return LocalPath(CStr(v), Path.GetDirectoryName(files.Peek()))
        End Function

#Region "Reading"
        Shared Function Lex(ByVal text As String) As List(Of Token)
            Dim t As New List(Of Token)
            Dim i As Integer = 0, line As Integer = 1
            Dim add = Sub(kind As Char, s As String, v As Object) t.Add(New Token With {.Kind = kind, .Text = s, .Value = v, .Line = line})
            While i < text.Length
                Dim ch As Char = text(i)
                Dim nx As Char = If(i + 1 < text.Length, text(i + 1), ChrW(0))
                If ch = ChrW(10) Then
                    If t.Count > 0 AndAlso t.Last().Kind <> "l"c Then add("l"c, "", Nothing)
                    line += 1 : i += 1
                    Continue While
                End If
                If ch = " "c Or ch = ChrW(9) Or ch = ChrW(13) Then i += 1 : Continue While
                If ch = "#"c Then
                    While i < text.Length AndAlso text(i) <> ChrW(10) : i += 1 : End While
                    Continue While
                End If
                If Char.IsDigit(ch) Or (ch = "."c And Char.IsDigit(nx)) Then
                    Dim st As Integer = i
                    While i < text.Length AndAlso (Char.IsDigit(text(i)) Or text(i) = "."c) : i += 1 : End While
                    Dim s As String = text.Substring(st, i - st)
                    If s.Contains(".") Then add("n"c, s, Double.Parse(s, CultureInfo.InvariantCulture)) Else add("n"c, s, Integer.Parse(s))
                ElseIf Char.IsLetter(ch) Or ch = "_"c Then
                    Dim st As Integer = i
                    While i < text.Length AndAlso (Char.IsLetterOrDigit(text(i)) Or text(i) = "_"c) : i += 1 : End While
                    add("i"c, text.Substring(st, i - st), Nothing)
                ElseIf ch = """"c Then
                    Dim en As Integer = text.IndexOf(""""c, i + 1)
                    If en < 0 Then Throw New AvsError("Script error: unterminated string" & vbLf & "(line " & line & ")")
                    Dim s As String = text.Substring(i + 1, en - i - 1)
                    add("s"c, s, s)
                    i = en + 1
                Else
                    Dim two As String = If(i + 1 < text.Length, text.Substring(i, 2), "")
                    If two = "==" Then
                        add("o"c, two, Nothing) : i += 2
                    ElseIf "(),=.?:+->{}".Contains(ch) Then
                        add("o"c, ch, Nothing) : i += 1
                    Else
                        Throw New AvsError("Script error: unexpected character """ & ch & """" & vbLf & "(line " & line & ")")
                    End If
                End If
            End While
            add("l"c, "", Nothing)
            add("e"c, "", Nothing)
            Return t
        End Function

        Class Parser
            Public Toks As List(Of Token), File As String
            Dim pos As Integer

            Function Peek(Optional ByVal k As Integer = 0) As Token
                Return Toks(Math.Min(pos + k, Toks.Count - 1))
            End Function

            Function IsOp(ByVal s As String, Optional ByVal k As Integer = 0) As Boolean
                Return Peek(k).Kind = "o"c AndAlso Peek(k).Text = s
            End Function

            Function IsName(ByVal s As String) As Boolean
                Return Peek().Kind = "i"c AndAlso String.Equals(Peek().Text, s, StringComparison.OrdinalIgnoreCase)
            End Function

            Function Take() As Token
                Dim t As Token = Peek()
                pos += 1
                Return t
            End Function

            Sub Expect(ByVal s As String)
                If Not IsOp(s) Then Throw Fail("expected `" & s & "'")
                pos += 1
            End Sub

            Function Fail(ByVal what As String) As AvsError
                Return New AvsError("Script error: " & what & vbLf & "(" & File & ", line " & Peek().Line & ")")
            End Function

            Function NewNode(ByVal kind As String, Optional ByVal name As String = Nothing) As Node
                Return New Node With {.Kind = kind, .Name = name, .File = File, .Line = Peek().Line}
            End Function

            Function Block(ByVal braces As Boolean) As List(Of Node)
                Dim list As New List(Of Node)
                Do
                    While Peek().Kind = "l"c : pos += 1 : End While
                    If Peek().Kind = "e"c Or (braces And IsOp("}")) Then Exit Do
                    list.Add(Statement())
                    If Not (Peek().Kind = "l"c Or Peek().Kind = "e"c Or (braces And IsOp("}"))) Then Throw Fail("syntax error")
                Loop
                Return list
            End Function

            Function Statement() As Node
                ' AviSynth's global keyword has no case here, so a line such as global x = 1 stops
                ' with a syntax error instead of setting a global variable.
                If IsName("function") And Peek(1).Kind = "i"c Then
                    pos += 1
                    Dim f As Node = NewNode("func", Take().Text)
                    Expect("(")
                    While Not IsOp(")")
                        Dim p As New List(Of String)
                        While Peek().Kind = "i"c Or Peek().Kind = "s"c
                            Dim t As Token = Take()
                            p.Add(t.Text)
                            If t.Kind = "s"c Then p.Add("opt")
                        End While
                        If p.Count = 1 Then p.Insert(0, "val")
                        If p.Count = 2 And p(1) = "opt" Then p.Insert(0, "val")
                        If p.Count < 2 Then Throw Fail("syntax error in the parameters of " & f.Name)
                        f.Params.Add(p.ToArray())
                        If IsOp(",") Then pos += 1
                    End While
                    Expect(")")
                    While Peek().Kind = "l"c : pos += 1 : End While
                    Expect("{")
                    f.Kids = Block(True)
                    Expect("}")
                    Return f
                End If
                If IsName("return") Then
                    Dim r As Node = NewNode("return")
                    pos += 1
                    r.Kids.Add(Expr())
                    Return r
                End If
                If Peek().Kind = "i"c And IsOp("=", 1) Then
                    Dim a As Node = NewNode("assign", Take().Text)
                    pos += 1
                    a.Kids.Add(Expr())
                    Return a
                End If
                Return Expr()
            End Function

            Function Expr() As Node
                Dim c As Node = Binary(0)
                If IsOp("?") Then
                    Dim t As Node = NewNode("tern")
                    pos += 1
                    t.Kids.Add(c)
                    t.Kids.Add(Expr())
                    While Peek().Kind = "l"c : pos += 1 : End While
                    Expect(":")
                    t.Kids.Add(Expr())
                    Return t
                End If
                Return c
            End Function

            ''' <summary>
            ''' Only ==, &gt;, + and - are binary operators here, with == and &gt; binding looser
            ''' than + and -. AviSynth's *, /, %, &lt;, &lt;=, &gt;=, !=, &amp;&amp; and || and its
            ''' unary ! are not read.
            ''' </summary>
            Shared Levels()() As String = {New String() {"==", ">"}, New String() {"+", "-"}}

            Function Binary(ByVal level As Integer) As Node
                If level = Levels.Length Then Return Unary()
                Dim left As Node = Binary(level + 1)
                While Peek().Kind = "o"c AndAlso Levels(level).Contains(Peek().Text)
                    Dim o As Node = NewNode("op", Take().Text)
                    o.Kids.Add(left)
                    o.Kids.Add(Binary(level + 1))
                    left = o
                End While
                Return left
            End Function

            Function Unary() As Node
                If IsOp("-") Then
                    Dim u As Node = NewNode("unary", Take().Text)
                    u.Kids.Add(Unary())
                    Return u
                End If
                If IsOp("+") Then pos += 1 : Return Unary()
                Dim e As Node = Primary()
                While IsOp(".")
                    pos += 1
                    If Peek().Kind <> "i"c Then Throw Fail("expected a function name after `.'")
                    Dim c As Node = NewNode("call", Take().Text)
                    c.Method = True
                    c.Kids.Add(e)
                    c.ArgNames.Add(Nothing)
                    If IsOp("(") Then Args(c)
                    e = c
                End While
                Return e
            End Function

            Function Primary() As Node
                Dim t As Token = Peek()
                Select Case t.Kind
                    Case "n"c, "s"c
                        Dim n As Node = NewNode("const")
                        n.Value = Take().Value
                        Return n
                    Case "i"c
                        pos += 1
                        Select Case t.Text.ToLower()
                            Case "true", "yes" : Return New Node With {.Kind = "const", .Value = True, .Line = t.Line, .File = File}
                            Case "false", "no" : Return New Node With {.Kind = "const", .Value = False, .Line = t.Line, .File = File}
                        End Select
                        Dim c As Node = NewNode(If(IsOp("("), "call", "name"), t.Text)
                        If IsOp("(") Then Args(c)
                        Return c
                    Case "o"c
                        If t.Text = "(" Then
                            pos += 1
                            Dim e As Node = Expr()
                            Expect(")")
                            Return e
                        End If
                End Select
                Throw Fail("syntax error")
            End Function

            Sub Args(ByVal c As Node)
                Expect("(")
                While Peek().Kind = "l"c : pos += 1 : End While
                While Not IsOp(")")
                    If Peek().Kind = "i"c And IsOp("=", 1) Then
                        c.ArgNames.Add(Take().Text)
                        pos += 1
                    Else
                        c.ArgNames.Add(Nothing)
                    End If
                    c.Kids.Add(Expr())
                    While Peek().Kind = "l"c : pos += 1 : End While
                    If Not IsOp(")") Then Expect(",")
                    While Peek().Kind = "l"c : pos += 1 : End While
                End While
                pos += 1
            End Sub
        End Class
#End Region

#Region "Evaluating"
        Function Exec(ByVal block As List(Of Node), ByVal env As Env) As Object
            Dim result As Object = Nothing
            For Each s As Node In block
                Try
                    Select Case s.Kind
                        ' A function is defined only when its statement runs, so calling it on an
                        ' earlier line fails with "no function named". AviSynth defines a script's
                        ' functions when it parses the script.
                        Case "func" : functions(s.Name) = s
                        Case "assign" : env.Vars(s.Name) = Eval(s.Kids(0), env)
                        Case "return"
                            Throw New ReturnSignal With {.Value = Eval(s.Kids(0), env)}
                        Case Else
                            Dim v As Object = Eval(s, env)
                            If TypeOf v Is Clip Then env.Vars("last") = v
                            If v IsNot Nothing Then result = v
                    End Select
                Catch ex As AvsError
                    ex.Text &= vbLf & "(" & s.File & ", line " & s.Line & ")"
                    Throw
                End Try
            Next
            If result Is Nothing AndAlso env.Vars.ContainsKey("last") Then result = env.Vars("last")
            Return result
        End Function

        Function Eval(ByVal n As Node, ByVal env As Env) As Object
            Select Case n.Kind
                Case "const" : Return n.Value
                Case "name"
                    Dim e As Env = If(String.Equals(n.Name, "last", StringComparison.OrdinalIgnoreCase), If(env.Vars.ContainsKey("last"), env, Nothing), env.Find(n.Name))
                    If e IsNot Nothing Then Return e.Vars(n.Name)
                    If String.Equals(n.Name, "last", StringComparison.OrdinalIgnoreCase) Then Throw New AvsError("I don't know what ""last"" means")
                    Return CallFunction(n.Name, New List(Of Object), New List(Of String), False, env)
                Case "call"
                    Dim args As New List(Of Object)
                    For Each k As Node In n.Kids
                        args.Add(Eval(k, env))
                    Next
                    Return CallFunction(n.Name, args, New List(Of String)(n.ArgNames), n.Method, env)
                Case "tern"
                    Return If(CBool(Eval(n.Kids(0), env)), Eval(n.Kids(1), env), Eval(n.Kids(2), env))
                Case "unary"
                    Dim v As Object = Eval(n.Kids(0), env)
                    If TypeOf v Is Integer Then Return -CInt(v)
                    Return -CDbl(v)
                Case Else
                    Return Operate(n.Name, Eval(n.Kids(0), env), Eval(n.Kids(1), env))
            End Select
        End Function

        ''' <summary>
        ''' Strings and booleans are never accepted as operands here. In AviSynth, + joins two
        ''' strings and == compares strings and booleans.
        ''' </summary>
        Function Operate(ByVal op As String, ByVal a As Object, ByVal b As Object) As Object
            If TypeOf a Is Clip And TypeOf b Is Clip And op = "+" Then Return Splice(New List(Of Object) From {a, b})
            If (TypeOf a Is Integer Or TypeOf a Is Double) And (TypeOf b Is Integer Or TypeOf b Is Double) Then
                Dim ints As Boolean = TypeOf a Is Integer And TypeOf b Is Integer
                Dim x As Double = CDbl(a), y As Double = CDbl(b)
                Select Case op
                    Case "+" : If ints Then Return CInt(a) + CInt(b) Else Return x + y
                    Case "-" : If ints Then Return CInt(a) - CInt(b) Else Return x - y
                    Case "==" : Return x = y
                    Case ">" : Return x > y
                End Select
            End If
            Throw New AvsError("Evaluate: operands of `" & op & "' must be of matching types")
        End Function

        Function CallFunction(ByVal name As String, ByVal args As List(Of Object), ByVal names As List(Of String), ByVal method As Boolean, ByVal env As Env) As Object
            Dim f As Node = Nothing
            If Not functions.TryGetValue(name, f) Then Return Builtin(name, args, names, env)
            ' A user function whose first parameter is a clip takes Last when it is not given one.
            If f.Params.Count > 0 AndAlso f.Params(0)(0).ToLower() = "clip" AndAlso Not method AndAlso (args.Count = 0 OrElse Not TypeOf args(0) Is Clip OrElse names(0) IsNot Nothing) AndAlso env.Vars.ContainsKey("last") Then
                args.Insert(0, env.Vars("last"))
                names.Insert(0, Nothing)
            End If
            ' The function body sees every top-level variable of the script through root. In
            ' AviSynth, a function sees only its own arguments and global variables.
            Dim fenv As New Env With {.Parent = root}
            Dim positional As Integer = 0
            ' The declared parameter types are kept but never checked, so an argument of any type
            ' binds. AviSynth rejects a call whose arguments don't fit the declared types.
            For i As Integer = 0 To args.Count - 1
                If names(i) IsNot Nothing Then
                    fenv.Vars(names(i)) = args(i)
                ElseIf positional < f.Params.Count Then
                    fenv.Vars(f.Params(positional)(1)) = args(i)
                    positional += 1
                Else
                    Throw New AvsError("Script error: Invalid arguments to function """ & name & """")
                End If
            Next
            For Each p As String() In f.Params
                If Not fenv.Vars.ContainsKey(p(1)) Then
                    If p.Length < 3 Then Throw New AvsError("Script error: Invalid arguments to function """ & name & """")
                    fenv.Vars(p(1)) = Nothing
                End If
            Next
            Try
                Return Exec(f.Kids, fenv)
            Catch r As ReturnSignal
                Return r.Value
            End Try
        End Function
#End Region

#Region "Functions"
        ' The clip a filter works on: its first argument, or Last.
        Function ClipArg(ByVal name As String, ByVal args As List(Of Object), ByVal names As List(Of String), ByVal env As Env) As Clip
            If args.Count > 0 AndAlso TypeOf args(0) Is Clip AndAlso names(0) Is Nothing Then
                Dim c As Clip = CType(args(0), Clip)
                args.RemoveAt(0)
                names.RemoveAt(0)
                Return c
            End If
            If env.Vars.ContainsKey("last") AndAlso TypeOf env.Vars("last") Is Clip Then Return CType(env.Vars("last"), Clip)
            Throw New AvsError("Script error: Invalid arguments to function """ & name & """")
        End Function

        ' Argument k (positional) or the named one, else the default.
        Shared Function Arg(ByVal args As List(Of Object), ByVal names As List(Of String), ByVal k As Integer, ByVal name As String, ByVal def As Object) As Object
            Dim i As Integer = names.FindIndex(Function(x) String.Equals(x, name, StringComparison.OrdinalIgnoreCase))
            If i >= 0 Then Return args(i)
            If k < args.Count AndAlso names(k) Is Nothing Then Return args(k)
            Return def
        End Function

        Shared ReadOnly Scalers As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"bilinear", "bilinear"}, {"bicubic", "bicubic"}, {"lanczos", "lanczos"}, {"lanczos4", "lanczos:param0=4"},
            {"blackman", "lanczos"}, {"spline16", "spline"}, {"spline36", "spline"}, {"spline64", "spline"},
            {"point", "neighbor"}, {"gauss", "gauss"}, {"sinc", "sinc"}}

        Function Builtin(ByVal name As String, ByVal args As List(Of Object), ByVal names As List(Of String), ByVal env As Env) As Object
            Dim n As String = name.ToLower()
            Dim c As Clip
            Select Case n
                ' Plugins load nothing here, so the call only returns Nothing. AviSynth's
                ' LoadPlugin loads the named DLL so that its filters can be called.
                Case "loadplugin", "load_stdcall_plugin"
                    Return Nothing
                Case "import"
                    Dim r As Object = Nothing
                    For Each a As Object In args
                        r = RunFile(Resolve(a), "Import", env)
                    Next
                    Return r
                Case "ffvideosource"
                    Return Clip.Open("FFVideoSource", Resolve(args(0)), True, False)
                Case "nicac3source", "nicdtssource", "nicmpg123source", "bassaudiosource"
                    Return Clip.Open(name, Resolve(args(0)), False, True)
                Case "directshowsource"
                    ' DirectShow opens a script through AviSynth's own file handler.
                    If Resolve(args(0)).ToLower().EndsWith(".avs") Then Return Script.Load(Resolve(args(0)))
                    Return Clip.Open("DirectShowSource", Resolve(args(0)), CBool(Arg(args, names, 99, "video", True)), CBool(Arg(args, names, 99, "audio", True)), CDbl(Arg(args, names, 1, "fps", 0)))
                Case "mpeg2source", "avcsource"
                    ' The index file (.d2v / .dga) names the source file it was made from.
                    Dim index As String = Resolve(args(0))
                    If Not File.Exists(index) Then Throw New AvsError(name & ": couldn't open file " & index)
                    For Each line As String In File.ReadAllLines(index)
                        For Each candidate As String In {line.Trim(), Text.RegularExpressions.Regex.Replace(line.Trim(), "^\d+\s+", "")}
                            If (candidate.Contains("/") Or candidate.Contains("\")) AndAlso File.Exists(Resolve(candidate)) AndAlso Resolve(candidate) <> index Then
                                Return Clip.Open(name, Resolve(candidate), True, False)
                            End If
                        Next
                    Next
                    Throw New AvsError(name & ": couldn't find the source file named in " & index)
                Case "audiodub"
                    Dim v As Clip = ClipArg(name, args, names, env), a As Clip = ClipArg(name, args, names, env)
                    If Not a.HasAudio And Not v.HasVideo Then Throw New AvsError("AudioDub: need an audio and a video track")
                    If Not v.HasVideo Then
                        Dim t As Clip = v
                        v = a : a = t
                    End If
                    c = v.Derive()
                    c.AIn = New List(Of Clip) From {a}
                    c.HasAudio = a.HasAudio : c.Rate = a.Rate : c.Channels = a.Channels : c.Samples = a.Samples
                    Return c
            End Select

            c = ClipArg(name, args, names, env)
            Select Case n
                Case "audiochannels" : Return If(c.HasAudio, c.Channels, 0)
                Case "isyv12" : Return c.PixFmt = "yuv420p" Or c.PixFmt = "yuvj420p"
                Case "converttoyv12", "converttorgb32"
                    Dim fmt As String = If(n = "converttoyv12", "yuv420p", "bgra")
                    If c.PixFmt = fmt Then Return c
                    c = c.WithVideo("format=" & fmt)
                    c.PixFmt = fmt
                    Return c
                Case "fielddeinterlace"
                    ' Decomb's FieldDeinterlace: every frame deinterlaced, one frame per frame.
                    Return c.WithVideo("yadif=mode=0")
                Case "telecide"
                    ' Decomb's Telecide: fields matched back into progressive frames, the frames still combed deinterlaced.
                    Return c.WithVideo("fieldmatch=combmatch=full:cthresh=60:combpel=9,yadif=deint=interlaced")
                Case "trim"
                    Dim first As Integer = CInt(Arg(args, names, 0, "first_frame", 0)), last As Integer = CInt(Arg(args, names, 1, "last_frame", 0))
                    If last < 0 Then last = first - last - 1
                    If last = 0 Or last >= c.Frames Then last = CInt(c.Frames) - 1
                    first = Math.Max(0, first)
                    Dim r As Clip = c.WithVideo("trim=start_frame=" & first & ":end_frame=" & (last + 1) & ",setpts=PTS-STARTPTS")
                    r.Frames = Math.Max(0, last - first + 1)
                    If c.HasAudio Then
                        Dim s0 As Long = c.FrameToSample(first), s1 As Long = c.FrameToSample(last + 1)
                        r.AF = "atrim=start_sample=" & s0 & ":end_sample=" & s1 & ",asetpts=PTS-STARTPTS,apad=whole_len=" & (s1 - s0)
                        r.Samples = s1 - s0
                    End If
                    Return r
                Case "crop"
                    Dim l As Integer = CInt(args(0)), t As Integer = CInt(args(1)), w As Integer = CInt(args(2)), h As Integer = CInt(args(3))
                    If w <= 0 Then w = c.Width - l + w
                    If h <= 0 Then h = c.Height - t + h
                    If l < 0 Or t < 0 Or w <= 0 Or h <= 0 Or l + w > c.Width Or t + h > c.Height Then Throw New AvsError("Crop: you cannot use crop to enlarge or 'shift' a clip")
                    Dim r As Clip = c.WithVideo("crop=" & w & ":" & h & ":" & l & ":" & t)
                    r.Width = w : r.Height = h
                    Return r
                Case "addborders"
                    ' A fifth, colour argument is ignored and the borders are always black, which
                    ' is AviSynth's AddBorders default.
                    Dim l As Integer = CInt(args(0)), t As Integer = CInt(args(1)), rr As Integer = CInt(args(2)), b As Integer = CInt(args(3))
                    Dim r As Clip = c.WithVideo("pad=" & (c.Width + l + rr) & ":" & (c.Height + t + b) & ":" & l & ":" & t & ":black")
                    r.Width += l + rr : r.Height += t + b
                    Return r
                Case "changefps"
                    Dim fn, fd As Long
                    If args.Count >= 2 Then
                        fn = CLng(args(0)) : fd = CLng(args(1))
                    Else
                        Clip.ToRational(CDbl(args(0)), fn, fd)
                    End If
                    Dim frames As Long = CLng(Math.Floor(CDbl(c.Frames) * fn * c.FpsDen / (fd * c.FpsNum) + 0.5))
                    Dim r As Clip = c.WithVideo("fps=" & fn & "/" & fd & ",trim=end_frame=" & frames)
                    r.FpsNum = fn : r.FpsDen = fd : r.Frames = frames
                    Return r
                Case "decimate"
                    Dim cycle As Integer = CInt(Arg(args, names, 0, "cycle", 5))
                    Dim r As Clip = c.WithVideo("decimate=cycle=" & cycle)
                    r.Frames = c.Frames * (cycle - 1) \ cycle
                    r.FpsNum = c.FpsNum * (cycle - 1) : r.FpsDen = c.FpsDen * cycle
                    Return r
                Case "yadif", "dgbob"
                    ' Yadif(mode, order) and DGBob(order): order 1 top field first, 0 bottom, -1 as the clip says.
                    Dim mode As Integer = CInt(If(n = "yadif", Arg(args, names, 0, "mode", 0), 1))
                    Dim order As Integer = CInt(Arg(args, names, If(n = "yadif", 1, 0), "order", -1))
                    Dim r As Clip = c.WithVideo("yadif=mode=" & mode & ":parity=" & If(order = 1, 0, If(order = 0, 1, -1)))
                    If mode = 1 Or mode = 3 Then r.Frames *= 2 : r.FpsNum *= 2
                    Return r
                Case "autocrop"
                    If CInt(Arg(args, names, 0, "mode", 0)) <> 0 Then Return c
                    Return c.AutoCrop()
                Case "blankclip"
                    ' Black frames and silence, as long as the template clip.
                    Dim r As Clip = c.WithVideo("drawbox=t=fill:c=black")
                    r.AIn = New List(Of Clip)
                    ' audio_rate and channels default to 44100 and 1 whatever the template clip
                    ' has, and a color argument is ignored. AviSynth's BlankClip takes both
                    ' defaults from the template clip.
                    r.HasAudio = True : r.Rate = CInt(Arg(args, names, 99, "audio_rate", 44100)) : r.Channels = CInt(Arg(args, names, 99, "channels", 1))
                    r.Samples = CLng(Math.Round(CDbl(c.Frames) * r.Rate * c.FpsDen / c.FpsNum))
                    r.AF = "anullsrc=r=" & r.Rate & ":cl=" & r.Channels & "c,atrim=end_sample=" & r.Samples
                    Return r
                Case "killaudio"
                    c = c.Derive()
                    c.HasAudio = False
                    Return c
                Case "delayaudio"
                    Dim k As Long = CLng(Math.Round(CDbl(args(0)) * c.Rate))
                    If Not c.HasAudio Or k = 0 Then Return c
                    Dim r As Clip = c.WithAudio(If(k > 0, "adelay=delays=" & k & "S:all=1", "atrim=start_sample=" & -k & ",asetpts=PTS-STARTPTS"))
                    r.Samples = Math.Max(0, c.Samples + k)
                    Return r
                Case "normalize"
                    If Not c.HasAudio Then Return c
                    Return c.Normalize(CDbl(Arg(args, names, 0, "volume", 1.0)))
                Case "ssrc", "resampleaudio"
                    Dim rate As Integer = CInt(args(0))
                    If Not c.HasAudio Or rate = c.Rate Then Return c
                    Dim r As Clip = c.WithAudio("aresample=" & rate)
                    r.Samples = CLng(Math.Round(CDbl(c.Samples) * rate / c.Rate))
                    r.Rate = rate
                    Return r
                Case "getchannel"
                    Dim pan As String = "pan=" & args.Count & "c"
                    For i As Integer = 0 To args.Count - 1
                        If CInt(args(i)) < 1 Or CInt(args(i)) > c.Channels Then Throw New AvsError("GetChannel: Attempted to retrieve a channel that doesn't exist!")
                        pan &= "|c" & i & "=c" & (CInt(args(i)) - 1)
                    Next
                    Dim r As Clip = c.WithAudio(pan)
                    r.Channels = args.Count
                    Return r
                Case "mixaudio"
                    Dim b As Clip = ClipArg(name, args, names, env)
                    Dim f1 As Double = CDbl(Arg(args, names, 0, "clip1_factor", 0.5))
                    Dim f2 As Double = CDbl(Arg(args, names, 1, "clip2_factor", 1 - f1))
                    If b.Channels <> c.Channels Then Throw New AvsError("MixAudio: Clips must have same number of channels!")
                    If b.Rate <> c.Rate Then Throw New AvsError("MixAudio: Clips must have same sample rate!")
                    Dim pan As String = "amerge=inputs=2,pan=" & c.Channels & "c"
                    For i As Integer = 0 To c.Channels - 1
                        pan &= "|c" & i & "=" & Clip.Num(f1) & "*c" & i & "+" & Clip.Num(f2) & "*c" & (i + c.Channels)
                    Next
                    Dim r As Clip = c.WithAudio(pan)
                    r.AIn.Add(b)
                    Return r
                Case "imagewriter"
                    Dim prefix As String = CStr(Arg(args, names, 0, "file", "c:\")).Replace("\"c, "/"c)
                    Dim first As Integer = CInt(Arg(args, names, 1, "start", 0)), last As Integer = CInt(Arg(args, names, 2, "end", 0))
                    Dim type As String = CStr(Arg(args, names, 3, "type", "ebmp"))
                    If type = "ebmp" Then type = "bmp"
                    Dim r As Clip = c.Derive()
                    r.ImageTrim = "trim=start_frame=" & first & If(last > 0, ":end_frame=" & (last + 1), If(last < 0, ":end_frame=" & (first - last), ""))
                    r.ImageOut = "-start_number " & first & " -q:v 2 -f image2 " & Clip.Q(LocalPath(Path.GetDirectoryName(prefix), Path.GetDirectoryName(files.Peek())) & "/" & Path.GetFileName(prefix) & "%06d." & type)
                    Return r
            End Select
            ' The extra arguments of AviSynth's resizers (source cropping, the b and c of bicubic,
            ' the taps of Lanczos) are ignored. Blackman and the three Spline sizes each map to a
            ' single ffmpeg kernel, so the output can differ from AviSynth's.
            If n.EndsWith("resize") AndAlso Scalers.ContainsKey(n.Substring(0, n.Length - 6)) Then
                Dim w As Integer = CInt(args(0)), h As Integer = CInt(args(1))
                Dim r As Clip = c.WithVideo("scale=" & w & ":" & h & ":flags=" & Scalers(n.Substring(0, n.Length - 6)) & ",setsar=1")
                r.Width = w : r.Height = h
                Return r
            End If
            Throw New AvsError("Script error: there is no function named """ & name & """")
        End Function

        ' Clip + Clip (UnalignedSplice: the audio runs on unchanged). The result keeps the first clip's frame rate.
        Function Splice(ByVal args As List(Of Object)) As Clip
            Dim clips As New List(Of Clip)
            For Each a As Object In args
                clips.Add(CType(a, Clip))
            Next
            Dim r As Clip = clips(0).Derive()
            r.VIn = clips : r.AIn = clips
            r.Frames = 0 : r.Samples = 0
            For Each c As Clip In clips
                If c.HasVideo <> r.HasVideo Or c.HasAudio <> r.HasAudio Then Throw New AvsError("Splice: one clip has audio and the other doesn't (not allowed)")
                If c.HasVideo And (c.Width <> r.Width Or c.Height <> r.Height) Then Throw New AvsError("Splice: Frame sizes don't match")
                If c.HasVideo And c.PixFmt <> r.PixFmt Then Throw New AvsError("Splice: Video formats don't match")
                If c.HasAudio And c.Rate <> r.Rate Then Throw New AvsError("Splice: The audio of the two clips have different samplerates! Use SSRC()/ResampleAudio()")
                If c.HasAudio And c.Channels <> r.Channels Then Throw New AvsError("Splice: The number of channels in each clip doesn't match")
                r.Frames += c.Frames : r.Samples += c.Samples
            Next
            r.VF = "concat=n=" & clips.Count & ":v=1:a=0,setpts=N*" & r.FpsDen & "/" & r.FpsNum & "/TB"
            r.AF = "concat=n=" & clips.Count & ":v=0:a=1"
            Return r
        End Function
#End Region
    End Class
End Namespace
