' フォームの多重起動を抑止するためのクラス
Class clsOmitDoubleClick2

    Private g_objOwnerForm As System.Windows.Forms.Form = Nothing
    Private g_blnEnableAppIdle As Boolean = False
    Private g_blnShown As Boolean = False
    Private g_blnFirstShown As Boolean = True       '初起動か判断する為
    ''' <summary>
    ''' Set when a click passes CheckDoubleClick and cleared on the next Application.Idle, so it
    ''' marks work started in the current message cycle.
    ''' </summary>
    Private g_blnOmitDoubleClick As Boolean = False
    Private g_blnClosing As Boolean = False

    ' 初期処理
    Friend Sub New(ByRef objOwner As System.Windows.Forms.Form, _
                   Optional ByVal blnUseClosing As Boolean = True, _
                   Optional ByRef blnEnabledClass As Boolean = False)
        g_objOwnerForm = objOwner
        AddHandler g_objOwnerForm.Load, AddressOf Form_Load
        AddHandler g_objOwnerForm.FormClosed, AddressOf Form_FormClosed
        If blnUseClosing Then AddHandler g_objOwnerForm.FormClosing, AddressOf Form_FormClosing
        ' Application.Idle is a static event, so FormClosed removes this handler to stop the
        ' shared event from calling into this object after the form is gone.
        AddHandler System.Windows.Forms.Application.Idle, AddressOf Application_Idle
        g_blnEnableAppIdle = True
        g_blnFirstShown = True
        blnEnabledClass = True
    End Sub

    ' アプリケーションアイドル
    Private Sub Application_Idle(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If g_blnOmitDoubleClick Then g_blnOmitDoubleClick = False
    End Sub

    ' フォーム_フォームクローズ
    Private Sub Form_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        If g_blnEnableAppIdle Then
            RemoveHandler System.Windows.Forms.Application.Idle, AddressOf Application_Idle
            g_blnEnableAppIdle = False
        End If
    End Sub

    ' フォーム_フォームクロージング
    Private Sub Form_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        g_blnClosing = True
    End Sub

    ' フォーム_ロード
    Private Sub Form_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Re-subscribes when the form is loaded again after FormClosed removed the handler, and
        ' resets all click state for the new session.
        If Not g_blnEnableAppIdle Then
            AddHandler System.Windows.Forms.Application.Idle, AddressOf Application_Idle
            g_blnEnableAppIdle = True
        End If
        g_blnOmitDoubleClick = False
        g_blnShown = False
        g_blnClosing = False
    End Sub

    ' 多重起動検査
    Friend Function CheckDoubleClick(Optional ByVal blnOmitSet As Boolean = False) As Boolean
        CheckDoubleClick = False
        ' Returns True to mean reject: the call repeats one from the same busy period, the form is
        ' not yet marked Shown, or it is closing. Example: the first click returns False and sets
        ' the flag, a second click queued before idle returns True, and after Idle clears the flag
        ' the next click returns False.
        If g_blnOmitDoubleClick OrElse Not g_blnShown OrElse g_blnClosing Then
            CheckDoubleClick = True
            Exit Function
        End If
        ' When blnOmitSet is True, the call checks without claiming the flag, so a later call in
        ' the same cycle can still pass.
        If Not blnOmitSet Then g_blnOmitDoubleClick = True
    End Function

    ' プロパティ Shown
    Friend Property Shown() As Boolean
        Get
            Return g_blnShown
        End Get
        Set(ByVal value As Boolean)
            ' Nothing in this class sets Shown to True, so the owner must, or every check rejects.
            ' Setting it to True also clears Closing, so a form shown again accepts clicks.
            g_blnShown = value
            If g_blnShown Then g_blnClosing = False
        End Set
    End Property

    ' プロパティ FirstShown
    Friend Property FirstShown() As Boolean
        Get
            Return g_blnFirstShown
        End Get
        Set(ByVal value As Boolean)
            g_blnFirstShown = value
        End Set
    End Property

    ' プロパティ OmitDoubleClick
    Friend Property OmitDoubleClick() As Boolean
        Get
            Return g_blnOmitDoubleClick
        End Get
        Set(ByVal value As Boolean)
            g_blnOmitDoubleClick = value
        End Set
    End Property

    ' プロパティ Closing
    Friend Property Closing() As Boolean
        Get
            Return g_blnClosing
        End Get
        Set(ByVal value As Boolean)
            g_blnClosing = value
        End Set
    End Property

End Class
