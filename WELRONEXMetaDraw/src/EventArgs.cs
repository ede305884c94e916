using System;

namespace WELRONEX.MetaDraw
{
	/// <summary>
	/// Data of the HitObject event: the point that was clicked.
	/// </summary>
	public class HitObjectEventArgs : EventArgs
	{
		public HitObjectEventArgs(int x, int y)
		{
			X = x;
			Y = y;
		}

		public int X { get; }

		public int Y { get; }
	}

	/// <summary>
	/// Data of the OnHotSpot event. A handler may change State, which is handed back to the sink.
	/// </summary>
	public class HotSpotEventArgs : EventArgs
	{
		public HotSpotEventArgs(int x, int y, HotSpot state)
		{
			X = x;
			Y = y;
			State = state;
		}

		public int X { get; }

		public int Y { get; }

		public HotSpot State { get; set; }
	}

	/// <summary>
	/// Data of the Export event: the object number and the export state, which a handler may change.
	/// </summary>
	public class ExportEventArgs : EventArgs
	{
		public ExportEventArgs(int number, ExportState state)
		{
			Number = number;
			State = state;
		}

		public int Number { get; }

		public ExportState State { get; set; }
	}

	/// <summary>
	/// Data of the Change event.
	/// </summary>
	public class ChangeEventArgs : EventArgs
	{
		public ChangeEventArgs(ChangeType changeType)
		{
			ChangeType = changeType;
		}

		public ChangeType ChangeType { get; }
	}
}
