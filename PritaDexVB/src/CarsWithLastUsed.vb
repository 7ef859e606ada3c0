' Carries one flat row per car: its ID, tag number, make, model, category name and last customer's
' full name.
Imports System
Imports Telerik.OpenAccess

Public Class CarsWithLastUsed
   Public Property CarID() As Integer
   Public Property TagNumber() As String
   Public Property Make() As String
   Public Property Model() As String
   Public Property CategoryName() As String
   Public Property LastCustomerFullName() As String
End Class
