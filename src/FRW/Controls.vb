Imports System.Globalization

Namespace Global.TTtext.FRW
    ''' <summary>The text box of the pages; TTN/TTC boxes read their number through NumericValue.</summary>
    Public Class TTtext
        Inherits TextBox

        ''' <summary>The number in the text (group separators ignored); 0 when empty or not a number.</summary>
        Public ReadOnly Property NumericValue As Double
            Get
                Dim DblVal As Double
                Double.TryParse(Text.Replace(",", ""), NumberStyles.Float, CultureInfo.InvariantCulture, DblVal)
                Return DblVal
            End Get
        End Property
    End Class
End Namespace

Namespace Global.TTDateWeb.TTControl
    ''' <summary>
    ''' The date box of the pages: a text box holding the date as text in Global_asax.DateFormat,
    ''' rendered with the client id &lt;ID&gt;_TEXT that the page scripts and labels use.
    ''' </summary>
    Public Class TTDateWeb
        Inherits TextBox

        Public Overrides ReadOnly Property ClientID As String
            Get
                Return MyBase.ClientID & "_TEXT"
            End Get
        End Property
    End Class
End Namespace
