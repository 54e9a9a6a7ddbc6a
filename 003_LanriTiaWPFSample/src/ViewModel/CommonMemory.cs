/*
 * Shows a chosen window of each of the two common-memory ports held in a Model.CommonMemory cache.
 * For each port, the user enters a start address and a word count as text; these are parsed and
 * clamped against FLNetUtil.CommonSizeMax. Starting the interval, or running a single Update,
 * first rebuilds the two bound row collections from those values and then asks the model to
 * refresh. When the model raises a Memory change, the port arrays are taken from the model and
 * each row's Data is filled from its own address. The enable states of the three commands are
 * cached from the model and refreshed from its change notifications.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;

using LanriTia.FLNet;
using LanriTia.WPFSample.Common;

namespace LanriTia.WPFSample.ViewModel
{
    /// <summary>
    /// キャッシュされた共用メモリを操作するViewModelです。
    /// </summary>
    public class CommonMemory : Common.ViewModelBase
    {
        private Model.CommonMemory model;
        /// <summary>
        /// Indexed by port number, 1 or 2. Element 0 is unused, which is why the array has three
        /// elements.
        /// </summary>
        private ushort[] commonAddress = new ushort[3];
        /// <summary>
        /// FLNetUtil.CommonSizeMax gives out a fresh array on each read, so edits to commonSize stay
        /// in this copy and never change the library's limits.
        /// </summary>
        private ushort[] commonSize = FLNetUtil.CommonSizeMax;
        /// <summary>
        /// Latest port arrays taken from the model on a Memory change. They are null until the
        /// first such notification.
        /// </summary>
        private ushort[][] commonMemory = new ushort[3][];
        private DelegateCommand startIntervalCommand;
        private DelegateCommand stopIntervalCommand;
        private DelegateCommand updateCommand;
        /// <summary>
        /// The three enable flags are snapshots of the model's values. OnListenerPropertyChanged
        /// keeps them current.
        /// </summary>
        private bool canStartInterval;
        private bool canStopInterval;
        private bool canUpdate;

        public CommonMemory()
            : this(null)
        { }

        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        public CommonMemory(Model.CommonMemory model)
        {
            // Model has a private setter, so a model can be given only here.
            this.Model = model;
        }

        /// <summary>
        /// Modelを取得・設定します。
        /// </summary>
        /// <value><c>Model.CommonMemory</c>のインスタンス、又は<c>null</c>参照。</value>
        /// <remarks>再度Modelを設定する場合は、<c>PropertyChangedEventManager.RemoveListener()</c>を呼び出してから再度<c>AddListener()</c>を呼び出してください。</remarks>
        /// <seealso cref="System.ComponentModel.PropertyChangedEventManager.RemoveListener"><c>PropertyChangedEventManager.RemoveListener()</c></seealso>
        /// <seealso cref="System.ComponentModel.PropertyChangedEventManager.AddListener"><c>PropertyChangedEventManager.AddListener()</c></seealso>
        public Model.CommonMemory Model
        {
            get { return model; }
            private set
            {
                model = value;
                if (model != null)
                {
                    // The flags are taken now so the commands are correct before any notification
                    // arrives.
                    canStartInterval = model.CanStartInterval;
                    canStopInterval = model.CanStopInterval;
                    canUpdate = model.CanUpdate;
                    ModelPropertyChanged += new PropertyChangedEventHandler(OnListenerPropertyChanged);
                    PropertyChangedEventManager.AddListener(this.model, this, String.Empty);
                }
                else
                {
                    // Without a model, all three commands stay disabled. This matters because
                    // StartInterval, StopInterval and Update call Model without a null check.
                    canStartInterval = false;
                    canStopInterval = false;
                    canUpdate = false;
                }
            }
        }

        /// <summary>
        /// 1ポート目の共通メモリのキャッシュを表すCommonDataのリスト。
        /// </summary>
        /// <remarks>ListViewとのバインディング用のコレクションクラスです。</remarks>
        public ObservableCollection<CommonData> CommonDataList1 { get; private set; }

        /// <summary>
        /// 2ポート目の共通メモリのキャッシュを表すCommonDataのリスト。
        /// </summary>
        /// <remarks>ListViewとのバインディング用のコレクションクラスです。</remarks>
        public ObservableCollection<CommonData> CommonDataList2 { get; private set; }

        /// <summary>
        /// 1ポート目の設定開始位置のアドレスを取得・設定します。
        /// </summary>
        /// <remarks>バインディング先の要素に合わせて、文脈に応じて、文字列⇔数値の型変換を行います。</remarks>
        public string CommonAddress1
        {
            get { return commonAddress[1].ToString(); }
            set
            {
                // TryParse writes 0 on failure, so text that is not a number from 0 to 65535
                // resets the address to 0 instead of keeping the old one. No change notification
                // is raised, so this setter does not tell the view about a reset or clamped value.
                UInt16.TryParse(value, out commonAddress[1]);
                // The address is clamped to the last word of the port. For example, with a port
                // limit of 512, entering 600 stores 511.
                if (commonAddress[1] > FLNetUtil.CommonSizeMax[1] - 1)
                {
                    commonAddress[1] = (UInt16)(FLNetUtil.CommonSizeMax[1] - 1);
                }
            }
        }

        /// <summary>
        /// 1ポート目の読み出し個数を取得・設定します。
        /// </summary>
        /// <remarks>バインディング先の要素に合わせて、文脈に応じて、文字列⇔数値の型変換を行います。</remarks>
        public string CommonSize1
        {
            get { return commonSize[1].ToString(); }
            set
            {
                // As with the address, unparsable text becomes 0, which yields no rows.
                UInt16.TryParse(value, out commonSize[1]);
                // The size may equal the port limit, unlike the address. Rows that would fall past
                // the port end are dropped later, in MakeCommonDataList.
                if (commonSize[1] > FLNetUtil.CommonSizeMax[1])
                {
                    commonSize[1] = FLNetUtil.CommonSizeMax[1];
                }
            }
        }

        /// <summary>
        /// 2ポート目の設定開始位置のアドレスを取得・設定します。
        /// </summary>
        /// <remarks>バインディング先の要素に合わせて、文脈に応じて、文字列⇔数値の型変換を行います。</remarks>
        public string CommonAddress2
        {
            get { return commonAddress[2].ToString(); }
            set
            {
                // Same parsing and clamping as CommonAddress1, using port 2's limit.
                UInt16.TryParse(value, out commonAddress[2]);
                if (commonAddress[2] > FLNetUtil.CommonSizeMax[2] - 1)
                {
                    commonAddress[2] = (UInt16)(FLNetUtil.CommonSizeMax[2] - 1);
                }
            }
        }

        /// <summary>
        /// 2ポート目の読み出し個数を取得・設定します。
        /// </summary>
        /// <remarks>バインディング先の要素に合わせて、文脈に応じて、文字列⇔数値の型変換を行います。</remarks>
        public string CommonSize2
        {
            get { return commonSize[2].ToString(); }
            set
            {
                // Same parsing and clamping as CommonSize1, using port 2's limit.
                UInt16.TryParse(value, out commonSize[2]);
                if (commonSize[2] > FLNetUtil.CommonSizeMax[2])
                {
                    commonSize[2] = FLNetUtil.CommonSizeMax[2];
                }
            }
        }

        public DelegateCommand StartIntervalCommand
        {
            get
            {
                // Created on first read, and the same instance is returned afterwards. The Stop
                // and Update commands follow the same pattern.
                if (startIntervalCommand == null)
                {
                    startIntervalCommand = new DelegateCommand(StartInterval, CanStartInterval);
                }

                return startIntervalCommand;
            }
        }

        public DelegateCommand StopIntervalCommand
        {
            get
            {
                if (stopIntervalCommand == null)
                {
                    stopIntervalCommand = new DelegateCommand(StopInterval, CanStopInterval);
                }

                return stopIntervalCommand;
            }
        }

        public DelegateCommand UpdateCommand
        {
            get
            {
                if (updateCommand == null)
                {
                    updateCommand = new DelegateCommand(Update, CanUpdate);
                }

                return updateCommand;
            }
        }

        /// <summary>
        /// インターバル更新を開始します。
        /// </summary>
        /// <seealso cref="Model.CommonMemory.StartInterval">ModelのStartIntervalメソッド</seealso>
        private void StartInterval()
        {
            // Rows are rebuilt before polling starts. This ensures ChangeCommonDataList, which
            // runs on each Memory change and does not check for null collections, finds both
            // collections created.
            MakeCommonDataList();
            this.Model.StartInterval(1000);
        }

        /// <summary>
        /// インターバル更新を開始できるか回答します。
        /// </summary>
        /// <seealso cref="Model.CommonMemory.CanStartInterval">ModelのCanStartIntervalプロパティ</seealso>
        private bool CanStartInterval()
        {
            return canStartInterval;
        }

        /// <summary>
        /// インターバル更新を停止します。
        /// </summary>
        /// <seealso cref="Model.CommonMemory.StopInterval">ModelのStopIntervalメソッド</seealso>
        private void StopInterval()
        {
            // No rows are touched here, so the last values shown stay on screen after polling
            // stops.
            this.Model.StopInterval();
        }

        /// <summary>
        /// インターバル更新を停止できるか回答します。
        /// </summary>
        /// <seealso cref="Model.CommonMemory.CanStopInterval">ModelのCanStopIntervalプロパティ</seealso>
        private bool CanStopInterval()
        {
            return canStopInterval;
        }

        /// <summary>
        /// 一回だけ対象を更新します。
        /// </summary>
        /// <seealso cref="Model.CommonMemory.Update">ModelのUpdateメソッド</seealso>
        private void Update()
        {
            // Same order as StartInterval: the rows must exist before the model's refresh raises a
            // Memory change.
            MakeCommonDataList();
            this.Model.Update();
        }

        /// <summary>
        /// Updateできるか回答します。
        /// </summary>
        /// <seealso cref="Model.CommonMemory.CanUpdate">ModelのCanUpdateプロパティ</seealso>
        private bool CanUpdate()
        {
            return canUpdate;
        }

        /// <summary>
        /// Runs for each change notification from the model. The three flag cases only refresh
        /// cached enable states, while Memory refreshes the row values.
        /// </summary>
        private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            Model.CommonMemory model = (Model.CommonMemory)sender;
            switch (e.PropertyName)
            {
                case "CanStartInterval":
                    canStartInterval = model.CanStartInterval;
                    break;
                case "CanStopInterval":
                    canStopInterval = model.CanStopInterval;
                    break;
                case "CanUpdate":
                    canUpdate = model.CanUpdate;
                    break;
                case "Memory":
                    // Both ports are taken together, before any row is refreshed, so
                    // ChangeCommonDataList reads a matching pair of arrays.
                    for (byte i = 1; i <= 2; i++)
                    {
                        commonMemory[i] = model.Memory[i];
                    }
                    // Row values are refreshed only after both arrays are stored.
                    ChangeCommonDataList();
                    break;
            }
        }

        /// <summary>
        /// CommonDataListを最新の一覧に更新します。
        /// </summary>
        /// <remarks>コントロールとのバインド用のCommonDataListを更新します。</remarks>
        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        private void MakeCommonDataList()
        {
            // Slot 0 is null so the loop index matches the port numbers used by commonAddress and
            // commonSize.
            ObservableCollection<CommonData>[] commonDataList = { null, CommonDataList1, CommonDataList2 };
            for (byte i = 1; i < 3; i++)
            {
                // On the first call, the collection is created and the property change is raised
                // so the view binds to it. On later calls the same collection is cleared, so the
                // existing binding sees the removals and additions through the collection's own
                // notifications.
                if (commonDataList[i] == null)
                {
                    commonDataList[i] = new ObservableCollection<CommonData>();
                    switch (i)
                    {
                        case 1:
                            CommonDataList1 = commonDataList[i];
                            RaisePropertyChanged("CommonDataList1");
                            break;
                        case 2:
                            CommonDataList2 = commonDataList[i];
                            RaisePropertyChanged("CommonDataList2");
                            break;
                    }
                }
                else
                {
                    commonDataList[i].Clear();
                }
                // One row is added per word from the start address, each with data 0 until the
                // next Memory change. For example, address 10 with size 5 gives rows for addresses
                // 10 to 14.
                for (int j = 0; j < commonSize[i]; j++)
                {
                    // Rows stop at the port end. With a port limit of 512, address 510 and size 5
                    // give only rows 510 and 511.
                    if (commonAddress[i] + j >= FLNetUtil.CommonSizeMax[i])
                    {
                        break;
                    }
                    // The cast cannot overflow, because the check above keeps the sum below the
                    // port limit.
                    commonDataList[i].Add(new CommonData((UInt16)(commonAddress[i] + j), 0));
                }
            }
        }

        /// <summary>
        /// キャッシュされた対象を読み取り、バインド対象の一覧を更新します。
        /// </summary>
        private void ChangeCommonDataList()
        {
            // Slot 0 is null for the same reason as in MakeCommonDataList. Both collections must
            // already exist, which StartInterval and Update ensure.
            ObservableCollection<CommonData>[] commonDataList = { null, CommonDataList1, CommonDataList2 };
            for (byte i = 1; i < 3; i++)
            {
                // Each row built by MakeCommonDataList keeps its word address, so an address or
                // size entered since then changes nothing until the rows are rebuilt.
                for (int j = 0; j < commonDataList[i].Count; j++)
                {
                    // This assumes commonMemory[i] was already filled; it covers the whole port.
                    commonDataList[i][j].Data = commonMemory[i][commonDataList[i][j].Address];
                }
            }
        }

        /// <summary>
        /// 共有メモリとバインドする対象です。
        /// </summary>
        public class CommonData: INotifyPropertyChanged
        {
            /// <summary>
            /// Backing field for Data, so the setter can raise a notification on each write.
            /// </summary>
            private UInt16 data;
            
            /// <summary>
            /// Data is set before any handler can subscribe, so building a row raises no visible
            /// notification.
            /// </summary>
            public CommonData(UInt16 address, UInt16 data)
            {
                Address = address;
                Data = data;
            }

            public event PropertyChangedEventHandler PropertyChanged;

            /// <summary>
            /// アドレスを取得します。
            /// </summary>
            public UInt16 Address
            {
                // Fixed once the row is built. ChangeCommonDataList relies on this to find the
                // row's word in the port array.
                get;
                private set;
            }

            /// <summary>
            /// データを取得・設定します。
            /// </summary>
            public UInt16 Data
            {
                get { return data;  }
                set
                {
                    // A notification is raised on every assignment, even when the value is
                    // unchanged, so each Memory change notifies every row. The null check covers
                    // rows that have no bound handler.
                    data = value;
                    if (PropertyChanged != null)
                    {
                        PropertyChanged(this, new PropertyChangedEventArgs("Data"));
                    }
                }
            }
        }
    }
}
