' Restores a form's saved position and size when it opens, and records them again when it closes.
' Each adjust routine first calls FP_CheckEnableAdjust, which either leaves the designer's start
' position in effect or switches the form to manual placement. FP_CheckFormInScreens then tests
' whether the proposed rectangle fits inside some screen's working area. When it does not, the
' form is centered on the primary screen or on its owner form. GP_FormSaveSettings1 writes the
' state back and calls FP_GetPositionDummy for maximized forms, which falls back to the design
' size that GP_FormAdjustLocationSize1 stores in module state.
Option Strict On
Option Explicit On
Option Infer Off

Module modAdjustLocationSize
    ''' <summary>
    ''' Pixels of slack allowed past each edge of a working area; for example, a form at X = -10
    ''' still counts as on a screen whose area starts at 0.
    ''' </summary>
    Private Const g_cnsArrowPoint As Integer = 15
    ''' <summary>
    ''' Fallback size for FP_GetPositionDummy; only GP_FormAdjustLocationSize1 replaces it, so
    ''' GP_FormAdjustLocationSize2 leaves the previous value.
    ''' </summary>
    Private g_objDesigndSize As Size = New Size(800, 600)

    Friend Sub GP_FormAdjustLocationSize1(ByRef objForm As Form, ByVal objSettingLocation As Point, ByVal objSettingSize As Size, ByVal objDesigndSize As Size)
        g_objDesigndSize = objDesigndSize
        If FP_CheckEnableAdjust(objForm, objSettingLocation) = False Then Exit Sub
        Dim objNewSize As Size = objSettingSize
        ' A saved size of 0x0 means nothing was stored, so the design size applies; a size with
        ' only one zero dimension is applied as it is.
        If objNewSize.Width = 0 AndAlso objNewSize.Height = 0 Then
            objNewSize = objDesigndSize
        End If
        Dim objNewLocation As Point = objSettingLocation
        '画面に表示されていない場合は、プライマリースクリーンの中央に表示する
        Dim objMainScreen As Screen = Nothing
        ' When FP_CheckFormInScreens finds no primary screen, or rejects a 0,0 location,
        ' objMainScreen stays Nothing, and the saved location is applied unchanged.
        If FP_CheckFormInScreens(objNewLocation, objNewSize, objMainScreen) = False AndAlso objMainScreen IsNot Nothing Then
            With objMainScreen.WorkingArea
                ' Centering uses the form's current size, and the next line keeps that size so the
                ' rectangle matches; a 1920x1040 area at 0,0 with an 800x600 form gives 560,220.
                objNewLocation = New Point(.Left + (.Width - objForm.Width) \ 2, .Top + (.Height - objForm.Height) \ 2)
            End With
            objNewSize = objForm.Size
        End If
        '位置と大きさを調整する
        objForm.Location = objNewLocation
        objForm.Size = objNewSize
    End Sub
    Friend Sub GP_FormAdjustLocationSize2(ByRef objForm As Form, ByRef objOwnerForm As Form, ByVal objSettingLocation As Point, ByVal objSettingSize As Size, ByVal objDesigndSize As Size)
        If FP_CheckEnableAdjust(objForm, objSettingLocation) = False Then Exit Sub
        Dim objNewSize As Size = objSettingSize
        If objNewSize.Width = 0 AndAlso objNewSize.Height = 0 Then
            objNewSize = objDesigndSize
        End If
        Dim objNewLocation As Point = objSettingLocation
        '画面に表示されていない場合は、親フォームの中央に表示する
        If FP_CheckFormInScreens(objNewLocation, objNewSize) = False Then
            With objOwnerForm
                objNewLocation = New Point(.Left + (.Width - objForm.Width) \ 2, .Top + (.Height - objForm.Height) \ 2)
            End With
            objNewSize = objForm.Size
        End If
        '位置と大きさを調整する
        objForm.Location = objNewLocation
        objForm.Size = objNewSize
    End Sub

    ''' <summary>
    ''' Moves the form only; its size is kept and is used for the on-screen test.
    ''' </summary>
    Friend Sub GP_FormAdjustLocation1(ByRef objForm As Form, ByVal objSettingLocation As Point, ByVal blnLoginForm As Boolean, ByVal objOwnerFormSize As Size)
        If FP_CheckEnableAdjust(objForm, objSettingLocation) = False Then Exit Sub
        Dim objTargetSize As Size = objForm.Size
        Dim objNewLocation As Point = objSettingLocation
        Dim objMainScreen As Screen = Nothing
        If FP_CheckFormInScreens(objNewLocation, objTargetSize, objMainScreen) = False AndAlso objMainScreen IsNot Nothing Then
            With objMainScreen.WorkingArea
                '要求された位置はスクリーン外だった場合は、プライマリースクリーンの中央に表示する
                objNewLocation = New Point(.Left + (.Width - objForm.Width) \ 2, .Top + (.Height - objForm.Height) \ 2)
            End With
        ElseIf blnLoginForm = True Then
            'ログインフォームの表示中のちらつきを抑える
            '親フォーム中央に移動する
            objNewLocation.X += (objOwnerFormSize.Width - objForm.Width) \ 2
            ' Reached only when the location fits a screen; the saved point is treated as the
            ' owner's top-left corner, so an owner of 1000x700 and a form of 400x300 shift it by
            ' 300,200.
            objNewLocation.Y += (objOwnerFormSize.Height - objForm.Height) \ 2
        End If
        objForm.Location = objNewLocation
    End Sub
    Friend Sub GP_FormAdjustLocation2(ByRef objForm As Form, ByRef objOwnerForm As Form, ByVal objSettingLocation As Point)
        If FP_CheckEnableAdjust(objForm, objSettingLocation) = False Then Exit Sub
        Dim objTargetSize As Size = objForm.Size
        Dim objNewLocation As Point = objSettingLocation
        If FP_CheckFormInScreens(objNewLocation, objTargetSize) = False Then
            With objOwnerForm
                '要求された位置はスクリーン外だった場合は、親フォームの中央に表示する
                objNewLocation = New Point(.Left + (.Width - objForm.Width) \ 2, .Top + (.Height - objForm.Height) \ 2)
            End With
        End If
        objForm.Location = objNewLocation
    End Sub

    ''' <summary>
    ''' Leaves the form where it is and rewrites objSettingLocation so that a rectangle of
    ''' objSettingSize shares the form's current center; if that rectangle does not fit any screen,
    ''' the caller's value is kept.
    ''' </summary>
    Friend Sub GP_FormAdjustLocation3(ByRef objForm As Form, ByRef objSettingLocation As Point, ByVal objSettingSize As Size)
        If FP_CheckEnableAdjust(objForm, objSettingLocation) = False Then Exit Sub
        Dim objCenterLocation As Point
        With objForm
            objCenterLocation = New Point(.Left + .Width \ 2, .Top + .Height \ 2)
        End With
        Dim objNewSettingLocation As New Point(objCenterLocation.X - objSettingSize.Width \ 2, objCenterLocation.Y - objSettingSize.Height \ 2)
        If FP_CheckFormInScreens(objNewSettingLocation, objSettingSize) = True Then
            objSettingLocation = objNewSettingLocation
        End If
    End Sub
    ''' <summary>
    ''' A minimized form leaves all three ByRef values untouched. A maximized form keeps
    ''' objSettingSize, so the saved size stays that of the last normal state.
    ''' </summary>
    Friend Sub GP_FormSaveSettings1(ByRef objForm As Form, ByRef objSettingLocation As Point, ByRef objSettingSize As Size, ByRef intWindowState As Integer)
        Select Case objForm.WindowState
            Case FormWindowState.Minimized
            Case FormWindowState.Maximized
                objSettingLocation = FP_GetPositionDummy(objForm, objSettingLocation, objSettingSize)
                intWindowState = CInt(objForm.WindowState)
            Case Else
                objSettingLocation = objForm.Location
                objSettingSize = objForm.Size
                intWindowState = CInt(objForm.WindowState)
        End Select
    End Sub

    ''' <summary>
    ''' Returns False only for a 0,0 location on a form that is not already Manual, so the first
    ''' display keeps its designed start position. Every other case forces Manual so that later
    ''' Location assignments take effect.
    ''' </summary>
    Private Function FP_CheckEnableAdjust(ByRef objForm As Form, ByVal objSettingLocation As Point) As Boolean
        If objSettingLocation.X = 0 AndAlso objSettingLocation.Y = 0 Then
            If objForm.StartPosition <> FormStartPosition.Manual Then Return False
        End If
        If objForm.StartPosition <> FormStartPosition.Manual Then
            '初期表示時はCenterScreenを有効にし、XYサイズが直接変更された場合は無効にする
            objForm.StartPosition = FormStartPosition.Manual
        End If
        Return True
    End Function

    Private Function FP_CheckFormInScreens(ByVal objLocation As Point, ByVal objSize As Size, Optional ByRef objMainScreen As Screen = Nothing) As Boolean
        ' Exits before the screen loop, so objMainScreen is not assigned here.
        If objLocation.X = 0 AndAlso objLocation.Y = 0 Then
            Return False
        End If
        ' Despite its name, this holds the bottom-right corner of the rectangle.
        Dim objTargetRight As Point = New Point(objLocation.X + objSize.Width, objLocation.Y + objSize.Height)
        Dim blnResult As Boolean = False
        Dim objScreens As Screen() = Screen.AllScreens
        ' The loop does not stop at the first match, so the primary screen is still found after an
        ' earlier screen has already matched.
        For Each objScreen As Screen In objScreens
            If objScreen.Primary = True Then
                objMainScreen = objScreen
            End If
            With objScreen.WorkingArea
                If objLocation.X >= .Location.X - g_cnsArrowPoint AndAlso objTargetRight.X <= .Location.X + .Width + g_cnsArrowPoint AndAlso _
                    objLocation.Y >= .Location.Y - g_cnsArrowPoint AndAlso objTargetRight.Y <= .Location.Y + .Height + g_cnsArrowPoint Then
                    blnResult = True
                End If
            End With
        Next objScreen
        Return blnResult
    End Function

    ''' <summary>
    ''' Compares the screen containing a probe point near the form's top-left corner with the screen
    ''' containing the saved location, and matches them by DeviceName. On a match the saved location
    ''' is returned; otherwise the saved size, or g_objDesigndSize when a dimension is 0, is
    ''' centered on the form's current screen.
    ''' </summary>
    Private Function FP_GetPositionDummy(ByRef objForm As Form, ByVal objSettingLocation As Point, ByVal objSettingSize As Size) As Point
        'Punch loc data into dummy vars
        Dim objLocDUMMY As Point = objForm.Location
        Dim objPosDUMMY As Point = objSettingLocation

        Dim strScreenLoc As String = String.Empty
        Dim strScreenPos As String = String.Empty
        Dim objCurrentScreen1 As Screen = Nothing
        ' Moves the probe 100 pixels inward so that it lands in a working area even when the
        ' form's corner lies slightly outside one.
        objLocDUMMY.X += 100    'So as to keep user from breaking it.
        objLocDUMMY.Y += 100

        For Each objScreen As Screen In Screen.AllScreens
            'See which screen the form is in
            With objScreen.WorkingArea
                If objLocDUMMY.X >= .Location.X AndAlso objLocDUMMY.X < .Location.X + .Width AndAlso _
                    objLocDUMMY.Y >= .Location.Y AndAlso objLocDUMMY.Y < .Location.Y + .Height Then
                    objCurrentScreen1 = objScreen
                    strScreenLoc = objScreen.DeviceName
                End If
                '---------
                'See which screen top left of saved pos is in
                If objPosDUMMY.X >= .Location.X AndAlso objPosDUMMY.X < .Location.X + .Width AndAlso _
                    objPosDUMMY.Y >= .Location.Y AndAlso objPosDUMMY.Y < .Location.Y + .Height Then
                    strScreenPos = objScreen.DeviceName
                End If
            End With
        Next objScreen
        '---------
        'Restore program if it's within bounds of the same screen. If not, center on the current screen.
        If strScreenLoc = strScreenPos Then
            Return objPosDUMMY
        Else
            If objSettingSize.Width = 0 OrElse objSettingSize.Height = 0 Then
                objSettingSize = g_objDesigndSize
            End If
            With objCurrentScreen1.WorkingArea
                ' For a 1920x1040 area at 1920,0 and a saved size of 800x600, the result is
                ' 2480,220.
                Return New Point(.Location.X + (.Width - objSettingSize.Width) \ 2, .Location.Y + (.Height - objSettingSize.Height) \ 2)
            End With
        End If
    End Function

End Module
