/*
 * Holds the inputs for writing one word value into the own node's area of common memory and hands
 * them to the model through two commands. Both commands share the CanWrite predicate. It returns a
 * flag copied from the model's CanCallFLPCIMethod at construction and refreshed whenever the model
 * reports that property changed. With a null model the flag stays false and both write methods do
 * nothing.
 */
using LanriTia.WPFSample.Common;

namespace LanriTia.WPFSample.ViewModel
{
	/// <summary>
	/// 自ノードの共有メモリ領域に同じ値を書き込むViewModelです。
	/// </summary>
	public class MyCyclic : ViewModelBase
	{
		private Model.MyCyclic model;
		private byte commonNumber;
		private ushort offset;
		private ushort size;
		private ushort data;
		private DelegateCommand writeCommonMemoryCommand;
		private DelegateCommand writeCommonMemoryAllCommand;
		/// <summary>
		/// Cached copy of the model's CanCallFLPCIMethod; it starts false, so without a model both
		/// commands stay disabled.
		/// </summary>
		private bool canWrite;

		public MyCyclic()
			: this(null)
		{
		}

		/// <summary>
		/// 共有メモリ1の先頭から1ワードに0を書き込む設定から始まります。
		/// </summary>
		/// <param name="model">自ノード共有メモリ書き込みのモデル</param>
		public MyCyclic(Model.MyCyclic model)
		{
			this.commonNumber = 1;
			this.offset = 0;
			this.size = 1;
			this.data = 0;
			this.model = model;
			if (this.model != null)
			{
				this.canWrite = this.model.CanCallFLPCIMethod;
				// The empty property name registers for every property of the model, and the weak
				// event manager does not let the model keep this object alive.
				this.ModelPropertyChanged += new System.ComponentModel.PropertyChangedEventHandler(this.OnListenerPropertyChanged);
				System.ComponentModel.PropertyChangedEventManager.AddListener(this.model, this, string.Empty);
			}
		}

		/// <summary>
		/// 書き込む共有メモリの番号(1または2)を取得・設定します。
		/// </summary>
		public byte CommonNumber
		{
			get { return this.commonNumber; }
			// None of these setters raises PropertyChanged or checks a range; the values reach the
			// model unchanged when a command runs.
			set { this.commonNumber = value; }
		}

		/// <summary>
		/// 自ノード領域の先頭からの書き込み開始位置(ワード)を取得・設定します。
		/// </summary>
		public ushort Offset
		{
			get { return this.offset; }
			set { this.offset = value; }
		}

		/// <summary>
		/// 書き込むワード数を取得・設定します。
		/// </summary>
		public ushort Size
		{
			get { return this.size; }
			set { this.size = value; }
		}

		/// <summary>
		/// 書き込む値を取得・設定します。
		/// </summary>
		public ushort Data
		{
			get { return this.data; }
			set { this.data = value; }
		}

		/// <summary>
		/// 指定位置に書き込むコマンドを取得します。
		/// </summary>
		public DelegateCommand WriteCommonMemoryCommand
		{
			get
			{
				if (this.writeCommonMemoryCommand == null)
				{
					// Built once on first access, so the view always binds to the same instance.
					this.writeCommonMemoryCommand = new DelegateCommand(this.WriteCommonMemory, this.CanWrite);
				}

				return this.writeCommonMemoryCommand;
			}
		}

		/// <summary>
		/// 自ノード領域全体に書き込むコマンドを取得します。
		/// </summary>
		public DelegateCommand WriteCommonMemoryAllCommand
		{
			get
			{
				if (this.writeCommonMemoryAllCommand == null)
				{
					this.writeCommonMemoryAllCommand = new DelegateCommand(this.WriteCommonMemoryAll, this.CanWrite);
				}

				return this.writeCommonMemoryAllCommand;
			}
		}

		/// <summary>
		/// <see cref="CommonNumber"/>の共有メモリの<see cref="Offset"/>から<see cref="Size"/>ワードに<see cref="Data"/>を書き込みます。
		/// </summary>
		public void WriteCommonMemory()
		{
			if (this.model != null)
			{
				// With the defaults this writes the value 0 into one word at offset 0 of common
				// memory 1.
				this.model.WriteCommonMemory(this.commonNumber, this.offset, this.size, this.data);
			}
		}

		/// <summary>
		/// 共有メモリ1と2の自ノード領域全体に<see cref="Data"/>を書き込みます。
		/// </summary>
		public void WriteCommonMemoryAll()
		{
			if (this.model != null)
			{
				this.model.WriteCommonMemoryAll(this.data);
			}
		}

		/// <summary>
		/// 書き込みができるかを返します。
		/// </summary>
		public bool CanWrite()
		{
			return this.canWrite;
		}

		private void OnListenerPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
		{
			Model.MyCyclic target = (Model.MyCyclic)sender;
			switch (e.PropertyName)
			{
			case "CanCallFLPCIMethod":
				// Only this property is copied; WPF sees the new flag at its next RequerySuggested
				// query, not at once.
				this.canWrite = target.CanCallFLPCIMethod;
				break;

			default:
				break;
			}
		}
	}
}
