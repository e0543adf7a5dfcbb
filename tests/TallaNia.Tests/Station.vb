Imports System.IO
Imports System.Reflection

''' <summary>
''' Reaches the bar the way the program does: its default form instances (My.Forms), their
''' controls and private handlers, with the machine registry in a folder of its own.
''' </summary>
Module Station

    Const Flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath(), "TallaNia.Tests.registry"))
    End Sub

    ''' <summary>My.Forms.[name] of the bar's assembly: the instance its own code uses.</summary>
    Function Form(ByVal name As String) As Form
        Dim project As Type = GetType(TallaNia.TaltaLix).Assembly.GetType("TallaNia.My.MyProject")
        Dim forms As Object = project.GetProperty("Forms", Flags).GetValue(Nothing)
        Return CType(forms.GetType().GetProperty(name, Flags).GetValue(forms), Form)
    End Function

    Function Bar() As TallaNia.TaltaLix
        Return CType(Form("TaltaLix"), TallaNia.TaltaLix)
    End Function

    ''' <summary>A member (field, property or WithEvents control) by name, public or not.</summary>
    Function Member(ByVal o As Object, ByVal name As String) As Object
        Dim p As PropertyInfo = o.GetType().GetProperty(name, Flags)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return o.GetType().GetField(name, Flags).GetValue(o)
    End Function

    Function Ctl(ByVal f As Control, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Function Call_(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, Flags).Invoke(o, args)
    End Function

    ''' <summary>
    ''' Runs action; each modal window it opens is answered by the next responder in turn, from
    ''' the window's own message loop, so that a responder may open the next window. Left-over
    ''' windows are closed. Returns what each answered window showed: its title and its message (a
    ''' MessageBox holds it in a field).
    ''' </summary>
    Function Answer(ByVal action As Action, ByVal ParamArray responders() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim n As Integer = 0
        Dim busy As Boolean = False
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Nothing
                               For Each o As Form In Application.OpenForms
                                   If o.Modal AndAlso o.Visible Then f = o
                               Next
                               If f Is Nothing OrElse busy Then Return
                               Dim msg As FieldInfo = f.GetType().GetField("msgbox_text", Flags)
                               seen.Add(f.Text & "|" & If(msg Is Nothing, "", CStr(msg.GetValue(f))))
                               Dim respond As Action(Of Form) = If(n < responders.Length, responders(n), Sub(w) w.Close())
                               n += 1
                               busy = True
                               f.BeginInvoke(Sub()
                                                 busy = False
                                                 respond(f)
                                             End Sub)
                           End Sub
        t.Start()
        Try
            action()
        Finally
            t.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>A responder that fills the named boxes and clicks the button.</summary>
    Function Fill(ByVal button As String, ByVal ParamArray boxes() As String) As Action(Of Form)
        Return Sub(f)
                   For i As Integer = 0 To boxes.Length - 2 Step 2
                       Ctl(f, boxes(i)).Text = boxes(i + 1)
                   Next
                   CType(Ctl(f, button), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>A COM1/COM2 line as the port handlers hand it on.</summary>
    Sub Receive(ByVal line As String)
        Call_(Bar(), "PtrParse", line)
    End Sub

End Module
