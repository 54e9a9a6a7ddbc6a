/*
 * Holds the FLPCI board connection and the child models that read from it, each child built with a
 * reference back to this instance. InitializeBoard creates the connection, while CloseDevice and
 * CloseAndResetAllDevice stop polling in CommonMemory and Message and then clear the connection
 * state. The FLPCI and CanAcceptCommand setters both raise CanInitializeBoard and
 * CanCallFLPCIMethod, which CommonMemory relays to its own properties. The children lock this
 * instance around their FLPCI calls, so they are serialized with initialize, close and reset.
 * Errors are reported through ErrorMessageToViewModel instead of being thrown.
 */
using System;
using System.Net;
using LanriTia.FLPCI;
using LanriTia.WPFSample.Common;

namespace LanriTia.WPFSample.Model
{
    /// <summary>
    /// FLPCIのサンプルを操作するメインのモデルです。
    /// </summary>
    public class ModelMain : ModelBase, IDisposable
    {
        /// <summary>
        /// Created once in the constructor and never replaced.
        /// </summary>
        public readonly FLPCIVersion Version;
        public readonly NodeInformation NodeInformation;
        public readonly LogInformation LogInformation;
        public readonly SetULS SetULS;
        public readonly MyCyclic MyCyclic;
        public readonly CommonMemory CommonMemory;
        public readonly NetworkInformation NetworkInformation;
        public readonly Message Message;

        private FLPCIClass flpci;
        private bool canAcceptCommand;
        private NodeInitInfo nodeInitInfo;
        private string errorMessageToViewModel;
        private bool disposed;

        /// <summary>
        /// メインのモデルのコンストラクタです。
        /// </summary>
        public ModelMain()
        {
            // The children are created before any state is assigned below.
            this.Version = new FLPCIVersion(this);
            this.NodeInformation = new NodeInformation(this);
            this.LogInformation = new LogInformation(this);
            this.SetULS = new SetULS(this);
            this.MyCyclic = new MyCyclic(this);
            this.CommonMemory = new CommonMemory(this);
            // NetworkInformation starts its timer inside its constructor; flpci is still null at
            // this point, so its first update returns early.
            this.NetworkInformation = new NetworkInformation(this);
            this.Message = new Message(this);

            // Assigning null still raises both notifications, and CommonMemory, already registered
            // as a listener, relays them.
            this.FLPCI = null;
            this.CanAcceptCommand = true;
            this.NodeInitInfo = null;
            this.ErrorMessageToViewModel = string.Empty;
        }

        /// <summary>
        /// 使用するFLPCIを取得/設定します。
        /// </summary>
        public FLPCIClass FLPCI
        {
            get
            {
                return flpci;
            }
            set
            {
                flpci = value;
                // 依存先のプロパティを更新する
                RaisePropertyChanged("CanInitializeBoard");
                RaisePropertyChanged("CanCallFLPCIMethod");
            }
        }

        /// <summary>
        /// <see cref="InitializeBoard"/>を実行可能かどうかを取得します。
        /// </summary>
        public bool CanInitializeBoard
        {
            get
            {
                // Mutually exclusive with CanCallFLPCIMethod while commands are accepted: with
                // FLPCI null only initialization is allowed, and once it is set only calls are
                // allowed.
                return (this.FLPCI == null) && canAcceptCommand;
            }
        }

        /// <summary>
        /// <see cref="CanInitializeBoard"/>以外の<see cref="FLPCI"/>の
        /// メソッドを実行可能かどうかを取得します。
        /// </summary>
        public bool CanCallFLPCIMethod
        {
            get
            {
                return (this.FLPCI != null) && canAcceptCommand;
            }
        }

        /// <summary>
        /// ビューモデルに通知するエラーメッセージを取得/設定します。
        /// </summary>
        public string ErrorMessageToViewModel
        {
            get
            {
                return errorMessageToViewModel;
            }
            // Internal so the child models can report their read failures here.
            internal set
            {
                errorMessageToViewModel = value;
                RaisePropertyChanged("ErrorMessageToViewModel");
            }
        }

        /// <summary>
        /// ノードIDを取得します。
        /// </summary>
        public byte NodeNumber { get; private set; }

        /// <summary>
        /// <see cref="InitializeBoard"/>時に作成した
        /// <see cref="NodeInitInfo"/>を取得します。
        /// </summary>
        public NodeInitInfo NodeInitInfo
        {
            get
            {
                return nodeInitInfo;
            }
            private set
            {
                nodeInitInfo = value;
                RaisePropertyChanged("NodeInitInfo");
            }
        }

        /// <summary>
        /// モデルのメソッドを受け付けるかを設定します。
        /// </summary>
        private bool CanAcceptCommand
        {
            set
            {
                canAcceptCommand = value;
                // 依存先のプロパティを更新する
                RaisePropertyChanged("CanInitializeBoard");
                RaisePropertyChanged("CanCallFLPCIMethod");
            }
        }

        /// <summary>
        /// FLPCIの動作に必要なボードを初期化します。
        /// </summary>
        /// <param name="ipAddress">スレーブノードのIPアドレス</param>
        /// <param name="boardNumber">ボードの位置</param>
        /// <param name="speed">FL-netのスピード</param>
        /// <param name="nodeInitInfo">CS#モードで動作しているノードの
        /// 情報</param>
        public void InitializeBoard(
            System.Net.IPAddress ipAddress,
            byte boardNumber,
            FLPCI.Speed speed,
            FLPCI.NodeInitInfo nodeInitInfo)
        {
            lock (this)
            {
                try
                {
                    // If the constructor throws, no assignment happens; the previous FLPCI,
                    // NodeNumber and NodeInitInfo remain and the exception text becomes the
                    // message.
                    this.FLPCI =
                        new FLPCI.FLPCIClass(
                            ipAddress,
                            boardNumber,
                            speed,
                            nodeInitInfo);

                    this.NodeNumber = ipAddress.GetAddressBytes()[3];

                    this.NodeInitInfo = nodeInitInfo;

                    this.ErrorMessageToViewModel =
                        "FLPCI Initialized.";
                }
                catch (Exception Exception)
                {
                    this.ErrorMessageToViewModel = Exception.ToString();
                }
            }
        }

        /// <summary>
        /// Finallyの一連の処理を実行します。
        /// </summary>
        public void Finally()
        {
            lock (this)
            {
                // まだFLPCIが生成されていない場合は何もしない
                if (this.FLPCI != null)
                {
                    // 最後なのでリセットする
                    this.CloseDevice(true);
                    this.FLPCI = null;
                }
            }
        }

        /// <summary>
        /// デバイスを解放します。
        /// </summary>
        /// <param name="reset">デバイスをリセットする場合はtrue</param>
        public void CloseDevice(bool reset)
        {
            lock (this)
            {
                // Clearing this first makes CanCallFLPCIMethod false and notifies listeners before
                // polling is stopped.
                this.CanAcceptCommand = false;

                // FLPCI通信処理スレッドを管理するモデル
                // 通信中のコモンメモリ取得は切替え先ボードで再開しない
                this.CommonMemory.StopInterval();
                // Both stop calls run while this lock is held.
                this.Message.StopComm();

                try
                {
                    this.FLPCI.CloseDevice(reset);

                    this.ErrorMessageToViewModel = "FLPCI closed.";
                }
                catch (Exception Exception)
                {
                    this.ErrorMessageToViewModel = Exception.ToString();
                }
                finally
                {
                    // Runs whether or not the device close threw, so the model always returns to
                    // the uninitialized state.
                    this.FLPCI = null;
                    this.NodeNumber = 0;
                    this.NodeInitInfo = null;
                }

                // Restores acceptance with FLPCI now null, so only InitializeBoard becomes
                // available.
                this.CanAcceptCommand = true;
            }
        }

        /// <summary>
        /// FLPCI/USBのデバイスを解放し、さらに
        /// <paramref name="board"/>番指定されたデバイスをリセットします。
        /// </summary>
        /// <param name="board"> 指定するマスターボード番号(0〜)</param>
        public void CloseAndResetAllDevice(byte board)
        {
            // FLPCI通信処理スレッドを管理するモデル
            // 通信中のコモンメモリ取得はボードリセットするため再開しない
            this.CommonMemory.StopInterval();
            // Unlike CloseDevice, both stop calls run before this lock is taken.
            this.Message.StopComm();

            // Like CloseDevice, the reset runs under the lock the polling models take, and
            // commands are refused until it ends.
            lock (this)
            {
                this.CanAcceptCommand = false;

                // FLPCIのインスタンスがnullに成る前に変数にセットしても
                // 無効に成っているため、メソッドでボードをリセットする
                FLPCIClass.ResetAllDevice(board);

                // The static reset leaves the old instance unusable, so the reference is dropped
                // without calling CloseDevice on it.
                this.FLPCI = null;
                this.NodeNumber = 0;
                this.NodeInitInfo = null;

                this.CanAcceptCommand = true;
                // No exception handling surrounds the reset, so a failure in ResetAllDevice
                // propagates to the caller and leaves CanAcceptCommand false.
                this.ErrorMessageToViewModel = "FLPCI reseted.";
            }
        }

        #region Finalize for IDisposable
        /// <summary>
        /// Dispose(false) only marks the object disposed; the device itself is closed with a reset
        /// through Finally.
        /// </summary>
        ~ModelMain()
        {
            // Disposeの実装で呼び出される
            this.Dispose(false);
            this.Finally();
        }

        /// <summary>
        /// リソースを解放します。
        /// </summary>
        /// <param name="disposing">
        /// Dispose()メソッドから呼び出された場合にtrue
        /// そうでない場合にfalse</param>
        protected virtual void Dispose(bool disposing)
        {
            if (this.disposed)
            {
                return;
            }

            // Dispose()での呼び出しの場合
            if (disposing)
            {
                // Disposes these three children; the board connection is not closed here.
                this.CommonMemory.Dispose();
                this.Message.Dispose();
                this.NetworkInformation.Dispose();
            }

            this.disposed = true;
        }

        /// <summary>
        /// リソースを解放します。
        /// </summary>
        public void Dispose()
        {
            this.Dispose(true);

            // Suppressing finalization also means the finalizer's device reset will not run after
            // Dispose.
            GC.SuppressFinalize(this);
        }
        #endregion
    }
}
