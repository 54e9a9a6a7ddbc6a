/*
 * Collects the board initialization parameters for a ModelMain and runs the initialize command.
 * Radio-button properties map onto a single board number and a single Speed value. The IP address
 * is stored as an IPAddress parsed from text, and the remaining settings are plain fields.
 * InitializeBoard packs the common-memory, timing and node-name values into a NodeInitInfo and
 * passes it, with the address, board number and speed, to ModelMain.InitializeBoard. Out-of-range
 * arguments are reported as an error message through the owning ViewModelMain, and the command is
 * enabled from a cached copy of the model's CanInitializeBoard.
 */
using System;
using System.Net;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;

using LanriTia.FLPCI;
using LanriTia.WPFSample.Common;
using LanriTia.WPFSample.Model;

namespace LanriTia.WPFSample.ViewModel
{
    /// <summary>
    /// ボードの初期化を呼び出すViewModelです。
    /// </summary>
    /// <seealso cref="Model.ModelMain">ボードの操作を行うModel</seealso>
    public class Initialize : Common.ViewModelBase
    {
        /// <summary>
        /// Receives error text for the view. It is readonly, so it can be given only through the
        /// constructor.
        /// </summary>
        private readonly ViewModelMain viewModelMain;
        private ModelMain model;
        private byte boardNumber;
        private Speed speed;
        private IPAddress ipAddress;
        private UInt16 common1Address;
        private UInt16 common1Size;
        private UInt16 common2Address;
        private UInt16 common2Size;
        private byte tokenWatchTime;
        private byte minFrameTime;
        private string nodeName;
        private DelegateCommand initializeCommand;
        private bool canInitialize;
        private bool isParamSet;

        public Initialize()
            : this(null, null)
        { }

        [SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")]
        public Initialize(ModelMain model, ViewModelMain viewModelMain)
        {
            // These start values are what the form shows before the user changes anything.
            boardNumber = 1;
            speed = Speed._10Mbps;
            // The address is set through IPAddressStr so ipAddress is filled from the start. The
            // getter calls ToString on it without a check, and the setter only ever stores a
            // successful parse.
            IPAddressStr = "192.168.250.1";
            common1Address = 0;
            common1Size = 4;
            common2Address = 0;
            common2Size = 64;
            tokenWatchTime = 1;
            minFrameTime = 0;
            nodeName = String.Empty;
            this.Model = model;
            this.viewModelMain = viewModelMain;
            isParamSet = true;
        }

        /// <summary>
        /// Modelを取得・設定します。
        /// </summary>
        /// <value><c>ModelMain</c>のインスタンス、又は<c>null</c>参照。</value>
        /// <remarks>再度Modelを設定する場合は、<c>PropertyChangedEventManager.RemoveListener()</c>を呼び出してから再度<c>AddListener()</c>を呼び出してください。</remarks>
        /// <seealso cref="System.ComponentModel.PropertyChangedEventManager.RemoveListener"><c>PropertyChangedEventManager.RemoveListener()</c></seealso>
        /// <seealso cref="System.ComponentModel.PropertyChangedEventManager.AddListener"><c>PropertyChangedEventManager.AddListener()</c></seealso>
        public ModelMain Model
        {  
            get { return model; }
            set
            {
                model = value;
                if (model != null)
                {
                    // Cached so the command state is correct before any change notification
                    // arrives.
                    canInitialize = model.CanInitializeBoard;
                    ModelPropertyChanged += new PropertyChangedEventHandler(OnListenerPropertyChanged);
                    PropertyChangedEventManager.AddListener(this.model, this, String.Empty);
                }
                else
                {
                    canInitialize = false;
                }
            }
        }

        /// <summary>
        /// 1番のボードを使用するかどうかを取得・設定します。
        /// </summary>
        /// <remarks>
        /// <c>true</c>が設定された場合のみ、ボード番号をViewModelの変数に設定しています。<br />
        /// このように実装すると、ラジオボタンの選択値をバインドすることができます。
        /// </remarks>
        public bool Board1Selected
        {
            // Both board properties read the single boardNumber field, so only one of them can be
            // true at a time.
            get { return boardNumber == 1; }
            set
            {
                // A false value is ignored. A radio button that becomes unchecked therefore never
                // clears the board number; the newly checked one sets it.
                if (value)
                {
                    boardNumber = 1;
                }
            }
        }

        /// <summary>
        /// 2番のボードを使用するかどうかを取得・設定します。
        /// </summary>
        /// <remarks>
        /// <c>true</c>が設定された場合のみ、ボード番号をViewModelの変数に設定しています。<br />
        /// このように実装すると、ラジオボタンの選択値をバインドすることができます。
        /// </remarks>
        public bool Board2Selected
        {
            get { return boardNumber == 2; }
            set
            {
                if (value)
                {
                    boardNumber = 2;
                }
            }
        }

        /// <summary>
        /// 10Mbpsでの通信を行うかどうかを取得・設定します。
        /// </summary>
        /// <remarks>
        /// <c>true</c>が設定された場合のみ、Speed._10MbpsをViewModelの変数に設定しています。<br />
        /// このように実装すると、ラジオボタンの選択値をバインドすることができます。
        /// </remarks>
        public bool _10MbpsSelected
        {
            // The three speed properties share the single speed field. That field starts at
            // _10Mbps and is set only to one of these three values, so exactly one of them reads
            // true.
            get { return speed == Speed._10Mbps; }
            set
            {
                if (value)
                {
                    speed = Speed._10Mbps;
                }
            }
        }

        /// <summary>
        /// 100Mbpsでの通信を行うかどうかを取得・設定します。
        /// </summary>
        /// <remarks>
        /// <c>true</c>が設定された場合のみ、Speed._100MbpsをViewModelの変数に設定しています。<br />
        /// このように実装すると、ラジオボタンの選択値をバインドすることができます。
        /// </remarks>
        public bool _100MbpsSelected
        {
            get { return speed == Speed._100Mbps; }
            set
            {
                if (value)
                {
                    speed = Speed._100Mbps;
                }
            }
        }

        /// <summary>
        /// 10M/100Mbpsでの通信を行うかどうかを取得・設定します。
        /// </summary>
        /// <remarks>
        /// <c>true</c>が設定された場合のみ、Speed.AutoNegotiationをViewModelの変数に設定しています。<br />
        /// このように実装すると、ラジオボタンの選択値をバインドすることができます。
        /// </remarks>
        public bool AutoNegotiationSelected
        {
            get { return speed == Speed.AutoNegotiation; }
            set
            {
                if (value)
                {
                    speed = Speed.AutoNegotiation;
                }
            }
        }

        /// <summary>
        /// ノードのIPアドレスを取得・設定します。
        /// </summary>
        /// <remarks>バインディング先の要素に合わせて、IPAddress⇔文字列の型変換を行います。</remarks>
        public string IPAddressStr
        {
            get { return ipAddress.ToString(); }
            set
            {
                try
                {
                    // IPAddress.Parse throws FormatException for text it cannot read. Catching it
                    // keeps the previous address, so a partly typed address never replaces the
                    // last valid one.
                    ipAddress = IPAddress.Parse(value);
                }
                catch (FormatException)
                {
                    // 変換できない場合は終了。
                    return;
                }
            }
        }

        /// <summary>
        /// 共有メモリの1ポート目の開始ワードを取得・設定します。
        /// </summary>
        public UInt16 Common1Address
        {
            // There is no range check or change notification on these plain settings. A bad value
            // shows up only when InitializeBoard runs, if NodeInitInfo or the model throws
            // ArgumentOutOfRangeException.
            get { return common1Address;  }
            set { common1Address = value; }
        }

        /// <summary>
        /// 共有メモリの1ポート目のワード数を取得・設定します。
        /// </summary>
        public UInt16 Common1Size
        {
            get { return common1Size; }
            set { common1Size = value; }
        }

        /// <summary>
        /// 共有メモリの2ポート目の開始ワードを取得・設定します。
        /// </summary>
        public UInt16 Common2Address
        {
            get { return common2Address; }
            set { common2Address = value; }
        }

        /// <summary>
        /// 共有メモリの2ポート目のワード数を取得・設定します。
        /// </summary>
        public UInt16 Common2Size
        {
            get { return common2Size;  }
            set { common2Size = value; }
        }

        /// <summary>
        /// ウォッチトークンの送出間隔を取得・設定します。
        /// </summary>
        public byte TokenWatchTime
        {
            get { return tokenWatchTime; }
            set { tokenWatchTime = value; }
        }

        /// <summary>
        /// フレーム長の最小値を設定します。
        /// </summary>
        public byte MinFrameTime
        {
            get { return minFrameTime; }
            set { minFrameTime = value;  }
        }

        /// <summary>
        /// ノード名を取得・設定します。
        /// </summary>
        public string NodeName
        {
            get { return nodeName; }
            set { nodeName = value; }
        }

        public DelegateCommand InitializeBoardCommand
        {
            get
            {
                // Created on first read, pairing InitializeBoard with CanInitializeBoard; the same
                // instance is returned afterwards.
                if (initializeCommand == null)
                {
                    initializeCommand = new DelegateCommand(InitializeBoard, CanInitializeBoard);
                }

                return initializeCommand;
            }
        }

        /// <summary>
        /// ボードを初期化します。
        /// </summary>
        public void InitializeBoard()
        {
            try
            {
                // The values are read through the properties at the moment the command runs, so
                // the latest bound values are used.
                NodeInitInfo param = new NodeInitInfo(Common1Address, Common1Size, Common2Address, Common2Size, TokenWatchTime,
                    MinFrameTime, NodeName);
                model.InitializeBoard(ipAddress, boardNumber, speed, param);
            }
            catch (ArgumentOutOfRangeException e)
            {
                // Only ArgumentOutOfRangeException is caught, and its ParamName is appended; for
                // example, a ParamName of "size" gives "Invalid Parameter size". Any other
                // exception propagates to the caller.
                viewModelMain.ErrorMessageToView = "Invalid Parameter " + e.ParamName;
            }
        }

        /// <summary>
        /// ボードを初期化できるか調べます。
        /// </summary>
        /// <returns>初期化が可能であれば<c>true</c>を、不可であれば<c>false</c>を返します。</returns>
        public bool CanInitializeBoard()
        {
            // Both the model's cached readiness and isParamSet must be true for the command to be
            // enabled.
            return canInitialize && isParamSet;
        }

        /// <summary>
        /// Only CanInitializeBoard is acted on. The cached flag is refreshed, and other ModelMain
        /// properties pass through the switch unchanged.
        /// </summary>
        private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            ModelMain model = (ModelMain)sender;
            switch (e.PropertyName)
            {
                case "CanInitializeBoard":
                    canInitialize = model.CanInitializeBoard;
                    break;
            }
        }
    }
}
