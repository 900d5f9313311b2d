Imports System.IO
Imports System.Threading

''' <summary>
''' What the tests share: the folder the code takes for the program's (Application.StartupPath,
''' the test host's here), files copied there from the build, and waiting for worker threads.
''' </summary>
Module Env
    Public ReadOnly Program As String = Application.StartupPath

    ''' <summary>Copies a file that ships beside the program into the program folder.</summary>
    Public Sub BesideProgram(ByVal Name As String)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Name), Path.Combine(Program, Name), True)
    End Sub

    ''' <summary>A form's or panel's own member (a designer control, a field) by name.</summary>
    Public Function Part(ByVal Owner As Object, ByVal Name As String) As Object
        Dim Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim Prop = Owner.GetType().GetProperty(Name, Flags)
        Return If(Prop IsNot Nothing, Prop.GetValue(Owner), Owner.GetType().GetField(Name, Flags).GetValue(Owner))
    End Function

    ''' <summary>Calls a form's or panel's own event handler, as the control's event does.</summary>
    Public Sub Handle(ByVal Owner As Object, ByVal Name As String)
        Owner.GetType().GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Owner, {Owner, EventArgs.Empty})
    End Sub

    ''' <summary>Waits up to Seconds for Done, pumping the window messages meanwhile.</summary>
    Public Function WaitFor(ByVal Done As Func(Of Boolean), Optional ByVal Seconds As Integer = 30) As Boolean
        Dim Until As Date = Now.AddSeconds(Seconds)
        Do Until Done()
            If Now > Until Then Return False
            Application.DoEvents()
            Thread.Sleep(50)
        Loop
        Return True
    End Function
End Module
