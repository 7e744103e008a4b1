/*
 * Wraps bound items in DataSourceRow objects, which are lists of values tied to one item, and
 * orders those rows by their items. DataSourceRowComparer casts both arguments to DataSourceRow
 * and passes their BoundItem values to a supplied comparer, so any IComparer over items can also
 * order rows.
 */
using System.Collections;

namespace GalraNo.Controls.Grids
{
   /// <summary>
   /// Owner of the DataSourceRow objects built for one bound data source.
   /// </summary>
   internal class DataSourceManager
   {
   }

   internal class DataSourceRowComparer : IComparer
   {
      /// <summary>
      /// The result of this comparer is returned unchanged, so row order is exactly item order.
      /// </summary>
      private IComparer baseComparer;

      public DataSourceRowComparer (IComparer baseComparer) { this.baseComparer = baseComparer; }

      /// <summary>
      /// Throws InvalidCastException if either argument is not a DataSourceRow.
      /// </summary>
      public int Compare(object x, object y) 
      {
         DataSourceRow row1 = (DataSourceRow)x;
         DataSourceRow row2 = (DataSourceRow)y;

        return baseComparer.Compare(row1.BoundItem, row2.BoundItem);
      }
   }

   internal class DataSourceRow : CollectionBase
   {
      private DataSourceManager manager;

      public DataSourceRow (DataSourceManager manager, object boundItem)
      {
         this.manager = manager;
         this.boundItem = boundItem;
      }

      public object this[int index] { get {return List[index];} }
      public object BoundItem { get {return boundItem;} }
      public int Add(object val) { return List.Add(val); }

      private object boundItem;
   }
}
