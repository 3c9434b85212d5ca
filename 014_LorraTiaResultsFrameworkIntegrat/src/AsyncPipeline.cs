/*
 * Runs a producer–consumer pipeline: callers queue items with Add from any thread, and one
 * background thread passes each item to an abstract handler that subclasses implement. The caller
 * must call Start once to launch the thread, then Add items, then Finish. After Finish, the thread
 * drains what is queued, signals the completion handle and exits. Wait, or the handle that Start
 * returns, blocks until that happens. A second class does the same with two queues and two
 * handlers.
 */
using System;
using System.Collections.Concurrent;
using System.Threading;

namespace LorraTia.Results.Framework.Integrations.FENMEDORMaster
{
	public abstract class AsyncPipeline<T> : IDisposable
	{
		/// <summary>
		/// Auto-reset, so several Set calls made before the thread wakes merge into one wake-up.
		/// The loop therefore drains the whole queue on each wake instead of taking one item.
		/// </summary>
		private EventWaitHandle _dataReady;
		/// <summary>
		/// Manual-reset, so once set it stays signalled and every current and later waiter is
		/// released.
		/// </summary>
		private EventWaitHandle _complete;

		/// <summary>
		/// Set by Finish on the caller's thread and read by the processing thread.
		/// </summary>
		private bool _isFinished;

		private ConcurrentQueue<T> _data;

		private Thread _processingThread;

		#region IDisposable Support
		private bool disposedValue = false; // To detect redundant calls

		protected abstract void ProcessItem(T item, bool finished);

		public AsyncPipeline()
		{
			_dataReady = new EventWaitHandle(false, EventResetMode.AutoReset);
			_complete = new EventWaitHandle(false, EventResetMode.ManualReset);

			_isFinished = false;

			_data = new ConcurrentQueue<T>();
			_processingThread = new Thread(_processingLoop);
		}

		/// <summary>
		/// Thread.Start throws if it is called a second time, so call this once. The returned
		/// handle is the same one Wait blocks on.
		/// </summary>
		public EventWaitHandle Start()
		{
			_processingThread.Start();
			return _complete;
		}

		public void Wait()
		{
			_complete.WaitOne();
		}

		/// <summary>
		/// Sets the flag before signalling, so the woken loop sees it when it takes its snapshot.
		/// </summary>
		public void Finish()
		{
			_isFinished = true;
			_dataReady.Set();
		}

		public void Add(T item)
		{
			_data.Enqueue(item);
			_dataReady.Set();
		}

		/// <summary>
		/// Each pass waits for a signal, snapshots the finish flag, drains the queue, and exits
		/// only if the snapshot was true.
		/// </summary>
		private void _processingLoop()
		{
			while(true)
			{
				_dataReady.WaitOne();
				T item;
				bool finished = _isFinished;

				// Reads the flag before draining everything queued, so items added before Finish
				// are processed before completion is signalled.
				while(_data.TryDequeue(out item))
				{
					// Passes the live flag, so items handled after Finish was called see true even
					// in a pass that keeps running.
					ProcessItem(item, _isFinished);
				}

				if (finished)
				{
					_complete.Set();
					break;
				}
			}
		}

		protected virtual void Dispose(bool disposing)
		{
			if(!disposedValue)
			{
				if(disposing)
				{
					_complete.Dispose();
					_dataReady.Dispose();
				}

				_data = null;

				disposedValue = true;
			}
		}
		
		public void Dispose()
		{
			Dispose(true);
		}
		#endregion
	}









	/// <summary>
	/// Works like the single-type pipeline, but holds two queues that share one signal, finish flag
	/// and thread.
	/// </summary>
	public abstract class AsyncPipeline<T1,T2> : IDisposable
	{
		private EventWaitHandle _dataReady;
		private EventWaitHandle _complete;

		private bool _isFinished;

		private ConcurrentQueue<T1> _data1;
		private ConcurrentQueue<T2> _data2;

		private Thread _processingThread;

		#region IDisposable Support
		private bool disposedValue = false; // To detect redundant calls

		protected abstract void ProcessItemT1(T1 item, bool finished);

		protected abstract void ProcessItemT2(T2 item, bool finished);

		public AsyncPipeline()
		{
			_dataReady = new EventWaitHandle(false, EventResetMode.AutoReset);
			_complete = new EventWaitHandle(false, EventResetMode.ManualReset);

			_isFinished = false;

			_data1 = new ConcurrentQueue<T1>();
			_data2 = new ConcurrentQueue<T2>();

			_processingThread = new Thread(_processingLoop);
		}

		public EventWaitHandle Start()
		{
			_processingThread.Start();
			return _complete;
		}

		public void Wait()
		{
			_complete.WaitOne();
		}

		public void Finish()
		{
			_isFinished = true;
			_dataReady.Set();
		}

		public void Add(T1 item)
		{
			_data1.Enqueue(item);
			_dataReady.Set();
		}

		public void Add(T2 item)
		{
			_data2.Enqueue(item);
			_dataReady.Set();
		}

		private void _processingLoop()
		{
			while(true)
			{
				_dataReady.WaitOne();
				T1 item1 = default(T1);
				T2 item2 = default(T2);
				bool finished = _isFinished;
				bool got1;

				// Because of short-circuit evaluation, the T2 queue is tried only when the T1
				// queue is empty. Pending T1 items are therefore all handled before any T2 item in
				// the same pass.
				while((got1 = _data1.TryDequeue(out item1)) || _data2.TryDequeue(out item2))
				{
					if (got1)
						ProcessItemT1(item1, _isFinished);
					else
						ProcessItemT2(item2, _isFinished);
					item2 = default(T2);
				}

				if (finished)
				{
					_complete.Set();
					break;
				}
			}
		}

		protected virtual void Dispose(bool disposing)
		{
			if(!disposedValue)
			{
				if(disposing)
				{
					_dataReady.Dispose();
					_complete.Dispose();
				}

				_data1 = null;
				_data2 = null;

				disposedValue = true;
			}
		}
		
		public void Dispose()
		{
			Dispose(true);
		}
		#endregion
	}
}
