' Maps the ScheduledJob entity of the ObdaTix model onto an Entity Framework EntityObject, so that
' a context can track, load and save it. Each scalar property wraps a private field. Every write
' goes through ReportPropertyChanging, StructuralObject.SetValidValue and ReportPropertyChanged,
' in that order. CreateScheduledJob fills the non-nullable columns in one call. ScheduledJobExecs
' reaches the many side of FK_ScheduledJobExecs_ScheduledJobs through the entity's
' RelationshipManager rather than through a field. DataContract with IsReference lets
' DataContractSerializer write a job and its executions as references, so the two-way link does
' not recurse.
Imports JalneVan
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace Global.ObdaTix
    <Serializable()>
    <EdmEntityType(NamespaceName:="ObdaTix", Name:="ScheduledJob")>
    <DataContract(IsReference:=True)>
    Public Class ScheduledJob
        Inherits EntityObject

        ''' <summary>
        ''' Backing field of the entity key. It starts at 0, which matters for the equality guard in
        ''' the ScheduledJobID setter.
        ''' </summary>
        Private _ScheduledJobID As Integer
        Private _ScheduledJobName As String
        Private _MachineName As String
        Private _EnterpriseService As String
        Private _JobInformation As String
        Private _ProcessID As Integer
        Private _RoutedItemID As Integer
        Private _RecurrenceCount As Integer
        Private _Status As Integer
        ''' <summary>
        ''' Nullable, so a job can have no run time. It stays Nothing after CreateScheduledJob
        ''' because the factory does not set it.
        ''' </summary>
        Private _RunTime As Nullable(Of DateTime)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Sets only the five columns mapped with IsNullable False, and the four string columns and
        ''' RunTime stay Nothing. For example, CreateScheduledJob(7, 3, 12, 0, 1) returns a new,
        ''' unattached job whose key is 7 and whose ProcessID is 3.
        ''' </summary>
        Public Shared Function CreateScheduledJob(scheduledJobID As Integer, processID As Integer, routedItemID As Integer, recurrenceCount As Integer, status As Integer) As ScheduledJob
            Dim newScheduledJob As ScheduledJob = New ScheduledJob()
            ' Writing through the properties keeps the change reporting. On a fresh object, a key
            ' of 0 equals the field's default, so the guard skips it and no notification is
            ' raised.
            newScheduledJob.ScheduledJobID = scheduledJobID
            newScheduledJob.ProcessID = processID
            newScheduledJob.RoutedItemID = routedItemID
            newScheduledJob.RecurrenceCount = recurrenceCount
            newScheduledJob.Status = status
            Return newScheduledJob
        End Function

        <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
        <DataMember()>
        Public Property ScheduledJobID() As Integer
            Get
                Return _ScheduledJobID
            End Get
            Set(value As Integer)
                ' Only a different key passes this guard, so re-assigning the current key raises
                ' no change events. The other scalar setters in this class report every write,
                ' even when the value is unchanged.
                If _ScheduledJobID <> value Then
                    ' Changing comes before the field write so the tracker sees the old value, and
                    ' Changed comes after so it sees the new one. Swapping or dropping either call
                    ' leaves the tracked state out of step with the field.
                    ReportPropertyChanging("ScheduledJobID")
                    _ScheduledJobID = StructuralObject.SetValidValue(value, "ScheduledJobID")
                    ReportPropertyChanged("ScheduledJobID")
                End If
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property ScheduledJobName() As String
            Get
                Return _ScheduledJobName
            End Get
            Set(value As String)
                ReportPropertyChanging("ScheduledJobName")
                ' The True argument marks the column as nullable, so Nothing is accepted and
                ' stored as given. With False, SetValidValue would reject Nothing.
                _ScheduledJobName = StructuralObject.SetValidValue(value, True, "ScheduledJobName")
                ReportPropertyChanged("ScheduledJobName")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property MachineName() As String
            Get
                Return _MachineName
            End Get
            Set(value As String)
                ReportPropertyChanging("MachineName")
                _MachineName = StructuralObject.SetValidValue(value, True, "MachineName")
                ReportPropertyChanged("MachineName")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property EnterpriseService() As String
            Get
                Return _EnterpriseService
            End Get
            Set(value As String)
                ReportPropertyChanging("EnterpriseService")
                _EnterpriseService = StructuralObject.SetValidValue(value, True, "EnterpriseService")
                ReportPropertyChanged("EnterpriseService")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property JobInformation() As String
            Get
                Return _JobInformation
            End Get
            Set(value As String)
                ReportPropertyChanging("JobInformation")
                _JobInformation = StructuralObject.SetValidValue(value, True, "JobInformation")
                ReportPropertyChanged("JobInformation")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        <DataMember()>
        Public Property ProcessID() As Integer
            Get
                Return _ProcessID
            End Get
            Set(value As Integer)
                ReportPropertyChanging("ProcessID")
                _ProcessID = StructuralObject.SetValidValue(value, "ProcessID")
                ReportPropertyChanged("ProcessID")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        <DataMember()>
        Public Property RoutedItemID() As Integer
            Get
                Return _RoutedItemID
            End Get
            Set(value As Integer)
                ReportPropertyChanging("RoutedItemID")
                _RoutedItemID = StructuralObject.SetValidValue(value, "RoutedItemID")
                ReportPropertyChanged("RoutedItemID")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        <DataMember()>
        Public Property RecurrenceCount() As Integer
            Get
                Return _RecurrenceCount
            End Get
            Set(value As Integer)
                ReportPropertyChanging("RecurrenceCount")
                _RecurrenceCount = StructuralObject.SetValidValue(value, "RecurrenceCount")
                ReportPropertyChanged("RecurrenceCount")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
        <DataMember()>
        Public Property Status() As Integer
            Get
                Return _Status
            End Get
            Set(value As Integer)
                ReportPropertyChanging("Status")
                _Status = StructuralObject.SetValidValue(value, "Status")
                ReportPropertyChanged("Status")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property RunTime() As Nullable(Of DateTime)
            Get
                Return _RunTime
            End Get
            Set(value As Nullable(Of DateTime))
                ReportPropertyChanging("RunTime")
                _RunTime = StructuralObject.SetValidValue(value, "RunTime")
                ReportPropertyChanged("RunTime")
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore and SoapIgnore keep the collection out of XML and SOAP serialization, while
        ''' DataMember still includes it for DataContractSerializer.
        ''' </summary>
        <XmlIgnore()>
        <SoapIgnore()>
        <DataMember()>
        <EdmRelationshipNavigationProperty("ObdaTix", "FK_ScheduledJobExecs_ScheduledJobs", "ScheduledJobExec")>
        Public Property ScheduledJobExecs() As EntityCollection(Of ScheduledJobExec)
            Get
                ' No field backs the collection. The RelationshipManager looks it up by the
                ' qualified relationship name and the ScheduledJobExec role, so both strings must
                ' match the model's association exactly.
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ScheduledJobExec)("ObdaTix.FK_ScheduledJobExecs_ScheduledJobs", "ScheduledJobExec")
            End Get
            Set(value As EntityCollection(Of ScheduledJobExec))
                ' Nothing is ignored, so assigning Nothing cannot drop the executions. A non-null
                ' collection is handed to InitializeRelatedCollection, and DataContractSerializer
                ' uses this setter when it restores the member.
                If value IsNot Nothing Then
                    DirectCast(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ScheduledJobExec)("ObdaTix.FK_ScheduledJobExecs_ScheduledJobs", "ScheduledJobExec", value)
                End If
            End Set
        End Property
    End Class
End Namespace
