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
