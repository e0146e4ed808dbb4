Imports System.IO
Imports System.Reflection

''' <summary>What the tests use to drive a screen as its user does: its controls and handlers by name, the CAD stand-in's answers, temporary files.</summary>
Friend Module FormDriving

    ''' <summary>A control or field of the form (or any object) by its name.</summary>
    Friend Function Ctl(Of T)(owner As Object, name As String) As T
        Dim flags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim p = owner.GetType().GetProperty(name, flags)
        Return CType(If(p IsNot Nothing, p.GetValue(owner), owner.GetType().GetField(name, flags).GetValue(owner)), T)
    End Function

    ''' <summary>Runs the form's handler as its button or item does.</summary>
    Friend Sub Click(form As Object, handler As String)
        form.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
    End Sub

    ''' <summary>A fresh CAD stand-in drawing whose prompts take these answers, one a line.</summary>
    Friend Sub StandIn(ParamArray answers As String())
        Dim queue = Temp(".txt")
        File.WriteAllLines(queue, answers)
        Environment.SetEnvironmentVariable("CADSTANDIN_INPUT", queue)
        CadStandIn.InputQueue.Reset()
        CadStandIn.Drawing.Reset()
    End Sub

    Friend Function Temp(ext As String) As String
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ext)
    End Function

End Module
