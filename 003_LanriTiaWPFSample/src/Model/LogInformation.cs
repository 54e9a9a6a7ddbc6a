/*
 * Fetches the log information of a node through the board held by ModelMain and publishes it as
 * the LogInfo property for binding. For the own node it asks the board directly. For any other
 * node it sends a log read request message, waits for the matching response and unpacks its 512
 * bytes into 128 words. Failures inside the board calls become text in
 * modelMain.ErrorMessageToViewModel, and LogInfo then keeps its previous value. CanUpdateLogInfo
 * follows modelMain.CanCallFLPCIMethod and is announced again whenever that property changes.
 */
using LanriTia.FLNet;
using LanriTia.FLPCI;
using LanriTia.WPFSample.Common;
using System;
using System.ComponentModel;

namespace LanriTia.WPFSample.Model
{
    public class LogInformation : ModelBase
    {
        /// <summary>
        /// Supplies the board, the own node number and the status text; UpdateLogInfo makes all its
        /// board calls while holding a lock on this object.
        /// </summary>
        private ModelMain modelMain;
        /// <summary>
        /// Last log information read successfully; null until the first successful UpdateLogInfo.
        /// </summary>
        private LogInfo logInfo;

        public LogInformation(ModelMain modelMain)
        {
            this.ModelMain = modelMain;
        }

        public ModelMain ModelMain
        {
            get { return modelMain; }
            // PropertyChangedEventManager registers this object as a weak listener, so modelMain
            // does not keep it alive, and the empty property name subscribes to changes of all its
            // properties. OnListenerPropertyChanged is attached to ModelPropertyChanged from
            // ModelBase to act on those changes.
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

        public LogInfo LogInfo
        {
            get { return logInfo; }
            // Raising the change lets bound views refresh; UpdateLogInfo assigns it only after a
            // successful read.
            set
            {
                logInfo = value;
                this.RaisePropertyChanged("LogInfo");
            }
        }

        /// <summary>
        /// False while no ModelMain is set; otherwise it mirrors whether the board can be called
        /// right now.
        /// </summary>
        public bool CanUpdateLogInfo
        {
            get
            {
                if (modelMain == null)
                {
                    return false;
                }

                return modelMain.CanCallFLPCIMethod;
            }
        }

        /// <summary>
        /// Both this object and modelMain are locked, so another model that locks modelMain cannot
        /// use the board between the checks and the calls here.
        /// </summary>
        public void UpdateLogInfo(byte nodeNumber)
        {
            lock (this)
            {
                lock (modelMain)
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

                    LogInfo logInfo = null;

                    try
                    {
                        // The own node's log is read straight from the board; any other node
                        // number needs a request and response exchanged as messages.
                        if (modelMain.NodeNumber == nodeNumber)
                        {
                            logInfo = modelMain.FLPCI.GetLogInfo();
                        }
                        else
                        {
                            // You can get log information as log memory message.

                            // Create message to get log information from remote node
                            var requestMessage = new MessageInfo(nodeNumber, ResultCode.Normal, (ushort)TCDCode.LogDataReadReq, 0, 0, 0, new byte[] { });
                            modelMain.FLPCI.WriteMessage(requestMessage, true);

                            // Get response message
                            MessageInfo responseMessage = null;
                            // Messages whose TCD is not LogDataReadRsp are read and dropped until
                            // that response arrives. The loop has no count limit, so it ends only on
                            // a matching message or on an exception from ReadMessage.
                            do
                            {
                                responseMessage = modelMain.FLPCI.ReadMessage(true);
                            } while (responseMessage.TCD != (ushort)TCDCode.LogDataReadRsp);

                            // Convert log information
                            if (responseMessage.Data.Length != 512)
                            {
                                modelMain.ErrorMessageToViewModel = "Invalid log data.";
                                return;
                            }

                            // Only a payload of exactly 512 bytes gets here, which is 128 words of
                            // 4 bytes each.
                            byte[] data = responseMessage.Data;
                            uint[] rawLogInfo = new uint[128];
                            for (int index = 0; index < rawLogInfo.Length; index++)
                            {
                                // Each word is built little endian from four consecutive bytes;
                                // for example, bytes 0x01, 0x02, 0x03, 0x04 at word index 0 give
                                // 0x04030201.
                                rawLogInfo[index] = (uint)(
                                      (data[index * 4 + 3] << 24)
                                    + (data[index * 4 + 2] << 16)
                                    + (data[index * 4 + 1] << 8)
                                    + (data[index * 4 + 0])
                                    );
                            }

                            logInfo = new LogInfo(rawLogInfo);
                        }

                        // Going through the property raises the change notification; every error
                        // path below skips this line.
                        LogInfo = logInfo;
                    }
                    catch (System.TimeoutException)
                    {
                        // Each failure becomes a status text for the view instead of an exception,
                        // and the final catch covers anything else raised inside the try.
                        modelMain.ErrorMessageToViewModel = "Timeout.";
                    }
                    catch (NotJoinException)
                    {
                        modelMain.ErrorMessageToViewModel = "My board is not join.";
                    }
                    catch (BufferFullException)
                    {
                        modelMain.ErrorMessageToViewModel = "Buffer full.";
                    }
                    catch (FLPCI.FailWriteMessageException)
                    {
                        modelMain.ErrorMessageToViewModel = "Fail to write message.";
                    }
                    catch (Exception e)
                    {
                        modelMain.ErrorMessageToViewModel = e.ToString();
                    }
                }
            }
        }

        private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Only a change of CanCallFLPCIMethod matters here, because CanUpdateLogInfo is
            // derived from it.
            switch (e.PropertyName)
            {
                case "CanCallFLPCIMethod":
                    this.RaisePropertyChanged("CanUpdateLogInfo");
                    break;

                default:
                    break;
            }
        }
    }
}
