''' <summary>
''' The SET options written before and after the scripted procedures.
''' </summary>
Public Class SPHeaderFooter

    ''' <summary>
    ''' Each call returns a new builder holding two SET statements, each followed by its own GO so
    ''' it runs as a separate batch, and ending with a blank line.
    ''' </summary>
    Public Function ScriptHeaderSP() As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        sb.Append("SET QUOTED_IDENTIFIER ON" & vbNewLine)
        sb.Append("GO" & vbNewLine)
        sb.Append("SET ANSI_NULLS ON" & vbNewLine)
        sb.Append("GO" & vbNewLine & vbNewLine)
        Return sb
    End Function

    Public Function ScriptFooterSP() As System.Text.StringBuilder
        Dim sb As New System.Text.StringBuilder
        sb.Append("SET QUOTED_IDENTIFIER OFF" & vbNewLine)
        sb.Append("GO" & vbNewLine)
        sb.Append("SET ANSI_NULLS ON" & vbNewLine)
        sb.Append("GO" & vbNewLine & vbNewLine)
        Return sb
    End Function

End Class
