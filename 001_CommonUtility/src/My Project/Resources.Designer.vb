' Typed access to My Project\Resources.resx (what Visual Studio's resource generator writes).
Namespace My.Resources
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager As Global.System.Resources.ResourceManager
            Get
                If resourceMan Is Nothing Then
                    resourceMan = New Global.System.Resources.ResourceManager("CommonUtility.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property KeyName_License As String
            Get
                Return ResourceManager.GetString("KeyName_License", Culture)
            End Get
        End Property
        Friend ReadOnly Property KeyName_Regname As String
            Get
                Return ResourceManager.GetString("KeyName_Regname", Culture)
            End Get
        End Property
        Friend ReadOnly Property KeyName_License_State As String
            Get
                Return ResourceManager.GetString("KeyName_License_State", Culture)
            End Get
        End Property
        Friend ReadOnly Property KeyName_RegState As String
            Get
                Return ResourceManager.GetString("KeyName_RegState", Culture)
            End Get
        End Property
        Friend ReadOnly Property strVersionSeparator As String
            Get
                Return ResourceManager.GetString("strVersionSeparator", Culture)
            End Get
        End Property
        Friend ReadOnly Property strDateSeparator As String
            Get
                Return ResourceManager.GetString("strDateSeparator", Culture)
            End Get
        End Property
        Friend ReadOnly Property strDateSuffix As String
            Get
                Return ResourceManager.GetString("strDateSuffix", Culture)
            End Get
        End Property
        Friend ReadOnly Property strProductTitle As String
            Get
                Return ResourceManager.GetString("strProductTitle", Culture)
            End Get
        End Property
        Friend ReadOnly Property strRegState As String
            Get
                Return ResourceManager.GetString("strRegState", Culture)
            End Get
        End Property
        Friend ReadOnly Property AltKey As String
            Get
                Return ResourceManager.GetString("AltKey", Culture)
            End Get
        End Property
        Friend ReadOnly Property CtrlKey As String
            Get
                Return ResourceManager.GetString("CtrlKey", Culture)
            End Get
        End Property
        Friend ReadOnly Property ShiftKey As String
            Get
                Return ResourceManager.GetString("ShiftKey", Culture)
            End Get
        End Property
        Friend ReadOnly Property WinKey As String
            Get
                Return ResourceManager.GetString("WinKey", Culture)
            End Get
        End Property
        Friend ReadOnly Property NONE As String
            Get
                Return ResourceManager.GetString("NONE", Culture)
            End Get
        End Property
        Friend ReadOnly Property FailedKeyPrefix As String
            Get
                Return ResourceManager.GetString("FailedKeyPrefix", Culture)
            End Get
        End Property
        Friend ReadOnly Property FailedKeySeparator As String
            Get
                Return ResourceManager.GetString("FailedKeySeparator", Culture)
            End Get
        End Property
        Friend ReadOnly Property [Error] As String
            Get
                Return ResourceManager.GetString("Error", Culture)
            End Get
        End Property
        Friend ReadOnly Property FailedStr7 As String
            Get
                Return ResourceManager.GetString("FailedStr7", Culture)
            End Get
        End Property
        Friend ReadOnly Property FailedStr8 As String
            Get
                Return ResourceManager.GetString("FailedStr8", Culture)
            End Get
        End Property
        Friend ReadOnly Property RegisterHotkeyFailedStr As String
            Get
                Return ResourceManager.GetString("RegisterHotkeyFailedStr", Culture)
            End Get
        End Property
        Friend ReadOnly Property RegisteringHotkeyStr As String
            Get
                Return ResourceManager.GetString("RegisteringHotkeyStr", Culture)
            End Get
        End Property
    End Module
End Namespace
