Imports System.Reflection

''' <summary>
''' The program as the tests start it: behind the licence check, on the calling thread's default
''' instances, as the program itself joins them. Needs a display (Xvfb).
''' </summary>
Module Program
    ' The default forms belong to the thread that uses them.
    <ThreadStatic> Private loaded As Boolean

    Function DefaultForm(name As String) As Form
        Dim myProj = GetType(Reactiekrachten).Assembly.GetType("React__v04._00.My.MyProject")
        Dim forms = myProj.GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return CType(forms.GetType().GetProperty(name).GetValue(forms), Form)
    End Function

    ''' <summary>
    ''' The main form after ContinueLoading (once per thread), shown without its Load handler (the
    ''' licence check) and without its redraw timer: the tests run each update themselves.
    ''' </summary>
    Function MainForm() As Reactiekrachten
        Dim f = CType(DefaultForm("Reactiekrachten"), Reactiekrachten)
        If Not loaded Then
            Dim key = GetType(Form).GetField("LoadEvent", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
            Dim ev = CType(GetType(ComponentModel.Component).GetProperty("Events", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ComponentModel.EventHandlerList)
            ev.RemoveHandler(key, ev(key))
            f.ContinueLoading()
            CType(GetType(Reactiekrachten).GetField("atimer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Timers.Timer).Stop()
            f.Show()
            loaded = True
        End If
        Return f
    End Function

    ''' <summary>One pass of the form's timer-driven update (recalculate, solve, draw, write).</summary>
    Sub Update(f As Reactiekrachten)
        f.FPStimer.Enabled = False
        GetType(Reactiekrachten).GetMethod("updateUI", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
    End Sub
End Module
