Imports Xunit

Public Class LastDirsTests
    ' J30: the main menu lists recent working directories by GetDir; long paths keep their start and last folder.
    <Fact>
    Public Sub RecentDirectoryIsShortenedToStartAndLastFolder()
        Assert.Equal("C:\Data\Project    ...    \Results", New FasterR.LastDirs("C:\Data\Projects\Survey\Results").GetDir)
        Assert.Equal("C:\Data\Survey", New FasterR.LastDirs("C:\Data\Survey").GetDir)
    End Sub
End Class
