' Base class for per-device settings. It keeps a device name, a maker name, the channel source
' type to build, and a name/value field table that subclasses must create. SetValue and GetValue
' consult the read filter, so a listed field can be neither written nor read back. Reset blanks
' every field except those listed in the reset filter.
Imports System.Collections.Specialized

Public MustInherit Class ConfigureHelper
    Private myDeviceName As String, myManufactory As String, myCSType As System.Type
    Private myFieldReadFilter, myFieldWriteFilter, myFieldResetFilter As System.Collections.ArrayList
    ''' <summary>
    ''' Never assigned here, so subclasses must create it before GetFields, SetValue or GetValue
    ''' run. Reset tolerates Nothing.
    ''' </summary>
    Protected myFields As Specialized.NameValueCollection
    Friend Sub New(ByVal deviceName As String, ByVal manufactory As String, ByVal srcType As System.Type)
        myDeviceName = deviceName
        myManufactory = manufactory
        myCSType = srcType
        myFieldReadFilter = New ArrayList
        myFieldWriteFilter = New ArrayList
        myFieldResetFilter = New ArrayList
    End Sub
    ReadOnly Property Label() As String
        Get
            ' Joins maker and device name with one space, so "Maker" and "Cam" give "Maker Cam".
            ' ToString returns the same text.
            Return myManufactory + " " + myDeviceName
        End Get
    End Property
    ReadOnly Property DeviceName() As String
        Get
            Return myDeviceName
        End Get
    End Property
    ReadOnly Property Manufactory() As String
        Get
            Return myManufactory
        End Get
    End Property
    Friend ReadOnly Property ChannelSourceType() As System.Type
        Get
            Return myCSType
        End Get
    End Property
    Protected ReadOnly Property ReadFilter() As System.Collections.IList
        Get
            Return myFieldReadFilter
        End Get
    End Property
    Protected ReadOnly Property WriteFilter() As System.Collections.IList
        Get
            Return myFieldWriteFilter
        End Get
    End Property
    Protected ReadOnly Property ResetFilter() As System.Collections.IList
        Get
            Return myFieldResetFilter
        End Get
    End Property
    Function GetFields() As Specialized.NameObjectCollectionBase.KeysCollection
        Return myFields.Keys
    End Function
    Overloads Sub SetValue(ByVal field As String, ByVal value As String)
        ' A write to a read-filtered field is dropped silently. Otherwise the indexer adds the key
        ' or replaces its value.
        If myFieldReadFilter.Contains(field) Then
            'Do Nothing
        Else
            myFields(field) = value
        End If
    End Sub
    Overloads Function GetValue(ByVal field As String) As String
        ' A read-filtered field reads as an empty string whatever it holds.
        If myFieldReadFilter.Contains(field) Then
            Return String.Empty
        Else
            Return myFields(field)
        End If
    End Function
    Overrides Function ToString() As String
        Return Label
    End Function
    ''' <summary>
    ''' Keeps every key, leaving the values of reset-filtered keys untouched and setting all others
    ''' to an empty string.
    ''' </summary>
    Friend Sub Reset()
        If myFields Is Nothing Then
            'Do Nothing
        Else
            Dim keys As Collections.Specialized.NameObjectCollectionBase.KeysCollection = myFields.Keys
            Dim i As Integer
            For i = 0 To keys.Count - 1
                If myFieldResetFilter.Contains(keys.Item(i)) Then
                Else
                    myFields.Set(keys.Item(i), String.Empty)
                End If
            Next
        End If
    End Sub
End Class
