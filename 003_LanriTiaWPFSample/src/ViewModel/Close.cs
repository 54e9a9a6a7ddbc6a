/*
 * Exposes close and reset commands bound to a ModelMain. The close command is enabled from a
 * cached copy of the model's CanCallFLPCIMethod. That copy is taken when the model is assigned and
 * refreshed by OnListenerPropertyChanged whenever the model reports a change to that property. The
 * two reset commands need only a model, and they forward to CloseAndResetAllDevice with argument 1
 * or 2. Each command object is created on first read, and the same instance is returned
 * afterwards.
 */
using System;
using System.ComponentModel;

using LanriTia.WPFSample.Common;
using LanriTia.WPFSample.Model;

namespace LanriTia.WPFSample.ViewModel
{
    /// <summary>
    /// ボードのクローズを呼び出すViewModelです。
    /// </summary>
    /// <seealso cref="Model.ModelMain">ボードの操作を行うModel</seealso>
    public class Close : Common.ViewModelBase
    {
        private ModelMain model;
        private DelegateCommand closeCommand;
        private DelegateCommand resetAll1Command;
        private DelegateCommand resetAll2Command;
        /// <summary>
        /// Cached enable state for CloseCommand. CanCloseBoard returns it without asking the model.
        /// </summary>
        private bool canClose;

        public Close()
            : this(null)
        { }

        public Close(ModelMain model)
        {
            this.Model = model;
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
                    // Read once here so the close command has the right state before any change
                    // notification arrives.
                    canClose = model.CanCallFLPCIMethod;
                    ModelPropertyChanged += new PropertyChangedEventHandler(OnListenerPropertyChanged);
                    // Registers this view model as a weak listener, so the model's change
                    // notifications reach OnListenerPropertyChanged.
                    PropertyChangedEventManager.AddListener(this.model, this, String.Empty);
                }
                else
                {
                    // Without a model, Close, ResetAll1 and ResetAll2 stay disabled.
                    canClose = false;
                }
            }
        }

        public DelegateCommand CloseCommand
        {
            get
            {
                // Created lazily so the command pairs CloseBoard with CanCloseBoard only when the
                // view first binds to it.
                if (closeCommand == null)
                {
                    closeCommand = new DelegateCommand(CloseBoard, CanCloseBoard);
                }

                return closeCommand; 
            }
        }

        public DelegateCommand ResetAll1Command
        {
            get
            {
                if (resetAll1Command == null)
                {
                    // Both reset commands share CanResetAll, so they are always enabled or
                    // disabled together.
                    resetAll1Command = new DelegateCommand(ResetAll1, CanResetAll);
                }

                return resetAll1Command;
            }
        }

        public DelegateCommand ResetAll2Command
        {
            get
            {
                if (resetAll2Command == null)
                {
                    // Same predicate as ResetAll1Command; only the mode argument passed to the
                    // model differs.
                    resetAll2Command = new DelegateCommand(ResetAll2, CanResetAll);
                }

                return resetAll2Command;
            }
        }

        /// <summary>
        /// ボードをクローズします。
        /// </summary>
        /// <seealso cref="Model.ModelMain.CloseDevice">ModelのCloseDeviceメソッド</seealso>
        public void CloseBoard()
        {
            // CloseBoard has no null check. It depends on CanCloseBoard, because canClose is false
            // whenever there is no model.
            model.CloseDevice(true);
        }

        /// <summary>
        /// ボードがクローズ可能か判断します。
        /// </summary>
        /// <seealso cref="Model.ModelMain.CanCallFLPCIMethod">ModelのCanCallFLPCIMethodプロパティ</seealso>
        public bool CanCloseBoard()
        {
            return canClose;
        }

        /// <summary>
        /// FL/PCIカードの共用メモリを1MBモードに再構成後、ボードをクローズし、最後にFL/PCIカードを再起動します。
        /// </summary>
        /// <seealso cref="Model.ModelMain.CloseAndResetAllDevice">ModelのCloseAndResetAllDeviceメソッド</seealso>
        public void ResetAll1()
        {
            // The argument 1 selects the 1MB shared-memory mode, and ResetAll2 passes 2 for the
            // 2MB mode.
            model.CloseAndResetAllDevice(1);
        }

        /// <summary>
        /// FL/PCIカードの共用メモリを2MBモードに再構成後、ボードをクローズし、最後にFL/PCIカードを再起動します。
        /// </summary>
        /// <seealso cref="Model.ModelMain.CloseAndResetAllDevice">ModelのCloseAndResetAllDeviceメソッド</seealso>
        public void ResetAll2()
        {
            model.CloseAndResetAllDevice(2);
        }

        /// <summary>
        /// ボードがリセット可能かどうかを回答します。
        /// </summary>
        public bool CanResetAll()
        {
            // With a model, reset is offered in every state, including before initialization and
            // after close.
            return model != null;
        }

        /// <summary>
        /// Only CanCallFLPCIMethod is acted on, and any other ModelMain property passes through the
        /// switch unchanged. Only the cached flag is updated here; no notification for the command
        /// is raised from this method.
        /// </summary>
        private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            ModelMain model = (ModelMain)sender;
            switch (e.PropertyName)
            {
                case "CanCallFLPCIMethod":
                    canClose = model.CanCallFLPCIMethod;
                    break;
            }
        }
    }
}
