/*
 * Mirrors the version strings of an FLPCIVersion model as bindable string properties for the view.
 * Assigning a model does three things: it attaches OnListenerPropertyChanged to
 * ModelPropertyChanged, registers this view model as a weak listener on the model, and calls
 * Update, which asks the model to refresh its API and firmware versions. When the model reports a
 * change to DLLVersion, APIVersion, ModelName or FirmVersion, the new value is copied through
 * ToString into the matching property, and that property then raises its own change notification.
 */
using System;
using System.ComponentModel;
using System.Diagnostics.CodeAnalysis;

using LanriTia.WPFSample.Model;

namespace LanriTia.WPFSample.ViewModel
{
    /// <summary>
    /// FLPCIライブラリのバージョンと各種情報を管理するViewModelです。
    /// </summary>
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    public class About : Common.ViewModelBase
    {
        /// <summary>
        /// Set only through Model. While it is null, Update does nothing and the four strings keep
        /// their empty start values.
        /// </summary>
        private FLPCIVersion model;
        private string dllVersion;
        private string apiVersion;
        private string modelName;
        private string firmVersion;

        /// <summary>
        /// Used where no model is available. All four strings then stay empty.
        /// </summary>
        public About()
            : this(null)
        { }

        public About(FLPCIVersion model)
        {
            // The strings start empty rather than null, so bound text shows nothing until the
            // model reports. They are set before Model because Model calls Update, and a value the
            // model reports synchronously during that call would otherwise be overwritten by these
            // empty strings.
            DLLVersion = String.Empty;
            APIVersion = String.Empty;
            ModelName = String.Empty;
            FirmVersion = String.Empty;
            this.Model = model;
        }

        /// <summary>
        /// Modelを取得・設定します。
        /// </summary>
        /// <value><c>FLPCIVersion</c>のインスタンス、又は<c>null</c>参照。</value>
        public FLPCIVersion Model
        {
            get { return model; }
            set
            {
                model = value;
                if (value != null)
                {
                    // The handler and the listener are attached before Update runs, so changes the
                    // model raises during Update already reach the string properties.
                    ModelPropertyChanged += new PropertyChangedEventHandler(OnListenerPropertyChanged);
                    PropertyChangedEventManager.AddListener(this.model, this, String.Empty);
                    // Only the API and firmware versions are requested here. DLLVersion and
                    // ModelName change only when the model itself raises a notification for them.
                    Update();
                }
            }
        }

        /// <summary>
        /// flpci_mul.dllのバージョンを取得・設定します。
        /// </summary>
        /// <value><c>FLPCIVersion.DLLVersion</c>で新たに設定された値を通知するイベントが呼ばれます。</value>
        public string DLLVersion
        {
            get { return dllVersion; }
            set
            {
                // The setter raises the notification on every assignment, even when the value is
                // unchanged. The other three string properties behave the same way.
                dllVersion = value;
                RaisePropertyChanged("DLLVersion");
            }
        }

        /// <summary>
        /// API関数の対応バージョンを取得・設定します。
        /// </summary>
        /// <value><c>FLPCIVersion.APIVersion</c>で新たに設定された値を通知するイベントが呼ばれます。</value>
        public string APIVersion
        {
            get { return apiVersion; }
            set
            {
                apiVersion = value;
                RaisePropertyChanged("APIVersion");
            }
        }

        /// <summary>
        /// 現在使用中のボードのモデル名を取得・設定します。
        /// </summary>
        /// <value><c>FLPCIVersion.ModelName</c>で新たに設定された値を通知するイベントが呼ばれます。</value>
        public string ModelName
        {
            get { return modelName; }
            set
            {
                modelName = value;
                RaisePropertyChanged("ModelName");
            }
        }

        /// <summary>
        /// 現在ボードが動作しているファームウェアの対応バージョンを取得・設定します。
        /// </summary>
        /// <value><c>FLPCIVersion.FirmVersion</c>で新たに設定された値を通知するイベントがよばれます。</value>
        public string FirmVersion
        {
            get { return firmVersion; }
            set
            {
                firmVersion = value;
                RaisePropertyChanged("FirmVersion");
            }
        }

        /// <summary>
        /// 各種情報を更新します。
        /// </summary>
        public void Update()
        {
            // Guard for the parameterless constructor, where no model exists and there is nothing
            // to refresh.
            if (model != null)
            {
                model.UpdateAPIVersion();
                model.UpdateFirmVersion();
            }
        }

        /// <summary>
        /// Runs for each change notification from the model, and property names other than the four
        /// version names are ignored. The local model is the sender rather than the field, so
        /// values are read from whichever instance raised the event.
        /// </summary>
        private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            FLPCIVersion model = (FLPCIVersion)sender;
            switch (e.PropertyName)
            {
                // Each value goes through ToString, so the view properties receive text whatever
                // type the model exposes for it.
                case "DLLVersion": DLLVersion = model.DLLVersion.ToString(); break;
                case "APIVersion": APIVersion = model.APIVersion.ToString(); break;
                case "ModelName": ModelName = model.ModelName.ToString(); break;
                case "FirmVersion": FirmVersion = model.FirmVersion.ToString(); break;
            }
        }
    }
}
