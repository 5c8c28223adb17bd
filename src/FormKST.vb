Public Class FormKST

    ''' <summary>
    ''' Creating the form displays it at once, with no Show call needed.
    ''' </summary>
    Public Sub New()

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.Show()
    End Sub

End Class
