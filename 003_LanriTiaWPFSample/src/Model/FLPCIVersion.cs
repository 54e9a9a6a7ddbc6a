/*
 * Holds the version details of the FLPCI library and board. It reads the DLL and API versions from
 * the static FLPCIClass, and the model name and firmware version from the board object that
 * ModelMain holds. Each setter raises a property-change notification, so bound views refresh. The
 * constructor registers a weak listener on ModelMain, and a change of its CanCallFLPCIMethod
 * property re-reads the firmware info. The API versions are read only when UpdateAPIVersion is
 * called.
 */
using System;
using System.ComponentModel;
using System.Windows;
using LanriTia.WPFSample.Common;
using LanriTia.FLPCI;

namespace LanriTia.WPFSample.Model
{
    public class FLPCIVersion : ModelBase
    {
        private ModelMain modelMain;
        private ushort dllVersion;
        private ushort apiVersion;
        private FLPCIModel modelName;
        private ushort firmVersion;

        public FLPCIVersion(ModelMain modelMain)
        {
            this.ModelMain = modelMain;

            ModelName = FLPCIModel.None;
            FirmVersion = 0;
        }

        public ModelMain ModelMain
        {
            get { return this.modelMain; }
            private set
            {
                this.modelMain = value;
                if (this.modelMain != null)
                {
                    // The empty property name asks the manager for every property change of
                    // modelMain. The weak registration means modelMain does not keep this object
                    // alive.
                    ModelPropertyChanged += OnListenerPropertyChanged;
                    PropertyChangedEventManager.AddListener(this.modelMain, this, string.Empty);
                }
            }
        }
        public ushort DLLVersion
        {
            get { return this.dllVersion; }
            set { this.dllVersion = value; RaisePropertyChanged("DLLVersion"); }
        }

        public ushort APIVersion
        {
            get { return this.apiVersion; }
            set { this.apiVersion = value; RaisePropertyChanged("APIVersion"); }
        }

        public FLPCIModel ModelName
        {
            get { return this.modelName; }
            set { this.modelName = value; RaisePropertyChanged("ModelName"); }
        }

        public ushort FirmVersion
        {
            get { return this.firmVersion; }
            set { this.firmVersion = value; RaisePropertyChanged("FirmVersion"); }
        }

        public void UpdateAPIVersion()
        {
            try
            {
                // The returned array is read by position: index 0 is the DLL version and index 1
                // is the API version. Only a missing DLL is caught here, so any other exception
                // reaches the caller.
                var results = FLPCIClass.GetAPIVersion();
                DLLVersion = results[0];
                APIVersion = results[1];
            }
            catch (DllNotFoundException)
            {
                //FLPCIライブラリが設定されていない場合
                ModelMain.ErrorMessageToViewModel = "DLL (flpci_mul.dll) is not found.";
            }
        }

        public void UpdateFirmVersion()
        {
            // With no open board the fields fall back to None and 0, the same values the
            // constructor sets.
            if (this.modelMain.FLPCI != null)
            {
                // Model and version are copied from the same FirmInfo, so the two fields always
                // describe one read.
                FirmInfo info = modelMain.FLPCI.GetFirmwareVersion();
                ModelName = info.Model;
                FirmVersion = info.Version;
            }
            else
            {
                ModelName = FLPCIModel.None;
                FirmVersion = 0;
            }
        }

        private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Every other property name from ModelMain is ignored.
            switch (e.PropertyName)
            {
                case "CanCallFLPCIMethod":
                    UpdateFirmVersion();
                    break;
            }
        }
    }
}
