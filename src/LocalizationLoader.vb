' Opens a string-resource DLL for the host's language, falling back to the copy beside this
' assembly, and reads strings from it by numeric ID. With no application or no loadable file,
' Valid is false and LoadString returns empty text.
Imports Corel.Interop.VGCore
Imports System.IO
Imports System.Reflection

Friend Class LocalizationLoader
    Private m_strlib As StringResourceLibrary = Nothing

    Public Sub New(app As Application, IntlDLLname As String)
        If app Is Nothing Then
            Exit Sub
        End If
        Dim exefolder As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        Dim LanguagePath As String = app.LanguagePath
        ' The language code is the last two characters of the host's language path; e.g. a path
        ' ending in "DE" selects the subfolder "DE".
        Dim languagecode As String = LanguagePath.Substring(LanguagePath.Length - 2, 2)
        Dim dllName = IntlDLLname & ".dll"
        Dim path_to_localized As String = Path.Combine(exefolder, languagecode, dllName)
        Dim path_to_fallback As String = Path.Combine(exefolder, dllName)


        m_strlib = New StringResourceLibrary(path_to_localized)
        If m_strlib.Valid() = False Then
            m_strlib = New StringResourceLibrary(path_to_fallback)
        End If

    End Sub

    Public Function Valid() As Boolean
        If m_strlib Is Nothing Then
            Return False
        End If
        Return m_strlib.Valid()
    End Function

    Public Function LoadString(uID As Integer, Optional max_length As Integer = 2560) As String
        If Valid() = False Then
            Return ""
        End If

        ' Reads start at a length of 256, and max_length caps any longer retry inside
        ' StringResourceLibrary.
        Return m_strlib.LoadString(uID, 256, max_length)
    End Function

End Class
