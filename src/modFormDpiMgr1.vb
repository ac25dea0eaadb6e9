Option Explicit On

''' <summary>
''' 画面の DPI に合わせてフォームの大きさを調整する (フォームは 96 DPI・AutoScaleMode.None で設計)
''' </summary>
Module modFormDpiMgr1
    ''' <summary>
    ''' Design-time DPI. A screen at 144 DPI gives a factor of 144 / 96 = 1.5.
    ''' </summary>
    Private Const g_cnsDesignDpi As Single = 96.0!
    ''' <summary>
    ''' GP_AdjustFormSizeByDpi sets this, and the value stays after the call, so other code can read
    ''' the last horizontal factor. It is 1.0 until the first call.
    ''' </summary>
    Friend g_sngMagnifyingPowerX As Single = 1.0!                   '横方向の倍率

    Friend Sub GP_AdjustFormSizeByDpi(ByRef objForm As Form)
        Dim sngMagnifyingPowerY As Single
        Using objGraphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            g_sngMagnifyingPowerX = objGraphics.DpiX / g_cnsDesignDpi
            sngMagnifyingPowerY = objGraphics.DpiY / g_cnsDesignDpi
        End Using
        ' 96 DPI の場合は何もしない
        If g_sngMagnifyingPowerX <> 1.0! OrElse sngMagnifyingPowerY <> 1.0! Then
            objForm.Scale(New SizeF(g_sngMagnifyingPowerX, sngMagnifyingPowerY))
        End If
    End Sub
End Module
