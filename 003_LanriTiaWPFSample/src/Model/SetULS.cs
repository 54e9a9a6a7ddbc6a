/*
 * Sets the board's UPL status on request and reports the outcome as text in
 * modelMain.ErrorMessageToViewModel. The call runs under a lock on modelMain after
 * CanCallFLPCIMethod is checked, and any exception from the board is caught and shown as text.
 * Changes of modelMain's CanCallFLPCIMethod are raised again, so the pass-through property of the
 * same name refreshes in bound views.
 */
using LanriTia.FLNet;
using LanriTia.FLPCI;
using LanriTia.WPFSample.Common;
using System;
using System.ComponentModel;

namespace LanriTia.WPFSample.Model
{
    public class SetULS : ModelBase
    {
        private ModelMain modelMain;

        public SetULS(ModelMain modelMain)
        {
            this.ModelMain = modelMain;
        }

        public ModelMain ModelMain
        {
            get { return modelMain; }
            set
            {
                modelMain = value;
                if (modelMain != null)
                {
                    ModelPropertyChanged += this.OnListenerPropertyChanged;
                    PropertyChangedEventManager.AddListener(modelMain, this, string.Empty);
                }
            }
        }

        public bool CanCallFLPCIMethod
        {
            // Reads through to modelMain with no null check, so ModelMain must be set first.
            get { return modelMain.CanCallFLPCIMethod; }
        }



        public void SetUPLStatus(UPLStatus uplStatus)
        {
            lock (modelMain)
            {
                if (modelMain.CanCallFLPCIMethod == false)
                {
                    modelMain.ErrorMessageToViewModel = "FLPCI is not initialized";
                    return;
                }

                try
                {
                    modelMain.FLPCI.SetUplStatus(uplStatus);
                    // The success text is set only after SetUplStatus returns without throwing.
                    modelMain.ErrorMessageToViewModel = "ULS set.";
                }
                catch (Exception e)
                {
                    modelMain.ErrorMessageToViewModel = e.ToString();
                }
            }
        }

        private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case "CanCallFLPCIMethod":
                    this.RaisePropertyChanged("CanCallFLPCIMethod");
                    break;

                default:
                    break;
            }
        }
    }
}
