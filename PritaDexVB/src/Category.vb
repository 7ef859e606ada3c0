' Represents a car category with an ID, a name and an image file name, plus lists of its rental
' rates and its cars. Each property reads or writes its own private backing field. The two lists
' are created once in the constructor and are exposed without setters.
Imports System.Collections.Generic
Imports System
Imports Telerik.OpenAccess

Public Class Category
   Inherits PritaDexVB.EntitiesBase

   ''' <summary>
   ''' Both lists start empty, so RentalRates and Cars return an empty list rather than Nothing on a
   ''' newly constructed instance.
   ''' </summary>
   Public Sub New()
      Me._rentalRates = New System.Collections.Generic.List(Of PritaDexVB.RentalRate)()
      Me._cars = New System.Collections.Generic.List(Of PritaDexVB.Car)()
   End Sub
   Public Overridable Property CategoryID() As Integer
      Get
         Return Me._categoryID
      End Get
      Set(ByVal value As Integer)
         Me._categoryID = value
      End Set
   End Property
   Public Overridable Property CategoryName() As String
      Get
         Return Me._categoryName
      End Get
      Set(ByVal value As String)
         Me._categoryName = value
      End Set
   End Property
   Public Overridable Property ImageFileName() As String
      Get
         Return Me._imageFileName
      End Get
      Set(ByVal value As String)
         Me._imageFileName = value
      End Set
   End Property
   ''' <summary>
   ''' With no setter, callers change a category's rates by adding to or removing from the returned
   ''' list, not by replacing it.
   ''' </summary>
   Public Overridable ReadOnly Property RentalRates() As System.Collections.Generic.IList(Of PritaDexVB.RentalRate)
      Get
         Return Me._rentalRates
      End Get
   End Property
   Public Overridable ReadOnly Property Cars() As System.Collections.Generic.IList(Of PritaDexVB.Car)
      Get
         Return Me._cars
      End Get
   End Property

#Region "Persistent Fields"
   Private _categoryID As Integer
   Private _categoryName As String
   Private _imageFileName As String
   Private _rentalRates As System.Collections.Generic.IList(Of PritaDexVB.RentalRate)
   Private _cars As System.Collections.Generic.IList(Of PritaDexVB.Car)
#End Region

End Class
