Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("cyrivel.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property UploadInterfaceInitializationFailed() As String
            Get
                Return ResourceManager.GetString("UploadInterfaceInitializationFailed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property coll() As String
            Get
                Return ResourceManager.GetString("coll", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fa() As String
            Get
                Return ResourceManager.GetString("fa", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property flhs() As String
            Get
                Return ResourceManager.GetString("flhs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FileInfoEnd() As String
            Get
                Return ResourceManager.GetString("FileInfoEnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThumbnailSizeSeparator() As String
            Get
                Return ResourceManager.GetString("ThumbnailSizeSeparator", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ThumbnailInfoEnd() As String
            Get
                Return ResourceManager.GetString("ThumbnailInfoEnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StarttoaccessFTPpage() As String
            Get
                Return ResourceManager.GetString("StarttoaccessFTPpage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ddagdr() As String
            Get
                Return ResourceManager.GetString("ddagdr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GrouptotalNeedsto() As String
            Get
                Return ResourceManager.GetString("GrouptotalNeedsto", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Useraddresspanelthe() As String
            Get
                Return ResourceManager.GetString("Useraddresspanelthe", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AcquireDirectoryStructure() As String
            Get
                Return ResourceManager.GetString("AcquireDirectoryStructure", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tgftbp() As String
            Get
                Return ResourceManager.GetString("tgftbp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FtpConnectionFailure() As String
            Get
                Return ResourceManager.GetString("FtpConnectionFailure", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lksgfn() As String
            Get
                Return ResourceManager.GetString("lksgfn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property errh() As String
            Get
                Return ResourceManager.GetString("errh", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fgsls() As String
            Get
                Return ResourceManager.GetString("fgsls", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pgi() As String
            Get
                Return ResourceManager.GetString("pgi", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AcquireCurrentGroupUserAddress() As String
            Get
                Return ResourceManager.GetString("AcquireCurrentGroupUserAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property yyyacu() As String
            Get
                Return ResourceManager.GetString("yyyacu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CurrentGroup() As String
            Get
                Return ResourceManager.GetString("CurrentGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property kwothmgth() As String
            Get
                Return ResourceManager.GetString("kwothmgth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property kwmgth() As String
            Get
                Return ResourceManager.GetString("kwmgth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property uejmgth() As String
            Get
                Return ResourceManager.GetString("uejmgth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PiecesFailedtoprocessim() As String
            Get
                Return ResourceManager.GetString("PiecesFailedtoprocessim", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Piecesdownloadimages() As String
            Get
                Return ResourceManager.GetString("Piecesdownloadimages", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FailedtogetGroup() As String
            Get
                Return ResourceManager.GetString("FailedtogetGroup", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property acuu() As String
            Get
                Return ResourceManager.GetString("acuu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Thetaskcompleted() As String
            Get
                Return ResourceManager.GetString("Thetaskcompleted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dnjamm() As String
            Get
                Return ResourceManager.GetString("dnjamm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property download() As String
            Get
                Return ResourceManager.GetString("download", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
