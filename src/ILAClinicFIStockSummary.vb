Imports TALMEBEX
Imports TALMEBEX.LAClinicFIStockInventory.Interface

''' <summary>
''' Stock summary view contract. refreshData(Guid) refreshes a single threshold, while
''' refreshData() clears the whole grid before refreshing. CurrentThreshold is read-only and
''' returns the selected cFIStockLocalThreshold, so callers cannot set the selection through it.
''' </summary>
Public Interface ILAClinicFIStockSummary

#Region "Public Methods"
   ''' <summary>
   ''' Bind the thresholds that need to refresh
   ''' </summary>
   Sub bindData()

   ''' <summary>
   ''' Refresh the threshold by threshold ID
   ''' </summary>
   Sub refreshData(ByVal thresholdID As Guid)

   ''' <summary>
   ''' Clear all the data on the grid and refresh the grid
   ''' </summary>
   Sub refreshData()

   ''' <summary>
   ''' Make Read Only
   ''' </summary>
   ''' <param name="value">True to disable all editable fields</param>
   Sub makeReadOnly(ByVal value As Boolean)

   ''' <summary>
   ''' Set Focus
   ''' </summary>
   Sub setFocus()

   ''' <summary>
   ''' Set cursor
   ''' </summary>
   ''' <param name="theCursor">The cursor to be displayed</param>
   Sub SetCursor(ByVal theCursor As System.Windows.Forms.Cursor)

#End Region

#Region "Public Properties"
   ''' <summary>
   ''' Get current selected threshold
   ''' </summary>
   ''' <value>The current selected threshold</value>
   ReadOnly Property CurrentThreshold() As BusinessEntities.cFIStockLocalThreshold

#End Region
End Interface
