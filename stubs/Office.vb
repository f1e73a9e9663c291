' Stand-in for Microsoft.Office.Core command bars: menus and toolbars as plain objects. The host
' example draws them as a real menu and toolbar and calls Execute on a click, which raises Click.
Namespace Microsoft.Office.Core

    Public Enum MsoControlType
        msoControlButton = 1
        msoControlPopup = 10
    End Enum

    Public Class CommandBars
        Inherits List(Of CommandBar)

        Public Sub New()
            Add("Menu Bar")
        End Sub

        Public ReadOnly Property ActiveMenuBar() As CommandBar
            Get
                Return Me(0)
            End Get
        End Property

        Public Overloads Function Add(ByVal Name As String) As CommandBar
            Dim bar As New CommandBar
            bar.Name = Name
            MyBase.Add(bar)
            Return bar
        End Function
    End Class

    Public Class CommandBar
        Public Property Name As String
        Public ReadOnly Property Controls As New CommandBarControls
    End Class

    Public Class CommandBarControls
        Inherits List(Of CommandBarControl)

        Public Overloads Function Add(ByVal Type As MsoControlType) As CommandBarControl
            Dim control As CommandBarControl
            ' Any type other than msoControlPopup yields a button here, where Office would create
            ' a control of the requested type, such as an edit box or combo box.
            If Type = MsoControlType.msoControlPopup Then
                control = New CommandBarPopup
            Else
                control = New CommandBarButton
            End If
            MyBase.Add(control)
            Return control
        End Function
    End Class

    Public Class CommandBarControl
        Public Property Caption As String = ""
        Public Property Enabled As Boolean = True
        Public Property Tag As String = ""
    End Class

    Public Class CommandBarPopup
        Inherits CommandBarControl
        Public ReadOnly Property Controls As New CommandBarControls
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl

        Public Property Picture As stdole.IPictureDisp
        Public Property Mask As stdole.IPictureDisp

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        Public Sub Execute()
            Dim cancel As Boolean = False
            RaiseEvent Click(Me, cancel)
        End Sub
    End Class

End Namespace
