''' <summary>
''' Checks that favourites are plain files in the form's m_favoritesPath folder. Adding one copies
''' the open script there and makes the copy the current file. The Favorites menu lists that folder
''' and opens a chosen file as the current one.
''' </summary>
Public Class FavoritesTests

    <Fact>
    Public Sub AddToFavoritesCopiesTheSavedFileAndLaterSavesGoThere()
        Dim form = NewForm()
        CallMember(form, "openFile", WriteTestFile("favourite.sql", "SELECT 'favourite'"))

        form.miFavoritesAddToFavorites.PerformClick()

        ' The folder path already ends with a separator, so the name is appended directly.
        Dim favorite = FieldOf(form, "m_favoritesPath") & "favourite.sql"
        Assert.Equal("SELECT 'favourite'", File.ReadAllText(favorite))
        form.txtQuery.Text = "SELECT 'changed'"
        form.miFileSave.PerformClick()
        ' The save goes to the favourite copy, not the original test file.
        Assert.Equal("SELECT 'changed'", File.ReadAllText(favorite))
    End Sub

    <Fact>
    Public Sub FavoritesMenuListsEachFavoriteOnceAndOpensIt()
        Dim form = NewForm()
        Dim favorite = FieldOf(form, "m_favoritesPath") & "listed.sql"
        File.WriteAllText(favorite, "SELECT 'listed'")
        form.txtQuery.Text = "SELECT 'unsaved'"

        ' Raised twice so a second popup is shown not to add the same file again.
        CallMember(form.miFavorites, "OnPopup", EventArgs.Empty)
        CallMember(form.miFavorites, "OnPopup", EventArgs.Empty)
        Dim listed = Assert.Single(form.miFavorites.MenuItems.Cast(Of MenuItem).Where(Function(item) item.Text = "listed.sql"))

        ' The unsaved text brings one prompt; No discards it and the favourite opens.
        Dim answers As New DialogAnswers("No")
        listed.PerformClick()
        Assert.Equal("SELECT 'listed'", form.txtQuery.Text)
        Assert.Single(answers.Answered)
        form.txtQuery.Text = "SELECT 'saved'"
        form.miFileSave.PerformClick()
        Assert.Equal("SELECT 'saved'", File.ReadAllText(favorite))
    End Sub

End Class
