Imports System.Reflection
Imports System.Runtime.ExceptionServices

''' <summary>
''' What the test classes share: the programs' Private members called by reflection, My.Application
''' set up as the program's own entry point has it, and the printer stand-in's error log.
''' </summary>
Friend Module TestSupport
    ''' <summary>Calls a (Private) method of a module (target a Type) or of a form, then pumps.</summary>
    Sub Run(target As Object, name As String, ParamArray args() As Object)
        Dim t = If(TryCast(target, Type), target.GetType())
        Try
            t.GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.Static).Invoke(If(TypeOf target Is Type, Nothing, target), args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
        End Try
        Application.DoEvents()
    End Sub

    ''' <summary>Calls a form's click handler, then pumps.</summary>
    Sub Click(target As Object, handler As String, Optional sender As Object = Nothing)
        Run(target, handler, sender, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Gives My.Application the program's command line and its own version: in a test the runner is
    ''' the entry assembly, which My.Application would take both from.
    ''' </summary>
    Sub AsStartedWith(app As Object, program As Assembly, ParamArray args() As String)
        SetField(app, New ObjectModel.ReadOnlyCollection(Of String)(args))
        SetField(app, New Microsoft.VisualBasic.ApplicationServices.AssemblyInfo(program))
    End Sub

    ''' <summary>Sets the one instance field of value's type, wherever it is declared.</summary>
    Private Sub SetField(target As Object, value As Object)
        Dim fields = Function(t As Type) t.GetFields(BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.DeclaredOnly).Where(Function(x) x.FieldType Is value.GetType())
        Dim owner = target.GetType()
        While Not fields(owner).Any() : owner = owner.BaseType : End While
        fields(owner).Single().SetValue(target, value)
    End Sub

    ''' <summary>The printer's error log in a state folder: records of four words (printer, motor X, Y, Z), and its count.</summary>
    Sub PutErrorLog(folder As String, count As Integer, ParamArray words() As UInt32)
        Dim b(8000 - 1) As Byte
        For i = 0 To words.Length - 1
            BitConverter.GetBytes(words(i)).CopyTo(b, i * 4)
        Next
        File.WriteAllBytes(IO.Path.Combine(folder, "errors.bin"), b)
        File.WriteAllText(IO.Path.Combine(folder, "errors_count.txt"), count.ToString())
    End Sub
End Module
