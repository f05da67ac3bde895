' Holds file relation criteria in a serializable BaseFilter subclass: a project ID, a relation ID,
' and a list of related project IDs.
Imports System
Imports JalneVan.FBEnumerations
Imports System.Collections.Generic

Namespace Filter
    <Serializable()> Public Class FileRelationFilter
        Inherits BaseFilter

#Region "Private Variables"

        Private m_ProjectID As Int64
        Private m_FileRelationID As Int64
        Private m_RelatedProjectIDs As List(Of Int64)

#End Region

#Region "Constructors"

        Public Sub New()
            m_ProjectID = 0L
            m_FileRelationID = 0L
            ' The list is created empty here, so RelatedProjectIDs never returns Nothing unless a
            ' caller assigns Nothing through the setter.
            m_RelatedProjectIDs = New List(Of Int64)()
        End Sub

#End Region

#Region "Public Properties"

        Public Property ProjectID() As Int64
            Get
                Return m_ProjectID
            End Get

            Set(ByVal Value As Int64)
                m_ProjectID = Value
            End Set
        End Property
        ''' <summary>
        ''' The getter hands out the live list, not a copy, so adding IDs to the returned list
        ''' changes this filter directly; the setter swaps in the caller's own list instance.
        ''' </summary>
        Public Property RelatedProjectIDs() As List(Of Int64)
            Get
                Return m_RelatedProjectIDs
            End Get

            Set(ByVal Value As List(Of Int64))
                m_RelatedProjectIDs = Value
            End Set
        End Property


        Public Property FileRelationID() As Int64
            Get
                Return m_FileRelationID
            End Get

            Set(ByVal Value As Int64)
                m_FileRelationID = Value
            End Set
        End Property

#End Region

    End Class
End Namespace
