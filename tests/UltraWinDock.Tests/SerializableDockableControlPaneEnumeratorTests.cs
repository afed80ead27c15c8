/*
 * Checks that SerializableDockableControlPaneEnumerator yields only the panes that have no parent
 * area pane, in collection order. Once it has run out, MoveNext keeps returning false and Current
 * still holds the last pane it yielded.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using Infragistics.Win.UltraWinDock;
using Xunit;

namespace UltraWinDock.Tests
{
	public class SerializableDockableControlPaneEnumeratorTests
	{
		private static DockableControlPane Pane(string key, DockAreaPane parent)
		{
			DockableControlPane pane = new DockableControlPane { Key = key };
			parent?.Panes.Add(pane);
			return pane;
		}

		[Fact]
		public void MoveNext_YieldsOnlyPanesWithoutParent_AndStaysFalseAfterTheEnd()
		{
			DockAreaPane area = new DockAreaPane(DockedLocation.DockedLeft, Guid.NewGuid());
			DockableControlPanesCollection panes = new DockableControlPanesCollection();
			panes.Add(Pane("A", null));
			panes.Add(Pane("grouped1", area));
			panes.Add(Pane("B", null));
			panes.Add(Pane("grouped2", area));

			IEnumerator e = new SerializableDockableControlPaneEnumerator(panes);
			List<string> keys = new List<string>();
			while (e.MoveNext()) keys.Add(((DockableControlPane)e.Current).Key);

			Assert.Equal(new[] { "A", "B" }, keys);
			Assert.False(e.MoveNext());
			// Current is B, the last pane yielded, and not grouped2, the skipped pane that
			// followed it.
			Assert.Equal("B", ((DockableControlPane)e.Current).Key);
		}
	}
}
