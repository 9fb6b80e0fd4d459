Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to My/Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Elbelia.Applications.UniversalDownload.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property LX_360() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("LX_360", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EP_360() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EP_360", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ES_360() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("ES_360", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property EM_120() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("EM_120", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property XM_50() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("XM_50", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property XM_60() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("XM_60", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property XM_120() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("XM_120", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property XR_320() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("XR_320", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property XB_320() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("XB_320", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property XT_320() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("XT_320", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Terminal_490() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Terminal_490", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Smartbox() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Smartbox", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property OtherDevice() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("OtherDevice", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property eeprom() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("eeprom", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property logo_small_vertical() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logo_small_vertical", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property logo_top() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("logo_top", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property HD096() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("HD096", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Refresh() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Refresh", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TEXT_OVERRIDE_IN_SUBCLASS() As String
            Get
                Return ResourceManager.GetString("TEXT_OVERRIDE_IN_SUBCLASS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MESSAGE_DEVICE_INCORRECT() As String
            Get
                Return ResourceManager.GetString("MESSAGE_DEVICE_INCORRECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CTRL_BALANCE_TYPE_INFO_V850() As String
            Get
                Return ResourceManager.GetString("CTRL_BALANCE_TYPE_INFO_V850", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CTRL_BALANCE_TYPE_INFO_51() As String
            Get
                Return ResourceManager.GetString("CTRL_BALANCE_TYPE_INFO_51", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CTRL_BALANCE_TYPE_INFO_161() As String
            Get
                Return ResourceManager.GetString("CTRL_BALANCE_TYPE_INFO_161", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CTRL_BALANCE_TYPE_INFO_RX() As String
            Get
                Return ResourceManager.GetString("CTRL_BALANCE_TYPE_INFO_RX", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
