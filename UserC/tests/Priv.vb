<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Reaches the panel's private members by name, as its own handlers do, and pumps the test
''' thread's messages while the panel's worker threads Invoke into it.
''' </summary>
Friend Module Priv
    Const All As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic

    Function Wywolaj(ByVal o As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, All).Invoke(o, args)
    End Function

    ' WithEvents members are properties.
    Function Pole(ByVal o As Object, ByVal name As String) As Object
        Dim f As Reflection.FieldInfo = o.GetType().GetField(name, All)
        Return If(f IsNot Nothing, f.GetValue(o), o.GetType().GetProperty(name, All).GetValue(o))
    End Function

    Sub Ustaw(ByVal o As Object, ByVal name As String, ByVal value As Object)
        o.GetType().GetField(name, All).SetValue(o, value)
    End Sub

    Function Tekst(ByVal o As Object, ByVal name As String) As String
        Return CType(Pole(o, name), Control).Text
    End Function

    ' A form timer that answers the next message box as the user would.
    Function Odpowiadaj(ByVal wynik As DialogResult) As Timer
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim okno As Form = Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(o) o.Modal)
                               If okno IsNot Nothing Then okno.DialogResult = wynik
                           End Sub
        t.Start()
        Return t
    End Function

    Function Czekaj(ByVal warunek As Func(Of Boolean)) As Boolean
        Dim sw As Stopwatch = Stopwatch.StartNew()
        Do Until warunek()
            If sw.ElapsedMilliseconds > 10000 Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return True
    End Function
End Module
