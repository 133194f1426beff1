Imports Corel.Interop.VGCore

''' <summary>
''' Created by the host when it loads the add-on: keeps the host's application for the data source
''' and registers the factory that makes it.
''' </summary>
Public Class Addon
    Friend Shared Property App As Application = Nothing

    Public Sub New(app As Application)
        Addon.App = app
        app.FrameWork.Application.RegisterDataSource(AddonDataSource.DataSourceName, New AddonDatasourceFactory())
    End Sub
End Class
