''' <summary>
''' Raised when an EDSDK call fails; keeps the SDK's error code in ErrorNum and puts its enum name,
''' or its number if undefined, in the message.
''' </summary>
Public Class EDSDKException : Inherits Exception

    Private m_eeError As EDSDKError

   ''' <summary>
   ''' Error reported by EDSDK
   ''' </summary>
   Public ReadOnly Property ErrorNum() As EDSDKError
      Get
         Return m_eeError
      End Get
   End Property

    Friend Sub New(ByVal eeError As EDSDKError)
      MyBase.New("Canon EOS SDK call failed. " & eeError.ToString())
        m_eeError = eeError
    End Sub

End Class
