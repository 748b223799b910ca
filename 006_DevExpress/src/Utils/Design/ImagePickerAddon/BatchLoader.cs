/*
 * Collects files into batches and hands each batch to a load callback, either on a background task
 * or inline. Files accumulate until batchLength is reached or ForceLoading is called. The pending
 * files are then copied into a BatchLoadContext and the list is cleared. Each file goes through
 * loadFile, and afterBatchLoaded then receives the context.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace DevExpress.Utils.Design.ImagePickerAddon {
	public class BatchLoader {
		readonly List<object> batch;
		readonly int batchLength;
		readonly Action<object> loadFile;
		readonly Action<object> afterBatchLoaded;
		readonly System.Threading.Tasks.TaskScheduler uiScheduler;
		public bool IsAsync { get; set; } = true;
		public BatchLoader(int batchLength, Action<object> loadFile, Action<object> afterBatchLoaded, TaskScheduler uiScheduler) {
			batch = new List<object>();
			this.batchLength = batchLength;
			this.uiScheduler = uiScheduler;
			this.loadFile = loadFile;
			this.afterBatchLoaded = afterBatchLoaded;
		}
		public void AddToBatch(object file) {
			batch.Add(file);
			// With batchLength 20 the twentieth added file starts loading; with 0 or 1 every add
			// loads at once.
			if(batch.Count >= batchLength) {
				ForceLoading();
			}
		}
		public void ForceLoading() {
			if(batch.Count > 0) {
				BatchLoadContext ctx = new BatchLoadContext();
				// The array copy lets the shared list be cleared and refilled while the background
				// task reads its own files.
				ctx.Files = batch.ToArray();
				batch.Clear();
				StartLoading(ctx);
			}
		}
		void StartLoading(BatchLoadContext ctx) {
			if(IsAsync) {
				var task = Task.Factory.StartNew(LoadBatch, ctx);
				// On the async path afterBatchLoaded runs only when a UI scheduler was supplied,
				// as a continuation on that scheduler.
				if(uiScheduler != null) {
					task.ContinueWith(AfterBatchLoaded, uiScheduler);
				}
			} else {
				LoadBatch(ctx);
				afterBatchLoaded?.Invoke(ctx);
			}
		}
		object LoadBatch(object state) {
			BatchLoadContext ctx = state as BatchLoadContext;
			foreach(var file in ctx.Files) {
				loadFile?.Invoke(file);
			}
			return ctx;
		}
		void AfterBatchLoaded(System.Threading.Tasks.Task<object> state) {
			afterBatchLoaded?.Invoke(state.Result);
		}
		public class BatchLoadContext : IEnumerable {
			public object[] Files { get; set; }
			public IEnumerator GetEnumerator() {
				return Files.GetEnumerator();
			}
		}
	}
}
