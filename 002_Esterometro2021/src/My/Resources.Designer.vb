Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>
    ''' Resources of the program (My/Resources.resx).
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("Esterometro2021.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        ''' <summary>
        ''' Client certificate (PKCS#12) presented to the SdI service.
        ''' </summary>
        Friend ReadOnly Property sogei_authclient() As Byte()
            Get
                Return CType(ResourceManager.GetObject("sogei_authclient"), Byte())
            End Get
        End Property
    End Module
End Namespace
