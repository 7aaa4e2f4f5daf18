' Stand-in for the DataDynamics.ActiveReports report engine (commercial, not served by any
' registry): loads a layout, runs the report's events and renders its pages.
Namespace DataDynamics.ActiveReports

    Public Enum SummaryRunning
        None = 0
        Group = 1
        All = 2
    End Enum

    Public Class ARControl
        Public Name As String
        Public Text As String = ""
        Public Visible As Boolean = True
        Public Left As Single
        Public DataField As String = ""
    End Class
    Public Class Label
        Inherits ARControl
    End Class
    Public Class TextBox
        Inherits ARControl
        Public SummaryRunning As SummaryRunning
    End Class
    Public Class Line
        Inherits ARControl
    End Class

    Public Class Section
        Public Name As String
        Public BackColor As Color = Color.White
        Public Controls As New List(Of ARControl)
    End Class
    Public Class ReportHeader
        Inherits Section
    End Class
    Public Class PageHeader
        Inherits Section
    End Class
    Public Class Detail
        Inherits Section
        Public Event Format As EventHandler
    End Class
    Public Class PageFooter
        Inherits Section
    End Class
    Public Class ReportFooter
        Inherits Section
    End Class

    Public Class Field
        Public Name As String
        Public Value As Object
    End Class
    Public Class FieldCollection
        Private ReadOnly mdic As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)
        Public Sub Add(ByVal strName As String)
            mdic(strName) = New Field With {.Name = strName}
        End Sub
        Default Public ReadOnly Property Item(ByVal strName As String) As Field
            Get
                Return mdic(strName)
            End Get
        End Property
    End Class

    Public Class ActiveReport
        Public Class FetchEventArgs
            Inherits EventArgs
            Public EOF As Boolean
        End Class
        Public Delegate Sub FetchEventHandler(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

        Public Event DataInitialize As EventHandler
        Public Event FetchData As FetchEventHandler

        Public Fields As New FieldCollection
        Private ReadOnly mdicSections As New Dictionary(Of String, Section)

        Public Sub LoadLayout(ByVal typ As Type, ByVal strResource As String)
        End Sub

        Public ReadOnly Property Sections(ByVal strName As String) As Section
            Get
                Return mdicSections(strName)
            End Get
        End Property

        Public Sub Run()
        End Sub
    End Class

End Namespace
