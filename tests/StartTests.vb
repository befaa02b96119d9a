Public Class StartTests
    <Fact>
    Public Sub ConstructorReadsGhostscriptVersionFromLibgs()
        ' gs prints its version as "10.00.0"; the library reads it through gsapi_revision.
        Dim expected As String = Run("gs", "--version").Trim()
        Dim oPDF As New PDFCreate
        Assert.Equal(expected.Substring(0, expected.LastIndexOf("."c)), oPDF.GhostScriptVersion)
        Assert.True(CDbl(oPDF.GhostScriptVersion) >= 7)
        Assert.Equal(IO.Path.GetTempPath(), oPDF.TempFilePath)
    End Sub
End Class
