Namespace My.Resources

    ''' <summary>
    ''' The files that btnInstall_Click writes, embedded from Resources.resx as byte arrays.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("SHARP_Fiscal_Setup.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property DSFinVK_Stamm_Landeskennzeichen() As Byte()
            Get
                Return CType(ResourceManager.GetObject("DSFinVK_Stamm_Landeskennzeichen"), Byte())
            End Get
        End Property

        Friend ReadOnly Property DSFinVK_Stamm_Ust() As Byte()
            Get
                Return CType(ResourceManager.GetObject("DSFinVK_Stamm_Ust"), Byte())
            End Get
        End Property

        Friend ReadOnly Property DSFinVK_Stamm_Währungskennzeichen() As Byte()
            Get
                Return CType(ResourceManager.GetObject("DSFinVK_Stamm_Währungskennzeichen"), Byte())
            End Get
        End Property

        Friend ReadOnly Property FileListApp() As Byte()
            Get
                Return CType(ResourceManager.GetObject("FileListApp"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc04() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc04"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc05() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc05"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc06() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc06"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc07() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc07"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc08() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc08"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc10() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc10"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc11() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc11"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc12() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc12"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc13() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc13"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc16() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc16"), Byte())
            End Get
        End Property

        Friend ReadOnly Property rsc17() As Byte()
            Get
                Return CType(ResourceManager.GetObject("rsc17"), Byte())
            End Get
        End Property

        Friend ReadOnly Property SHARP_Fiscal() As Byte()
            Get
                Return CType(ResourceManager.GetObject("SHARP_Fiscal"), Byte())
            End Get
        End Property

        Friend ReadOnly Property SHARP_Fiscal_License() As Byte()
            Get
                Return CType(ResourceManager.GetObject("SHARP_Fiscal_License"), Byte())
            End Get
        End Property

        Friend ReadOnly Property SHARP_Fiscal_resource_de() As Byte()
            Get
                Return CType(ResourceManager.GetObject("SHARP_Fiscal_resource_de"), Byte())
            End Get
        End Property

        Friend ReadOnly Property SHARP_Fiscal_resource_gb() As Byte()
            Get
                Return CType(ResourceManager.GetObject("SHARP_Fiscal_resource_gb"), Byte())
            End Get
        End Property

        Friend ReadOnly Property version_history() As Byte()
            Get
                Return CType(ResourceManager.GetObject("version_history"), Byte())
            End Get
        End Property
    End Module
End Namespace
