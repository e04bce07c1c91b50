Public Module mdlWindowHandle

    ''' <summary>
    ''' True, wenn ein Formular mit diesem Namen geöffnet ist. Der Name wird ohne Beachtung der
    ''' Groß-/Kleinschreibung verglichen ("frmAbgleich" findet FrmAbgleich).
    ''' </summary>
    Public Function FormIsLoaded(ByVal Formularname As String) As Boolean
        For Each Formular As Form In Application.OpenForms
            If String.Equals(Formular.Name, Formularname, StringComparison.OrdinalIgnoreCase) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Alle Steuerelemente eines Formulars oder Containers, auch die in Gruppen, Panels und
    ''' Registerkarten, in der Reihenfolge der Controls-Auflistungen (Container vor ihrem Inhalt).
    ''' </summary>
    Public Function AllControls(ByVal Container As Control) As IEnumerable(Of Control)
        Dim Liste As New List(Of Control)
        Dim Offen As New Stack(Of Control)
        For i As Integer = Container.Controls.Count - 1 To 0 Step -1
            Offen.Push(Container.Controls(i))
        Next
        While Offen.Count > 0
            Dim Element As Control = Offen.Pop()
            Liste.Add(Element)
            For i As Integer = Element.Controls.Count - 1 To 0 Step -1
                Offen.Push(Element.Controls(i))
            Next
        End While
        Return Liste
    End Function

    ''' <summary>
    ''' Erzeugt ein neues Formular dieses Programms aus seinem Klassennamen. Der Name muss genau
    ''' stimmen (Groß-/Kleinschreibung); sonst wird eine Ausnahme geworfen, auf die
    ''' Open_MDIForm_by_Name mit der Suche über GetTypes antwortet.
    ''' </summary>
    Public Function CreateForm(ByVal Formularname As String) As Form
        Dim Programm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim Typ As Type = Programm.GetType(GetType(mdlWindowHandle).Namespace & "." & Formularname, False, False)
        If Typ Is Nothing Then Typ = Programm.GetType(Formularname, False, False)
        If Typ Is Nothing OrElse Not GetType(Form).IsAssignableFrom(Typ) Then
            Throw New ArgumentException("Das Formular '" & Formularname & "' gibt es in diesem Programm nicht.", NameOf(Formularname))
        End If
        Return CType(Activator.CreateInstance(Typ), Form)
    End Function

End Module
