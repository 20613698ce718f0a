Imports System.IO
Imports Xunit

Public Class CatalogueTests
    ' J24: "Reload R functions" runs RFun\r_LoadFunctions.txt with R CMD BATCH in the program folder.
    ' Here over R's own library only, so the run is short.
    <Fact>
    Public Sub ReloadScriptWritesRowsRefreshCanSplit()
        Dim src = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../../src"))
        Dim dir = Directory.CreateTempSubdirectory().FullName
        Directory.CreateDirectory(Path.Combine(dir, "RFun"))
        File.Copy(Path.Combine(src, "RFun", "fun.txt"), Path.Combine(dir, "RFun", "fun.txt"))
        Dim info As New ProcessStartInfo("R", "CMD BATCH """ & Path.Combine(src, "RFun", "r_LoadFunctions.txt") & """ out.out")
        info.WorkingDirectory = dir
        info.Environment("R_LIBS_SITE") = dir
        info.Environment("R_LIBS_USER") = dir
        Process.Start(info).WaitForExit()

        Dim dialogs = File.ReadAllLines(Path.Combine(dir, "RFun", "fun.txt")).Skip(1).ToList()
        Dim funs = File.ReadAllLines(Path.Combine(dir, "RFun", "fun_All.txt")).Skip(1).ToList()
        Assert.NotEmpty(funs)
        For Each line In funs
            Dim f = line.Split(ControlChars.Tab)
            Assert.Equal(5, f.Length)
            ' IncludeDialog is True exactly for the Library/Command pairs of fun.txt.
            Assert.Equal(dialogs.Contains(f(1) & ControlChars.Tab & f(0)), CBool(f(3)))
        Next
        For Each line In File.ReadAllLines(Path.Combine(dir, "RFun", "pkg_All.txt")).Skip(1)
            Dim f = line.Split(ControlChars.Tab)
            Assert.Equal(6, f.Length)
            ' These getters throw on an empty field.
            Dim p As New FasterR.myDataClass.R_Packages(f(0), f(1), f(2), f(3), f(4), f(5))
            Assert.NotEmpty(p.Title & p.Author & p.Description)
        Next
        Directory.Delete(dir, True)
    End Sub
End Class
