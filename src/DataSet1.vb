''' <summary>
''' The program's settings and its text table, kept in CaurdureData.ini beside the program as this
''' DataSet's XML. Language holds each text in Latvian, English and German; DefaultSettings holds
''' the default project parameters and the language by name.
''' </summary>
<System.ComponentModel.DesignerCategory("code")> _
Public Class DataSet1
    Inherits DataSet

    ''' <summary>
    ''' Both tables are built together with the DataSet, so Language and DefaultSettings are never
    ''' Nothing once New has run.
    ''' </summary>
    Public ReadOnly Property Language As New LanguageDataTable
    Public ReadOnly Property DefaultSettings As New DefaultSettingsDataTable

    Public Sub New()
        DataSetName = "DataSet1"
        ' Adding the tables to Tables is what lets the set's XML reading and writing reach them.
        ' Each row becomes an element named after its table, with one element per column, which is
        ' why CaurdureData.ini holds text such as <English>Parameters</English>.
        Tables.Add(Language)
        Tables.Add(DefaultSettings)
    End Sub

    Public Class LanguageDataTable
        Inherits TypedTableBase(Of LanguageRow)

        Public Sub New()
            TableName = "Language"
            Columns.Add("Latvian", GetType(String))
            Columns.Add("English", GetType(String))
            Columns.Add("German", GetType(String))
        End Sub

        Public Function NewLanguageRow() As LanguageRow
            ' The cast holds because NewRowFromBuilder below makes each row of this table a
            ' LanguageRow, and that includes rows the DataSet creates while reading XML.
            Return CType(NewRow(), LanguageRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New LanguageRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(LanguageRow)
        End Function
    End Class

    Public Class LanguageRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property Latvian As String
            Get
                ' ToString turns a DBNull cell, such as one in a row read without this element,
                ' into an empty string instead of failing on a cast.
                Return Me("Latvian").ToString
            End Get
            Set(ByVal value As String)
                Me("Latvian") = value
            End Set
        End Property

        Public Property English As String
            Get
                Return Me("English").ToString
            End Get
            Set(ByVal value As String)
                Me("English") = value
            End Set
        End Property

        Public Property German As String
            Get
                Return Me("German").ToString
            End Get
            Set(ByVal value As String)
                Me("German") = value
            End Set
        End Property
    End Class

    Public Class DefaultSettingsDataTable
        Inherits TypedTableBase(Of DefaultSettingsRow)

        Public Sub New()
            TableName = "DefaultSettings"
            Columns.Add("Parameter", GetType(String))
            Columns.Add("Value", GetType(String))
        End Sub

        Public Function NewDefaultSettingsRow() As DefaultSettingsRow
            ' This is the same cast as in NewLanguageRow, and it rests on this table's own
            ' NewRowFromBuilder.
            Return CType(NewRow(), DefaultSettingsRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New DefaultSettingsRow(builder)
        End Function

        Protected Overrides Function GetRowType() As Type
            Return GetType(DefaultSettingsRow)
        End Function
    End Class

    Public Class DefaultSettingsRow
        Inherits DataRow

        Friend Sub New(ByVal builder As DataRowBuilder)
            MyBase.New(builder)
        End Sub

        Public Property Parameter As String
            Get
                Return Me("Parameter").ToString
            End Get
            Set(ByVal value As String)
                Me("Parameter") = value
            End Set
        End Property

        Public Property Value As String
            Get
                ' Every value is stored as a string, whatever parameter it belongs to. Job10 types
                ' "350" for StienaGarums here and later reads it back as the integer 350 of a new
                ' project.
                Return Me("Value").ToString
            End Get
            Set(ByVal value As String)
                Me("Value") = value
            End Set
        End Property
    End Class
End Class
