Imports System.Resources
Imports System.Threading

''' <summary>
''' Every form and user control of 009 is created the way the program creates it (its public
''' parameterless constructor runs InitializeComponent), and none may fail for want of a resource.
''' </summary>
Public Class FormResourceTests

    <Fact>
    Public Sub EveryFormAndControlFindsItsResources()
        Dim missing As New List(Of String)
        Dim types = GetType(JalneVan.Business.Standard).Assembly.GetTypes().Where(AddressOf IsCreatableForm).ToList()
        Assert.NotEmpty(types)
        For Each t In types
            Dim failure As Exception = Nothing
            ' Each one on its own STA thread: a constructor that waits on a dialog is left behind, not waited for.
            Dim th As New Thread(Sub()
                                     Try
                                         CType(Activator.CreateInstance(t), IDisposable).Dispose()
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub) With {.IsBackground = True}
            th.SetApartmentState(ApartmentState.STA)
            th.Start()
            th.Join(10000)
            Dim e As Exception = failure
            While e IsNot Nothing
                If TypeOf e Is MissingManifestResourceException Then missing.Add(t.FullName & ": " & e.Message)
                e = e.InnerException
            End While
        Next
        Assert.Empty(missing)
    End Sub

    ''' <summary>
    ''' Types that hold WPF parts (the process designer's hosts) can't be loaded under Mono: they are passed over.
    ''' </summary>
    Private Shared Function IsCreatableForm(t As Type) As Boolean
        Try
            Return GetType(System.Windows.Forms.ContainerControl).IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso
                   Not t.ContainsGenericParameters AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing
        Catch ex As TypeLoadException
            Return False
        End Try
    End Function

End Class
