''' <summary>
''' Links the program to Photoshop: copies the program's actions file into Photoshop's user
''' actions folder, opens the application and loads the actions; at close the copy is removed.
''' </summary>
Public Class PhotoshopWorker
    Public Property ActionsFileName As String = Application.ProductName & ".atn"
    Public Property UserActionsPath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Adobe\Adobe Photoshop CS5\Presets\Actions"

    Private PSApplication As Object
    Private InstalledActions As String

    ''' <summary>
    ''' False when the actions file is not in ResourcesPath. A failed copy, such as a missing
    ''' Photoshop user folder, throws.
    ''' </summary>
    Public Function LoadActionsPalette(ByVal ResourcesPath As String) As Boolean
        Dim source As String = ResourcesPath & "\" & ActionsFileName
        If Not IO.File.Exists(source) Then Return False
        InstalledActions = UserActionsPath & "\" & ActionsFileName
        IO.File.Copy(source, InstalledActions, True)
        Return True
    End Function

    ''' <summary>
    ''' Throws when Photoshop cannot be created.
    ''' </summary>
    Public Sub Open()
        PSApplication = CreateObject("Photoshop.Application")
        PSApplication.Load(InstalledActions)
    End Sub

    Public Sub RestoreActionsPalette()
        If Not IsNothing(InstalledActions) AndAlso IO.File.Exists(InstalledActions) Then IO.File.Delete(InstalledActions)
    End Sub

    Public Sub Dispose()
        PSApplication = Nothing
    End Sub
End Class
