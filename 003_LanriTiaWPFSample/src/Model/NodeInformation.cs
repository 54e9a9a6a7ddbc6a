/*
 * Reads the information of one node from the board held by ModelMain and publishes it as the
 * NodeInfo property for binding. UpdateNodeInfo needs a ModelMain, reports a missing board and the
 * caught failures through modelMain.ErrorMessageToViewModel, and leaves NodeInfo unchanged on
 * failure. CanUpdateNodeInfo depends only on whether the board object exists, and it is announced
 * again whenever modelMain's CanCallFLPCIMethod changes.
 */
using LanriTia.FLPCI;
using LanriTia.WPFSample.Common;
using System;
using System.ComponentModel;

namespace LanriTia.WPFSample.Model
{
    public class NodeInformation : ModelBase
    {
        private ModelMain modelMain;
        private NodeInfo nodeInfo;

        public NodeInformation(ModelMain modelMain)
        {
            this.ModelMain = modelMain;
        }

        public ModelMain ModelMain
        {
            get { return modelMain; }
            // Weak listener on all properties of modelMain; only CanCallFLPCIMethod is acted on.
            private set
            {
                modelMain = value;
                if (modelMain != null)
                {
                    ModelPropertyChanged += this.OnListenerPropertyChanged;
                    PropertyChangedEventManager.AddListener(modelMain, this, string.Empty);
                }
            }
        }

        public NodeInfo NodeInfo
        {
            get { return nodeInfo; }
            set
            {
                nodeInfo = value;
                this.RaisePropertyChanged("NodeInfo");
            }
        }

        public bool CanUpdateNodeInfo
        {
            get
            {
                if (modelMain == null)
                {
                    return false;
                }

                return (modelMain.FLPCI != null);
            }
        }

        /// <summary>
        /// A missing ModelMain throws ApplicationException, while a missing board is only reported
        /// as text.
        /// </summary>
        public void UpdateNodeInfo(byte nodeNumber)
        {
            if (modelMain == null)
            {
                throw new ApplicationException("modelMain is null");
            }

            if (modelMain.FLPCI == null)
            {
                modelMain.ErrorMessageToViewModel = "FLPCI is not initialized";
                return;
            }

            try
            {
                // Get node information.
                this.NodeInfo = modelMain.FLPCI.GetNodeInfo(nodeNumber);
            }
            catch (ArgumentOutOfRangeException)
            {
                // An out-of-range node number, an absent node, a timeout or a library error each
                // set a status text; any other exception propagates to the caller.
                modelMain.ErrorMessageToViewModel = "Invalid node number.";
            }
            catch (NodeNotJoinException)
            {
                modelMain.ErrorMessageToViewModel = "Node is not join now.";
            }
            catch (System.TimeoutException)
            {
                modelMain.ErrorMessageToViewModel = "Timeout.";
            }
            catch (DLLException e)
            {
                modelMain.ErrorMessageToViewModel = e.ToString();
            }
        }

        private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case "CanCallFLPCIMethod":
                    this.RaisePropertyChanged("CanUpdateNodeInfo");
                    break;

                default:
                    break;
            }
        }
    }
}
