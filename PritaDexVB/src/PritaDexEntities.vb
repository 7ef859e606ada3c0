' Exposes a Telerik OpenAccess context over a SQL Server database whose mapping comes from an
' embedded metadata resource. Shared fields hold a default connection string name, backend and
' mapping, and the constructors fall back on them. Queryable properties give LINQ access to each
' mapped entity type. Each of three stored procedures gets a pair of wrappers: one returns untyped
' rows through ExecuteStoredProcedure, and the other runs the procedure as a command and maps its
' reader into a typed list.
Imports Telerik.OpenAccess
Imports Telerik.OpenAccess.Metadata
Imports Telerik.OpenAccess.Data.Common
Imports System.Data
Imports System.Data.Common
Imports System.Collections.Generic
Imports System.Linq


Public Class PritaDexEntities
    Inherits OpenAccessContext

    ''' <summary>
    ''' Name looked up as a connection string by the parameterless and backend-only constructors.
    ''' </summary>
    Private Shared connectionStringName As String = "TelerikPritaDexConnection"
    ''' <summary>
    ''' Shared initializers run in declaration order, so this is built once by
    ''' GetBackendConfiguration before any instance exists.
    ''' </summary>
    Private Shared backend As BackendConfiguration = GetBackendConfiguration()

    ''' <summary>
    ''' The mapping is loaded once from the assembly's embedded rlinq resource and reused by every
    ''' constructor that is not given its own.
    ''' </summary>
    Private Shared metadataSource As MetadataSource = XmlMetadataSource.FromAssemblyResource("PritaDex.rlinq")

    Public Sub New()
        MyBase.New(connectionStringName, backend, metadataSource)
    End Sub

    Public Sub New(ByVal connection As String)
        MyBase.New(connection, backend, metadataSource)
    End Sub

    Public Sub New(ByVal backendConfiguration As BackendConfiguration)
        MyBase.New(connectionStringName, backendConfiguration, metadataSource)
    End Sub

    ''' <summary>
    ''' The parameter shadows the shared field, so the caller's mapping reaches the base while the
    ''' backend stays the shared default.
    ''' </summary>
    Public Sub New(ByVal connection As String, ByVal metadataSource As MetadataSource)
        MyBase.New(connection, backend, metadataSource)
    End Sub

    Public Sub New(ByVal connection As String, ByVal backendConfiguration As BackendConfiguration, ByVal metadataSource As MetadataSource)
        MyBase.New(connection, backendConfiguration, metadataSource)
    End Sub

    ''' <summary>
    ''' Each of these properties returns a query over all rows of one entity type, which callers can
    ''' filter and run through this context.
    ''' </summary>
    Public ReadOnly Property RentalRates() As IQueryable(Of RentalRate)
        Get
            Return Me.GetAll(Of RentalRate)()
        End Get
    End Property

    Public ReadOnly Property RentalOrders() As IQueryable(Of RentalOrder)
        Get
            Return Me.GetAll(Of RentalOrder)()
        End Get
    End Property

    Public ReadOnly Property Employees() As IQueryable(Of Employee)
        Get
            Return Me.GetAll(Of Employee)()
        End Get
    End Property

    Public ReadOnly Property Customers() As IQueryable(Of Customer)
        Get
            Return Me.GetAll(Of Customer)()
        End Get
    End Property

    Public ReadOnly Property Categories() As IQueryable(Of Category)
        Get
            Return Me.GetAll(Of Category)()
        End Get
    End Property

    Public ReadOnly Property Cars() As IQueryable(Of Car)
        Get
            Return Me.GetAll(Of Car)()
        End Get
    End Property

    ''' <summary>
    ''' The single ? placeholder is bound by position to the one CategoryID definition and its
    ''' value, and a Nothing categoryID is passed as given.
    ''' </summary>
    Public Function UspCarsWithLastUsedSel(categoryID As Nullable(Of Int32)) As Object()
        Dim parameters As List(Of SqlParameter) = New List(Of SqlParameter)(New SqlParameter() {New SqlParameter("CategoryID", OpenAccessType.Int32)})
        Return Me.ExecuteStoredProcedure(Of Object)("'usp_Cars_with_LastUsed_sel' ?", parameters, New Object() {categoryID})
    End Function

    ''' <summary>
    ''' Runs the same procedure on this context's connection and lets Translate map each result row
    ''' into T.
    ''' </summary>
    Public Function UspCarsWithLastUsedSel(Of T)(categoryID As Nullable(Of Int32)) As List(Of T)
        Dim command As OACommand
        Dim reader As OADataReader
        Dim paramCategoryID As OAParameter
        command = Me.Connection.CreateCommand()
        command.CommandType = System.Data.CommandType.StoredProcedure
        command.CommandText = "usp_Cars_with_LastUsed_sel"
        paramCategoryID = New OAParameter()
        paramCategoryID.ParameterName = "CategoryID"
        paramCategoryID.Value = categoryID
        paramCategoryID.Direction = System.Data.ParameterDirection.Input
        command.Parameters.Add(paramCategoryID)
        Using command
            reader = command.ExecuteReader()
            Using reader
                ' ToList reads every row before the Using blocks dispose the reader and then the
                ' command, so the returned list depends on neither.
                Return Me.Translate(Of T)(reader).ToList()
            End Using
        End Using
    End Function

    Public Function UspCarsSel() As Object()
        ' No placeholder follows the name, so the parameter list is Nothing and the value array is
        ' empty.
        Return Me.ExecuteStoredProcedure(Of Object)("'usp_Cars_sel' ", Nothing, New Object() {})
    End Function

    Public Function UspCarsSel(Of T)() As List(Of T)
        Dim command As OACommand
        Dim reader As OADataReader
        command = Me.Connection.CreateCommand()
        command.CommandType = System.Data.CommandType.StoredProcedure
        command.CommandText = "usp_Cars_sel"
        Using command
            reader = command.ExecuteReader()
            Using reader
                Return Me.Translate(Of T)(reader).ToList()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Follows the same pattern as UspCarsWithLastUsedSel, with CarID as the only parameter.
    ''' </summary>
    Public Function UspCarSel(carID As Nullable(Of Int32)) As Object()
        Dim parameters As List(Of SqlParameter) = New List(Of SqlParameter)(New SqlParameter() {New SqlParameter("CarID", OpenAccessType.Int32)})
        Return Me.ExecuteStoredProcedure(Of Object)("'usp_Car_sel' ?", parameters, New Object() {carID})
    End Function

    Public Function UspCarSel(Of T)(carID As Nullable(Of Int32)) As List(Of T)
        Dim command As OACommand
        Dim reader As OADataReader
        Dim paramCarID As OAParameter
        command = Me.Connection.CreateCommand()
        command.CommandType = System.Data.CommandType.StoredProcedure
        command.CommandText = "usp_Car_sel"
        paramCarID = New OAParameter()
        paramCarID.ParameterName = "CarID"
        paramCarID.Value = carID
        paramCarID.Direction = System.Data.ParameterDirection.Input
        command.Parameters.Add(paramCarID)
        Using command
            reader = command.ExecuteReader()
            Using reader
                Return Me.Translate(Of T)(reader).ToList()
            End Using
        End Using
    End Function


    ''' <summary>
    ''' Targets Microsoft SQL Server through the System.Data.SqlClient provider, and the shared
    ''' backend field calls it once during type initialization.
    ''' </summary>
    Public Overloads Shared Function GetBackendConfiguration() As BackendConfiguration
        Dim config = New BackendConfiguration()
        config.Backend = "mssql"
        config.ProviderName = "System.Data.SqlClient"


        Return config
    End Function
End Class
