' System.Management stand-in: a stand-in for WMI, for running Jack Cube and MiniFB off Windows.
'
' WMI is a Windows host service and Mono's System.Management throws NotImplementedException, so
' this small library takes its place. It holds only the members the two programs call, and does
' their work the way Linux shows it:
'  - "SELECT * FROM Win32_PnPEntity" in root\CIMV2 lists the USB devices of the device folder: each
'    folder in it that holds the files idVendor and idProduct. The HardwareID of each is a one-item
'    String() "USB\VID_xxxx&PID_yyyy", upper case.
'  - The device folder is /sys/bus/usb/devices, or the folder named by the environment variable
'    MINIFB_USB_DEVICES, so that a run can plug and unplug a printer by making or removing such a
'    folder. A device folder that does not exist lists no devices.
'  - "SELECT * FROM Win32_DeviceChangeEvent": once started, the watcher compares that list every
'    500 ms and raises EventArrived with EventType 2 for each device that appears and 3 for each
'    one that goes (a folder whose IDs change counts as both), until it is stopped.
' Other scopes, queries and property names raise ManagementException.
' On Windows the programs use the framework's System.Management instead of this one.

''' <summary>Raised for an unsupported scope, query or property name, or an unreadable device folder.</summary>
Public Class ManagementException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

''' <summary>One property of an object, read through Properties(name).Value.</summary>
Public Class PropertyData
    Public ReadOnly Property Value As Object

    Friend Sub New(value As Object)
        Me.Value = value
    End Sub
End Class

''' <summary>The properties of an object by name (any case). An unknown name raises ManagementException.</summary>
Public Class PropertyDataCollection
    Private ReadOnly Values As Dictionary(Of String, Object)

    Friend Sub New(values As Dictionary(Of String, Object))
        Me.Values = values
    End Sub

    Default Public ReadOnly Property Item(propertyName As String) As PropertyData
        Get
            Dim value As Object = Nothing
            If Not Values.TryGetValue(propertyName, value) Then
                Throw New ManagementException("Not found: property " & propertyName)
            End If
            Return New PropertyData(value)
        End Get
    End Property
End Class

''' <summary>An object with a single named property: a PnP entity's HardwareID or an event's EventType.</summary>
Public Class ManagementBaseObject
    Public ReadOnly Property Properties As PropertyDataCollection

    Friend Sub New(propertyName As String, value As Object)
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        values.Add(propertyName, value)
        Properties = New PropertyDataCollection(values)
    End Sub

    Default Public ReadOnly Property Item(propertyName As String) As Object
        Get
            Return Properties(propertyName).Value
        End Get
    End Property
End Class

''' <summary>A Win32_PnPEntity: one USB device, with its HardwareID as a String().</summary>
Public Class ManagementObject
    Inherits ManagementBaseObject

    Friend Sub New(hardwareId As String)
        MyBase.New("HardwareID", New String() {hardwareId})
    End Sub
End Class

''' <summary>Runs "SELECT * FROM Win32_PnPEntity" in root\CIMV2 over the device folder.</summary>
Public Class ManagementObjectSearcher
    Implements IDisposable

    Private ReadOnly Scope As String
    Private ReadOnly QueryString As String

    Public Sub New(scope As String, queryString As String)
        Me.Scope = scope
        Me.QueryString = queryString
    End Sub

    Public Function [Get]() As ManagementObject()
        If Not String.Equals(Scope, "root\CIMV2", StringComparison.OrdinalIgnoreCase) Then
            Throw New ManagementException("Not supported by this stand-in: scope " & Scope)
        End If
        CheckQuery(QueryString, "Win32_PnPEntity")

        Dim result As New List(Of ManagementObject)
        For Each hardwareId As String In ListUsbDevices().Values
            result.Add(New ManagementObject(hardwareId))
        Next
        Return result.ToArray()
    End Function

    ''' <summary>Nothing is held open between calls.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

''' <summary>An event query, kept as text and checked when the watcher starts.</summary>
Public Class WqlEventQuery
    Friend ReadOnly QueryString As String

    Public Sub New(queryString As String)
        Me.QueryString = queryString
    End Sub
End Class

''' <summary>The argument of EventArrived: NewEvent.Properties("EventType").Value is 2 or 3 (a UShort).</summary>
Public Class EventArrivedEventArgs
    Inherits EventArgs

    Public ReadOnly Property NewEvent As ManagementBaseObject

    Friend Sub New(newEvent As ManagementBaseObject)
        Me.NewEvent = newEvent
    End Sub
End Class

Public Delegate Sub EventArrivedEventHandler(sender As Object, e As EventArrivedEventArgs)

''' <summary>
''' Follows "SELECT * FROM Win32_DeviceChangeEvent" by comparing the device list every Interval
''' milliseconds on a background thread, which also raises EventArrived. Start takes the first list
''' at once, so a device already present raises nothing. Stop returns without waiting: a handler
''' already running finishes, and no further event is raised. A handler's exception is discarded so
''' that watching goes on.
''' </summary>
Public Class ManagementEventWatcher
    Implements IDisposable

    Friend Const Interval As Integer = 500

    Private ReadOnly Query As WqlEventQuery
    Private ReadOnly Gate As New Object()
    Private StopSignal As ManualResetEvent

    Public Event EventArrived As EventArrivedEventHandler

    Public Sub New(query As WqlEventQuery)
        Me.Query = query
    End Sub

    ''' <summary>Starts watching. A second Start while watching does nothing.</summary>
    Public Sub Start()
        CheckQuery(If(Query Is Nothing, Nothing, Query.QueryString), "Win32_DeviceChangeEvent")
        SyncLock Gate
            If StopSignal IsNot Nothing Then Return
            Dim known As SortedDictionary(Of String, String) = ListUsbDevices()
            Dim signal As New ManualResetEvent(False)
            Dim worker As New Thread(Sub() Watch(known, signal))
            worker.IsBackground = True
            worker.Name = "ManagementEventWatcher"
            worker.Start()
            StopSignal = signal
        End SyncLock
    End Sub

    Public Sub [Stop]()
        SyncLock Gate
            If StopSignal Is Nothing Then Return
            StopSignal.Set()
            StopSignal = Nothing
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        [Stop]()
    End Sub

    Private Sub Watch(known As SortedDictionary(Of String, String), signal As ManualResetEvent)
        Do While Not signal.WaitOne(Interval)
            Dim current As SortedDictionary(Of String, String)
            Try
                current = ListUsbDevices()
            Catch ex As ManagementException
                Continue Do ' the folder could not be read this time; compare again at the next one
            End Try

            For Each device As KeyValuePair(Of String, String) In known
                If Not IsListed(current, device) Then Raise(3US, signal)
            Next
            For Each device As KeyValuePair(Of String, String) In current
                If Not IsListed(known, device) Then Raise(2US, signal)
            Next
            known = current
        Loop
        signal.Dispose()
    End Sub

    Private Shared Function IsListed(devices As SortedDictionary(Of String, String), device As KeyValuePair(Of String, String)) As Boolean
        Dim hardwareId As String = Nothing
        Return devices.TryGetValue(device.Key, hardwareId) AndAlso hardwareId = device.Value
    End Function

    Private Sub Raise(eventType As UShort, signal As ManualResetEvent)
        If signal.WaitOne(0) Then Return
        Try
            RaiseEvent EventArrived(Me, New EventArrivedEventArgs(New ManagementBaseObject("EventType", eventType)))
        Catch ex As Exception
            ' Discarded: an exception here would end the process, since it is on a background thread.
        End Try
    End Sub
End Class

Friend Module UsbDeviceFolder
    Friend Const FolderVariable As String = "MINIFB_USB_DEVICES"
    Friend Const DefaultFolder As String = "/sys/bus/usb/devices"

    ''' <summary>
    ''' The USB devices of the device folder: folder name to "USB\VID_xxxx&amp;PID_yyyy". A folder
    ''' without idVendor and idProduct (an interface, say) is not a device; one that goes while it is
    ''' read is left out.
    ''' </summary>
    Friend Function ListUsbDevices() As SortedDictionary(Of String, String)
        Dim folder As String = Environment.GetEnvironmentVariable(FolderVariable)
        If String.IsNullOrEmpty(folder) Then folder = DefaultFolder

        Dim devices As New SortedDictionary(Of String, String)(StringComparer.Ordinal)
        If Not Directory.Exists(folder) Then Return devices

        Dim subfolders As String()
        Try
            subfolders = Directory.GetDirectories(folder)
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            Throw New ManagementException("Cannot list the device folder " & folder & ": " & ex.Message)
        End Try

        For Each subfolder As String In subfolders
            Dim vendorFile As String = Path.Combine(subfolder, "idVendor")
            Dim productFile As String = Path.Combine(subfolder, "idProduct")
            If File.Exists(vendorFile) AndAlso File.Exists(productFile) Then
                Try
                    Dim vendor As String = File.ReadAllText(vendorFile).Trim().ToUpperInvariant()
                    Dim product As String = File.ReadAllText(productFile).Trim().ToUpperInvariant()
                    devices(Path.GetFileName(subfolder)) = "USB\VID_" & vendor & "&PID_" & product
                Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                    ' Unplugged (or made unreadable) while being read.
                End Try
            End If
        Next
        Return devices
    End Function

    ''' <summary>Accepts exactly "SELECT * FROM className" (any case, any spacing).</summary>
    Friend Sub CheckQuery(queryString As String, className As String)
        Dim words As String() = If(queryString, "").Split(CType(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries)
        If words.Length <> 4 OrElse
           Not words(0).Equals("SELECT", StringComparison.OrdinalIgnoreCase) OrElse
           words(1) <> "*" OrElse
           Not words(2).Equals("FROM", StringComparison.OrdinalIgnoreCase) OrElse
           Not words(3).Equals(className, StringComparison.OrdinalIgnoreCase) Then
            Throw New ManagementException("Not supported by this stand-in: query """ & queryString &
                                          """; only ""SELECT * FROM " & className & """ is")
        End If
    End Sub
End Module
