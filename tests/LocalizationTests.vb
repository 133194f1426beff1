Imports System.IO
Imports Corel.Interop.VGCore
Imports Xunit

' The tests below move the string table beside CGS.dll, so none may run alongside another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class LocalizationTests
    ''' <summary>
    ''' This is the folder of the assembly that defines Addon, where the shared string table sits.
    ''' </summary>
    Private ReadOnly m_folder As String = Path.GetDirectoryName(GetType(Addon).Assembly.Location)

    Private Function StringsFor(languagePath As String) As MyStrings
        Return New MyStrings(New Application With {.LanguagePath = languagePath})
    End Function

    <Fact>
    Public Sub LibraryOfTheLanguageWinsOverTheOneBesideTheAddon()
        Dim language As String = Path.Combine(m_folder, "QQ")
        Directory.CreateDirectory(language)
        ' This writes a one-entry table into a language folder beside the assembly, and the test
        ' expects Languages\QQ to resolve to it.
        File.WriteAllText(Path.Combine(language, "FitObjectsToPathIntl.rc"), "10309, ""Objekte an Pfad""")
        Try
            Assert.Equal("Objekte an Pfad", StringsFor("Languages\QQ").TransactionName)
        Finally
            ' Deleting in Finally keeps the folder from leaking into later tests even when the
            ' assertion fails.
            Directory.Delete(language, True)
        End Try
    End Sub

    <Fact>
    Public Sub LibraryBesideTheAddonServesALanguageWithoutFolder()
        Assert.Equal("Objects To Path", StringsFor("Languages\ZZ").TransactionName)
    End Sub

    <Fact>
    Public Sub DefaultsComeBackWithoutAnyLibrary()
        Dim table As String = Path.Combine(m_folder, "FitObjectsToPathIntl.rc")
        ' Renaming the shared table hides it from every lookup; Finally restores it because other
        ' tests expect the English strings it supplies.
        File.Move(table, table & ".away")
        Try
            Dim strings As MyStrings = StringsFor("Languages\ZZ")
            Assert.Equal("DEBUG FAILURE: Objects To Path", strings.TransactionName)
            ' Without a table, the count format reduces to the bare number.
            Assert.Equal("7", String.Format(strings.SelectionCountFormat, 7))
            Assert.Equal("DEBUG_FAILURE: Unknown", strings.GetShapeName(cdrShapeType.cdrRectangleShape, 1, ""))
        Finally
            File.Move(table & ".away", table)
        End Try
    End Sub
End Class
