' Maps one execution record of a scheduled job in the ObdaTix model as an Entity Framework
' EntityObject. Every column except the key is nullable, so CreateScheduledJobExec takes only the
' key and leaves the times, status, item count and job id as Nothing. ScheduledJob and
' ScheduledJobReference both read the same EntityReference for the single-job end of
' FK_ScheduledJobExecs_ScheduledJobs. The first returns the related job and the second returns the
' reference object itself. The scalar ScheduledJobID is kept as its own nullable column alongside
' that reference.
Imports JalneVan
Imports System.ComponentModel
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace Global.ObdaTix
    <Serializable()>
    <EdmEntityType(NamespaceName:="ObdaTix", Name:="ScheduledJobExec")>
    <DataContract(IsReference:=True)>
    Public Class ScheduledJobExec
        Inherits EntityObject

        ''' <summary>
        ''' Key backing field with a default of 0. Setting key 0 on a new object is therefore
        ''' skipped by the setter's guard.
        ''' </summary>
        Private _ScheduledJobExecID As Integer
        Private _StartTime As Nullable(Of DateTime)
        Private _EndTime As Nullable(Of DateTime)
        Private _Status As Nullable(Of Integer)
        ''' <summary>
        ''' Long rather than Integer, so the count is not bounded by the Int32 range.
        ''' </summary>
        Private _ItemsProcessed As Nullable(Of Long)
        Private _ScheduledJobID As Nullable(Of Integer)

        Public Sub New()
        End Sub

        Public Shared Function CreateScheduledJobExec(scheduledJobExecID As Integer) As ScheduledJobExec
            Dim newScheduledJobExec As ScheduledJobExec = New ScheduledJobExec()
            newScheduledJobExec.ScheduledJobExecID = scheduledJobExecID
            Return newScheduledJobExec
        End Function

        <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
        <DataMember()>
        Public Property ScheduledJobExecID() As Integer
            Get
                Return _ScheduledJobExecID
            End Get
            Set(value As Integer)
                ' An unchanged key raises no notifications. The other setters in this class report
                ' every write.
                If _ScheduledJobExecID <> value Then
                    ReportPropertyChanging("ScheduledJobExecID")
                    _ScheduledJobExecID = StructuralObject.SetValidValue(value, "ScheduledJobExecID")
                    ReportPropertyChanged("ScheduledJobExecID")
                End If
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property StartTime() As Nullable(Of DateTime)
            Get
                Return _StartTime
            End Get
            Set(value As Nullable(Of DateTime))
                ReportPropertyChanging("StartTime")
                ' SetValidValue passes a nullable date through as given, Nothing included, so a
                ' start time can be cleared.
                _StartTime = StructuralObject.SetValidValue(value, "StartTime")
                ReportPropertyChanged("StartTime")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property EndTime() As Nullable(Of DateTime)
            Get
                Return _EndTime
            End Get
            Set(value As Nullable(Of DateTime))
                ReportPropertyChanging("EndTime")
                _EndTime = StructuralObject.SetValidValue(value, "EndTime")
                ReportPropertyChanged("EndTime")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property Status() As Nullable(Of Integer)
            Get
                Return _Status
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("Status")
                _Status = StructuralObject.SetValidValue(value, "Status")
                ReportPropertyChanged("Status")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property ItemsProcessed() As Nullable(Of Long)
            Get
                Return _ItemsProcessed
            End Get
            Set(value As Nullable(Of Long))
                ReportPropertyChanging("ItemsProcessed")
                _ItemsProcessed = StructuralObject.SetValidValue(value, "ItemsProcessed")
                ReportPropertyChanged("ItemsProcessed")
            End Set
        End Property

        <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
        <DataMember()>
        Public Property ScheduledJobID() As Nullable(Of Integer)
            Get
                Return _ScheduledJobID
            End Get
            Set(value As Nullable(Of Integer))
                ReportPropertyChanging("ScheduledJobID")
                _ScheduledJobID = StructuralObject.SetValidValue(value, "ScheduledJobID")
                ReportPropertyChanged("ScheduledJobID")
            End Set
        End Property

        <XmlIgnore()>
        <SoapIgnore()>
        <DataMember()>
        <EdmRelationshipNavigationProperty("ObdaTix", "FK_ScheduledJobExecs_ScheduledJobs", "ScheduledJob")>
        Public Property ScheduledJob() As ScheduledJob
            Get
                ' Returns the reference's Value, which is Nothing while no job is attached or
                ' loaded for this execution.
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ScheduledJob)("ObdaTix.FK_ScheduledJobExecs_ScheduledJobs", "ScheduledJob").Value
            End Get
            Set(value As ScheduledJob)
                ' Assigning through Value changes the relationship itself, and assigning Nothing
                ' clears it. The ScheduledJobReference setter, by contrast, ignores Nothing.
                DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ScheduledJob)("ObdaTix.FK_ScheduledJobExecs_ScheduledJobs", "ScheduledJob").Value = value
            End Set
        End Property

        ''' <summary>
        ''' Browsable False hides the raw reference from designer property grids. It exposes the
        ''' EntityReference, with its Load method and EntityKey, which the ScheduledJob property
        ''' only reads through.
        ''' </summary>
        <Browsable(False)>
        <DataMember()>
        Public Property ScheduledJobReference() As EntityReference(Of ScheduledJob)
            Get
                Return DirectCast(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ScheduledJob)("ObdaTix.FK_ScheduledJobExecs_ScheduledJobs", "ScheduledJob")
            End Get
            Set(value As EntityReference(Of ScheduledJob))
                ' Nothing is ignored. A non-null reference is wired in through
                ' InitializeRelatedReference, which is how DataContractSerializer restores this
                ' member.
                If value IsNot Nothing Then
                    DirectCast(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ScheduledJob)("ObdaTix.FK_ScheduledJobExecs_ScheduledJobs", "ScheduledJob", value)
                End If
            End Set
        End Property
    End Class
End Namespace
