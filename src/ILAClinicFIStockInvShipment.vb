Imports TALMEBEX

''' <summary>
''' Shipment screen view contract. SetCursor takes a Windows Forms Cursor, so implementers are
''' Forms views. Every member is a Sub, so binding and refreshing report no result to the caller.
''' </summary>
Public Interface ILAClinicFIStockInvShipment

#Region "Public Methods"

   ''' <summary>
   ''' Bind Data 
   ''' </summary>
   Sub BindData()

   ''' <summary>
   ''' Set Focus
   ''' </summary>
   Sub SetFocus()

   ''' <summary>
   ''' Make Read Only
   ''' </summary>
   ''' <param name="value">True to disable all editable fields</param>
   Sub MakeReadOnly(ByVal value As Boolean)

   ''' <summary>
   ''' Refresh the data
   ''' </summary>
   Sub RefreshBindData()


   ''' <summary>
   ''' Set cursor
   ''' </summary>
   ''' <param name="theCursor">The cursor to be displayed</param>
   Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor)

#End Region

End Interface
