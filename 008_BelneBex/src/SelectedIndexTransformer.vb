Option Strict On
Option Explicit On
Imports Microsoft.MediaCenter.UI
''' <summary>
''' My Movies MyMovies.SelectedIndexTransformer is an ITransformer object used for wrapping a SelectedIndex value and 
''' can be used to create a continuous scroll so that you can move through the list of items in a continuous loop. 
''' </summary>
''' <summary>
''' Maps any integer, including negatives, onto an index from 0 to ItemCount - 1, so moving past
''' either end of the list wraps around.
''' </summary>
Public Class SelectedIndexTransformer
	Implements ITransformer
       Private intItemCount As Integer = 0

       ''' <summary>
       ''' Gets or sets the item count of the items being wrapped.
       ''' </summary>
       ''' <value>number of items</value>
       ''' <returns>number of items</returns>
       Public Property ItemCount() As Integer
           Get
               Return intItemCount
           End Get
           Set(ByVal Value As Integer)
               intItemCount = Value
           End Set
       End Property

       Public Function Transform(ByVal value As Object) As Object Implements Microsoft.MediaCenter.UI.ITransformer.Transform
           Dim intNewValue As Integer
           Dim intTemp As Integer = CInt(value)

           ' With no items there is no valid index, so 0 is returned instead of dividing by zero.
           If intTemp = 0 Or intItemCount = 0 Then
               ' normal solution will cause divide by zero error
               Return 0
           End If

           ' VB Mod keeps the sign of the dividend: 7 Mod 5 = 2, but -1 Mod 5 = -1, which the
           ' next line turns into 4.
           intNewValue = intTemp Mod intItemCount
           ' this is to fix when going backwards (less than zero) 
           If intNewValue < 0 Then intNewValue += intItemCount
           Return intNewValue
       End Function
   End Class
