Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Strongly typed access to the images in Resources.resx.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("VirtualFontFolder.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Private Function GetBitmap(ByVal name As String) As Global.System.Drawing.Bitmap
            Return CType(ResourceManager.GetObject(name), Global.System.Drawing.Bitmap)
        End Function

        Friend ReadOnly Property about16x16() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("about16x16")
            End Get
        End Property

        Friend ReadOnly Property appicon16x16() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("appicon16x16")
            End Get
        End Property

        Friend ReadOnly Property appicon32x32() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("appicon32x32")
            End Get
        End Property

        Friend ReadOnly Property exclamation16x16() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("exclamation16x16")
            End Get
        End Property

        Friend ReadOnly Property help16x16() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("help16x16")
            End Get
        End Property

        Friend ReadOnly Property Run16x16() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Run16x16")
            End Get
        End Property

        Friend ReadOnly Property Stop16x16() As Global.System.Drawing.Bitmap
            Get
                Return GetBitmap("Stop16x16")
            End Get
        End Property

    End Module
End Namespace
