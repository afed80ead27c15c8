using System;
using System.Collections;

namespace Infragistics.Win.UltraWinDock
{
	#region SerializableDockableControlPaneEnumerator Class

	/// <summary>
	/// A class that defines an enumerator for a list of <b>DockableControlPane</b> objects that are serialized with a <b>WindowDockingArea</b>.
	/// </summary>
	public class SerializableDockableControlPaneEnumerator : IEnumerator
	{
		#region Member Variables
		/// <summary>
		/// -1 means before the first element; Current must not be read until MoveNext has returned
		/// true.
		/// </summary>
		private int						index		= -1;
		private DockableControlPanesCollection	collection  = null;
		#endregion // Member Variables
		#region Constructors

		/// <summary>
		/// Initializes a new instance of the <see cref="SerializableDockableControlPaneEnumerator"/> class.
		/// </summary>
		/// <param name="collection">The collection of panes to enumerate.</param>
		public SerializableDockableControlPaneEnumerator( DockableControlPanesCollection collection )
		{
			if ( collection	== null )
			{
				throw new ArgumentNullException();
			}
            
			this.collection  = collection;
		}
		#endregion // Constructors

		#region IEnumerator Members
		
		bool IEnumerator.MoveNext()
		{
			int	iIndex = this.index;
            
			while ( iIndex <  this.collection.Count )
			{
				iIndex++;
				// The first thing we should be checking is whether we are outside the bounds and not
				// treat the collection to be a circular array.
				if ( iIndex >= this.collection.Count )
					break;

				// Panes with a parent are skipped, so only top-level panes are yielded.
				DockableControlPane	item	= this.collection[iIndex]; 
				if ( false == item.HasParent )
					break;
			}
            
			// When no parentless pane remains, index is left unchanged, so repeated calls after
			// the end keep returning false.
			if ( iIndex < this.collection.Count )
			{
				this.index = iIndex;
				return true;
			}
            
			return false;
		}
		
		object IEnumerator.Current
		{
			get
			{
				// Reads the collection live; if panes are removed after MoveNext, this index can
				// be out of range.
				return this.collection[ this.index ];
			}
		}
		
		void IEnumerator.Reset()
		{
			this.index = -1;
		}
		#endregion // IEnumerator Members
		#region Current

		private DockableControlPane Current
		{
			get
			{
				// Gives a typed view of the explicit IEnumerator.Current.
				return ( (IEnumerator)this ).Current as DockableControlPane;
			}
		}
		#endregion // Current
	}
	#endregion // SerializableDockableControlPaneEnumerator Class
}
