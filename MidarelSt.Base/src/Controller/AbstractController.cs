namespace Midarel.St.Controller
{
	using System;
	using System.ComponentModel;

	using VALRIVIA.Framework.UI.Forms.Control;

	/// <summary>
	/// This is the base for controllers that report process state and progress through events.
	/// Handlers run on the SynchronizingObject when one is set.
	/// </summary>
	public abstract class AbstractController
	{
		#region Event
		public event ProcessStateChangedEventHandler ProcessStateChanged;
		
		public event ProgressChangedEventHandler ProgressChanged; 
		#endregion

		#region propertys
		/// <summary>
		/// Object used to marshal event-handler calls that are issued as a result of process state and progress events.
		/// </summary>
		public ISynchronizeInvoke SynchronizingObject
		{
			// When this is null, handlers run on the thread that raised the event.
			get;
			set;
		}
		#endregion
		#region methods
		/// <summary>
		/// Raises the <see cref="E:ProcessStateChanged"/> event.
		/// </summary>
		/// <param name="state">
		/// <para>The state.
		/// </para>
		/// </param>
		protected virtual void OnProcessStateChange(ProcessState state)
		{
			// Calls without a message pass an empty string, never null.
			OnProcessStateChange(state, string.Empty);
		}

		/// <summary>
		/// Raises the <see cref="E:ProcessStateChanged"/> event.
		/// </summary>
		/// <param name="state">
		/// <para>The state.
		/// </para>
		/// </param>
		/// <param name="message">
		/// <para>The message.
		/// </para>
		/// </param>
		protected virtual void OnProcessStateChange(ProcessState state, string message)
		{
			OnProcessStateChange(new ProcessStateChangedEventArgs(state, message));
		}

		/// <summary>
		/// Raises the <see cref="E:ProcessStateChanged"/> event.
		/// </summary>
		/// <param name="state">
		/// <para>The state.
		/// </para>
		/// </param>
		/// <param name="ex">
		/// <para>The ex.
		/// </para>
		/// </param>
		protected virtual void OnProcessStateChange(ProcessState state, Exception ex)
		{
			OnProcessStateChange(new ProcessStateChangedEventArgs(state, ex));
		}

		/// <summary>
		/// Raises the <see cref="E:ProcessStateChanged"/> event.
		/// </summary>
		/// <param name="state">
		/// <para>The state.
		/// </para>
		/// </param>
		/// <param name="message">
		/// <para>The message.
		/// </para>
		/// </param>
		/// <param name="ex">
		/// <para>The ex.
		/// </para>
		/// </param>
		protected virtual void OnProcessStateChange(ProcessState state, string message, Exception ex)
		{
			OnProcessStateChange(new ProcessStateChangedEventArgs(state, message, ex));
		}

		/// <summary>
		/// Raises the <see cref="E:ProcessStateChanged"/> event.
		/// </summary>
		/// <param name="e">The <see cref="VALRIVIA.Framework.UI.Forms.Control.ProcessStateChangedEventArgs"/> instance containing the event data.</param>
		protected virtual void OnProcessStateChange(ProcessStateChangedEventArgs e)
		{
			// With no subscribers the event is dropped, so the event data is built but never
			// delivered.
			if (null == ProcessStateChanged)
			{
				return;
			}

			if (null != SynchronizingObject)
			{
				// BeginInvoke queues the call and returns at once, so the raiser does not wait for
				// the handlers. Any handler exception surfaces on the synchronizing thread, not
				// here.
				this.SynchronizingObject.BeginInvoke(
					this.ProcessStateChanged, new object[] { this, e });
			}
			else
			{
				// Handlers run synchronously on the caller's thread, and their exceptions
				// propagate to the caller.
				this.ProcessStateChanged(this, e);
			}
		}

		/// <summary>
		/// Raises the <see cref="E:ProgressChanged"/> event.
		/// </summary>
		/// <param name="percentage">The progress percentage.</param>
		protected virtual void OnProgressChange(int percentage)
		{
			// The percentage is passed through unchanged, so its range is not checked here.
			OnProgressChange(percentage, string.Empty);
		}

		/// <summary>
		/// Raises the <see cref="E:ProgressChanged"/> event.
		/// </summary>
		/// <param name="percentage">The progress percentage.</param>
		/// <param name="message">The message.</param>
		protected virtual void OnProgressChange(int percentage, string message)
		{
			this.OnProgressChange(new ProgressChangedEventArgs(percentage, message));
		}

		/// <summary>
		/// Raises the <see cref="E:ProgressChanged"/> event.
		/// </summary>
		/// <param name="e">The <see cref="VALRIVIA.Framework.UI.Forms.Control.ProgressChangedEventArgs"/> instance containing the event data.</param>
		protected virtual void OnProgressChange(ProgressChangedEventArgs e)
		{
			if (null == ProgressChanged)
			{
				return;
			}

			if (null != SynchronizingObject)
			{
				// This is marshalled the same way as process state events. Progress updates are
				// queued in order, but they arrive after this method returns.
				this.SynchronizingObject.BeginInvoke(
					this.ProgressChanged, new object[] { this, e });
			}
			else
			{
				this.ProgressChanged(this, e);
			}
		} 
		#endregion
	}
}
