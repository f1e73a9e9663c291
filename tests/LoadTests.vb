''' <summary>
''' Checks the state right after the harness loads the add-in. The licence flag is off, the eight
''' menu captions come in a fixed order and the toolbar is named "Add to CRM". Log-in is enabled
''' while the toolbar button and preferences are not, and the load reports missing COM/ActiveX
''' support.
''' </summary>
Public Class LoadTests
    <Fact>
    Public Sub LoadingBuildsTheMenuAndToolbarUnlicensed()
        Using h As New Harness
            Assert.False(lizensiert)
            Dim captions As New List(Of String)
            For n As Integer = 1 To 8
                captions.Add(h.MenuItem(n).Caption)
            Next
            Assert.Equal({"Log in", "Log out", "Preferences", "Synchronise contacts", "Synchronise tasks", "Synchronise appointments", "Documentation", "About"}, captions)
            Assert.Equal("Add to CRM", h.Explorer.CommandBars(1).Name)
            Assert.True(h.MenuItem(1).Enabled)
            Assert.False(h.ToolbarButton().Enabled)
            Assert.False(h.MenuItem(3).Enabled)
            Assert.Contains("COM/ActiveX support is not implemented", Ui.Messages)
        End Using
    End Sub
End Class
