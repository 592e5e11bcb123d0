' Stand-in for System.Windows.Forms.AxHost, the host of an ActiveX control, which Mono does not
' implement. Declared in namespace AxDHTMLEDLib, so AxDHTMLEdit binds to it unchanged. The control
' is a managed class of the program carrying the control's CLSID as its Guid; the host creates it,
' shows it as its surface and connects its events as AxHost does: AttachInterfaces, then CreateSink.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices

Namespace AxDHTMLEDLib

    Public Class AxHost
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly clsid As Guid
        Private ocx As Object

        Public Sub New(ByVal clsid As String)
            Me.clsid = New Guid(clsid)
        End Sub

        ''' <summary>
        ''' The state is only stored here and is never applied to the control that gets created,
        ''' unlike AxHost, which loads it into the control.
        ''' </summary>
        Public Property OcxState As Global.System.Windows.Forms.AxHost.State

        Protected Function GetOcx() As Object
            Return ocx
        End Function

        Protected Overridable Sub AttachInterfaces()
        End Sub

        Protected Overridable Sub CreateSink()
        End Sub

        Protected Overridable Sub DetachSink()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            CreateControlInstance()
        End Sub

        Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
            MyBase.OnHandleCreated(e)
            CreateControlInstance()
        End Sub

        Private Sub CreateControlInstance()
            If ocx IsNot Nothing Then Exit Sub
            Dim type As Type = FindClass(clsid)
            If type Is Nothing Then Throw New COMException("Class not registered: {" & clsid.ToString & "}")
            ocx = Activator.CreateInstance(type)
            Dim surface As Control = TryCast(ocx, Control)
            If surface IsNot Nothing Then
                surface.Dock = DockStyle.Fill
                Controls.Add(surface)
            End If
            AttachInterfaces()
            CreateSink()
        End Sub

        ''' <summary>
        ''' Plays the part of the class registry: the class is looked up in the loaded assemblies,
        ''' then in those beside the program.
        ''' </summary>
        Private Shared Function FindClass(ByVal clsid As Guid) As Type
            For Each a As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                Dim t As Type = FindClass(a, clsid)
                If t IsNot Nothing Then Return t
            Next
            For Each file As String In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll")
                Try
                    Dim t As Type = FindClass(Assembly.LoadFrom(file), clsid)
                    If t IsNot Nothing Then Return t
                Catch ex As BadImageFormatException
                Catch ex As FileLoadException
                End Try
            Next
            Return Nothing
        End Function

        Private Shared Function FindClass(ByVal a As Assembly, ByVal clsid As Guid) As Type
            Dim types As Type()
            Try
                types = a.GetTypes()
            Catch ex As ReflectionTypeLoadException
                types = ex.Types
            End Try
            For Each t As Type In types
                If t IsNot Nothing AndAlso t.IsClass AndAlso Not t.IsImport AndAlso t.IsDefined(GetType(GuidAttribute), False) AndAlso t.GUID = clsid Then Return t
            Next
            Return Nothing
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso ocx IsNot Nothing Then DetachSink()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' What the control implements to take event sinks; a connection point of COM.
        ''' </summary>
        Public Interface IConnectionPointContainer
            Sub Advise(ByVal sink As Object, ByVal eventInterface As Type)
            Sub Unadvise(ByVal sink As Object)
        End Interface

        Public Class ConnectionPointCookie
            Private ReadOnly source As IConnectionPointContainer
            Private ReadOnly sink As Object

            Public Sub New(ByVal source As Object, ByVal sink As Object, ByVal eventInterface As Type)
                If Not eventInterface.IsInstanceOfType(sink) Then Throw New InvalidCastException("The sink does not implement " & eventInterface.Name)
                Me.source = CType(source, IConnectionPointContainer)
                Me.sink = sink
                Me.source.Advise(sink, eventInterface)
            End Sub

            Public Sub Disconnect()
                source.Unadvise(sink)
            End Sub
        End Class

        <AttributeUsage(AttributeTargets.Class)>
        Public NotInheritable Class ClsidAttribute
            Inherits Attribute
            ''' <summary>
            ''' The CLSID passed in is dropped and no Value property holds it, unlike AxHost's
            ''' ClsidAttribute, which keeps it in its Value property.
            ''' </summary>
            Public Sub New(ByVal clsid As String)
            End Sub
        End Class

        Public Enum ActiveXInvokeKind
            MethodInvoke
            PropertyGet
            PropertySet
        End Enum

        Public Class InvalidActiveXStateException
            Inherits Exception
            Public Sub New(ByVal name As String, ByVal kind As ActiveXInvokeKind)
                MyBase.New(String.Format("The control has not been created: {0} ({1}).", name, kind))
            End Sub
        End Class

    End Class

End Namespace
