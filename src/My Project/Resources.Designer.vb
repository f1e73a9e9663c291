'------------------------------------------------------------------------------
' Strongly typed access to Resources.resx, in the form of the designer's generated code.
'------------------------------------------------------------------------------
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleName()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("sydaNor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property login() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("login"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property logout() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("logout"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property preferences() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("preferences"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property contacts() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("contacts"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property tasks() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("tasks"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property calendar() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("calendar"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property documentation() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("documentation"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property about() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("about"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property email() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("email"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property LoginMask() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("LoginMask"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property LogoutMask() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("LogoutMask"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property PreferencesMask() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("PreferencesMask"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ContactsMask() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("ContactsMask"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property TasksMask() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("TasksMask"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property CalendarMask() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("CalendarMask"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property DocumentationMask() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("DocumentationMask"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property aboutMask() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("aboutMask"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property crm_nowC() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("crm_nowC"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property quasarixC() As Global.System.Drawing.Icon
            Get
                Return CType(ResourceManager.GetObject("quasarixC"), Global.System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property banner_165x258() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banner_165x258"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property banner_165x258c() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banner_165x258c"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property banner_492x55() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banner_492x55"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property banner_492x55c() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banner_492x55c"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property banner_492x55x2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banner_492x55x2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property banner_492x55x2c() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banner_492x55x2c"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property banner_560x55() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banner_560x55"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property banner_560x55c() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banner_560x55c"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property banner_560x55x2() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banner_560x55x2"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property banner_560x55x2c() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("banner_560x55x2c"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
