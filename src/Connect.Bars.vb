Imports Microsoft.Office.Core

Partial Public Class Connect
    ''' <summary>
    ''' Adds the add-in's popup to the active explorer's menu bar, with one button a job. Until a
    ''' login only the login, logout, documentation and about buttons are enabled.
    ''' </summary>
    Private Sub AddMenuBar()
        ' The popup is appended at the end of the active explorer's menu bar. Tagging it, and
        ' through AddButton every button, with menuTag gives all the add-in's controls one shared
        ' tag.
        menuBar = applicationObject.ActiveExplorer().CommandBars.ActiveMenuBar
        newMenuBar = menuBar.Controls.Add(MsoControlType.msoControlPopup)
        newMenuBar.Caption = "CRM"
        newMenuBar.Tag = menuTag

        ' The order of these calls is the order of the items in the popup. Each button gets its
        ' caption from a Connect_Menu global and its icon and mask from a matching pair.
        buttonOne = AddButton(newMenuBar.Controls, Connect_Menu1, LoginIcon, LoginMask)
        buttonTwo = AddButton(newMenuBar.Controls, Connect_Menu2, LogoutIcon, LogoutMask)
        buttonThree = AddButton(newMenuBar.Controls, Connect_Menu3, PrefIcon, PrefMask)
        buttonFour = AddButton(newMenuBar.Controls, Connect_Menu4, ContactIcon, ContactMask)
        buttonFive = AddButton(newMenuBar.Controls, Connect_Menu5, TaskIcon, TaskMask)
        buttonSix = AddButton(newMenuBar.Controls, Connect_Menu6, CalendarIcon, CalendarMask)
        buttonSeven = AddButton(newMenuBar.Controls, Connect_Menu7, DocuIcon, DocuMask)
        buttonEight = AddButton(newMenuBar.Controls, Connect_Menu8, AboutIcon, AboutMask)

        ' Each button is routed to its own handler, so reordering the AddButton calls does not
        ' change which job a click runs.
        AddHandler buttonOne.Click, AddressOf ButtonOne_Click
        AddHandler buttonTwo.Click, AddressOf ButtonTwo_Click
        AddHandler buttonThree.Click, AddressOf ButtonThree_Click
        AddHandler buttonFour.Click, AddressOf ButtonFour_Click
        AddHandler buttonFive.Click, AddressOf ButtonFive_Click
        AddHandler buttonSix.Click, AddressOf ButtonSix_Click
        AddHandler buttonSeven.Click, AddressOf ButtonSeven_Click
        AddHandler buttonEight.Click, AddressOf ButtonEight_Click

        ' Only these four are switched off here; the other four keep the enabled state they were
        ' created with.
        buttonThree.Enabled = False
        buttonFour.Enabled = False
        buttonFive.Enabled = False
        buttonSix.Enabled = False
    End Sub

    ''' <summary>
    ''' Adds the toolbar whose button files the selected mails; it waits for a login too.
    ''' </summary>
    Private Sub AddToolbar()
        ' The toolbar is named with the same Connect_Bar1 text that its only button uses as
        ' caption. The button has no mask, and the bar itself gets no tag.
        Dim toolBar As CommandBar = applicationObject.ActiveExplorer().CommandBars.Add(Connect_Bar1)
        buttonEmail = AddButton(toolBar.Controls, Connect_Bar1, EmailIcon, Nothing)
        AddHandler buttonEmail.Click, AddressOf ButtonClick
        buttonEmail.Enabled = False
    End Sub

    ''' <summary>
    ''' The function's name serves as its return variable, so each property set below goes to the
    ''' new button before it is returned.
    ''' </summary>
    Private Function AddButton(ByVal oControls As CommandBarControls, ByVal sCaption As String, ByVal oPicture As stdole.IPictureDisp, ByVal oMask As stdole.IPictureDisp) As CommandBarButton
        AddButton = oControls.Add(MsoControlType.msoControlButton)
        AddButton.Caption = sCaption
        AddButton.Picture = oPicture
        AddButton.Mask = oMask
        AddButton.Tag = menuTag
    End Function
End Class
