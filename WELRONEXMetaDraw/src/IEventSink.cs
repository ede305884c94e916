namespace WELRONEX.MetaDraw
{
	/// <summary>
	/// Событие, генерируемое объектом в ответ на действия пользователя, перемещения мыши, и т.д.
	/// </summary>

	public delegate void HitObjectEventHandler(object sender, HitObjectEventArgs e);

	/// <summary>
	/// Событие, генерируемое объектом в ответ на действия пользователя, перемещения мыши, и т.д.
	/// </summary>
	public delegate void HotSpotEventHandler(object sender, HotSpotEventArgs e);

	/// <summary>
	/// Событие, генерируемое объектом в ответ на действия пользователя, перемещения мыши, и т.д.
	/// </summary>
	public delegate void ExportEventHandler(object sender, ExportEventArgs e);

	/// <summary>
	/// Событие, генерируемое объектом в ответ на действия пользователя, перемещения мыши, и т.д.
	/// </summary>
	public delegate void ChangeEventHandler(object sender, ChangeEventArgs e);

	public interface IEventSink
	{
		//
		// Scroll
		// 
		void _Scroll();


		void _Change(ChangeType type);

		void _HitObject(int X, int Y);
		void _HitObjectDouble(int X, int Y);

		void _OnHotSpot(int X, int Y, ref HotSpot state);
		void _Export(int Number, ref ExportState state);
	}
}
