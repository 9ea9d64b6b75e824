''' <summary>
''' 浮動小数点演算の状態を既定に戻す (ActiveX コントロールが変更することがあるため)。
''' </summary>
Public Class fixFPU

    ' FE_DFL_ENV ((fenv_t *) -1) を渡すと既定の浮動小数点環境に戻る (fesetenv は glibc の libm にある)
    Private Declare Function fesetenv Lib "libm.so.6" (ByVal envp As IntPtr) As Integer

    Public Shared Sub FixFPU()
        fesetenv(New IntPtr(-1))
    End Sub

End Class
