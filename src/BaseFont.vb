Namespace tbControls

    ''' <summary>
    ''' 控件的标准字体 (微软雅黑 9pt)。Font 不能被继承，所以以扩大转换交出这个字体。
    ''' </summary>
    Public Class BaseFont

        Private mFont As New Font("微软雅黑", 9.0!)

        ''' <summary>
        ''' Returns this instance's own Font, not a copy, so repeated conversions of one BaseFont
        ''' share a single Font object.
        ''' </summary>
        Public Shared Widening Operator CType(ByVal value As BaseFont) As Font
            Return value.mFont
        End Operator

    End Class

End Namespace
