Namespace My.Resources

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Selverix.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property strAllFile() As String
            Get
                Return ResourceManager.GetString("strAllFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDate() As String
            Get
                Return ResourceManager.GetString("strDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDownload() As String
            Get
                Return ResourceManager.GetString("strDownload", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDownloadError() As String
            Get
                Return ResourceManager.GetString("strDownloadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strDownloading() As String
            Get
                Return ResourceManager.GetString("strDownloading", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strErase() As String
            Get
                Return ResourceManager.GetString("strErase", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strEraseWarning() As String
            Get
                Return ResourceManager.GetString("strEraseWarning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strFileDataError() As String
            Get
                Return ResourceManager.GetString("strFileDataError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strFileTooNew() As String
            Get
                Return ResourceManager.GetString("strFileTooNew", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strFileVersionError() As String
            Get
                Return ResourceManager.GetString("strFileVersionError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strFindAndConnectDevice() As String
            Get
                Return ResourceManager.GetString("strFindAndConnectDevice", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strItem() As String
            Get
                Return ResourceManager.GetString("strItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strListError() As String
            Get
                Return ResourceManager.GetString("strListError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strLogFile() As String
            Get
                Return ResourceManager.GetString("strLogFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strMeasurementsList() As String
            Get
                Return ResourceManager.GetString("strMeasurementsList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strMeasurmentsGraph() As String
            Get
                Return ResourceManager.GetString("strMeasurmentsGraph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strNoRecordFound() As String
            Get
                Return ResourceManager.GetString("strNoRecordFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strOpenFile() As String
            Get
                Return ResourceManager.GetString("strOpenFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strOpenFileError() As String
            Get
                Return ResourceManager.GetString("strOpenFileError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRange() As String
            Get
                Return ResourceManager.GetString("strRange", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strReadFileError() As String
            Get
                Return ResourceManager.GetString("strReadFileError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strReading() As String
            Get
                Return ResourceManager.GetString("strReading", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strRealtimeGraph() As String
            Get
                Return ResourceManager.GetString("strRealtimeGraph", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strSaveFile() As String
            Get
                Return ResourceManager.GetString("strSaveFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strTime() As String
            Get
                Return ResourceManager.GetString("strTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strUpload() As String
            Get
                Return ResourceManager.GetString("strUpload", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strUploadError() As String
            Get
                Return ResourceManager.GetString("strUploadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strUploading() As String
            Get
                Return ResourceManager.GetString("strUploading", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property strWriteFileError() As String
            Get
                Return ResourceManager.GetString("strWriteFileError", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
