''' <summary>
''' Other half of this form; its controls and layout are in HotfixOverview.Designer.vb.
''' </summary>
Public Class HotfixOverview

End Class
