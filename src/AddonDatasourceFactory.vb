' Gives the host a new AddonDataSource bound to the supplied proxy whenever it asks for a data
' source.
Imports System

Public Class AddonDatasourceFactory
    Implements Corel.Interop.VGCore.ICUIDataSourceFactory
    Public Function CreateDataSource(ByVal dataSourceName As String, ByVal proxy As Corel.Interop.VGCore.DataSourceProxy) As Object Implements Corel.Interop.VGCore.ICUIDataSourceFactory.CreateDataSource
        ' dataSourceName is not consulted, so every requested name gets the same kind of object.
        Return New AddonDataSource(proxy)
    End Function
End Class
