/*
 * Writes values into the board's common memory: either a run of equal words at an offset in one
 * common area, or every word of both common areas at once. Both write methods lock modelMain,
 * check that the board can be called, call it, and report success or the caught error through
 * modelMain.ErrorMessageToViewModel. Every property change from modelMain is raised again under
 * the same name, so the pass-through CanCallFLPCIMethod and NodeInitInfo properties refresh in
 * bound views.
 */
using LanriTia.FLPCI;
using LanriTia.WPFSample.Common;
using System;
using System.ComponentModel;
using System.Linq;

namespace LanriTia.WPFSample.Model
{
    public class MyCyclic : ModelBase
    {
        /// <summary>
        /// Holds the board and the node settings; it must be set before the pass-through properties
        /// are read, since they dereference it without a null check.
        /// </summary>
        private ModelMain modelMain;


        public MyCyclic(ModelMain modelMain)
        {
            this.ModelMain = modelMain;
        }

        public ModelMain ModelMain
        {
            get { return modelMain; }
            // Registers as a weak listener on all properties of the new modelMain;
            // OnListenerPropertyChanged raises each of their changes again.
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
            get { return modelMain.CanCallFLPCIMethod; }
        }

        /// <summary>
        /// Node settings from modelMain; WriteCommonMemoryAll takes the sizes of both common areas
        /// from it.
        /// </summary>
        public NodeInitInfo NodeInitInfo
        {
            get { return modelMain.NodeInitInfo; }
        }

        /// <summary>
        /// Fills size words with the same value and writes them at offset into common area
        /// commonNumber; for example, size 3 and data 0x00FF write 0x00FF three times. A size of 0
        /// builds an empty array.
        /// </summary>
        public void WriteCommonMemory(byte commonNumber, ushort offset, ushort size, ushort data)
        {
            ushort[] writeData = new ushort[size];
            for (int index = 0; index < writeData.Length; index++)
            {
                writeData[index] = data;
            }

            // The array is built before the lock is taken; the availability check and the write
            // then run under one lock, so another model locking modelMain cannot use the board in
            // between.
            lock (modelMain)
            {
                if (modelMain.CanCallFLPCIMethod == false)
                {
                    modelMain.ErrorMessageToViewModel = "FL-PCI is unavailavle just now.";
                    return;
                }

                // Call FLPCI method.
                try
                {
                    // Call WriteCyclicRelative method when write data of specified offset from top of common memory.
                    modelMain.FLPCI.WriteCyclicRelative(commonNumber, offset, writeData);
                    // Exceptions other than the three caught below propagate to the caller.
                    modelMain.ErrorMessageToViewModel = "Success.";
                }
                catch (ArgumentException)
                {
                    modelMain.ErrorMessageToViewModel = "Invalid Argument.";
                }
                catch (DLLException e)
                {
                    modelMain.ErrorMessageToViewModel = e.ToString();
                }
                catch (BufferFullException)
                {
                    modelMain.ErrorMessageToViewModel = "Buffer full now. Please retry later.";
                }
            }
        }

        /// <summary>
        /// Write own block all
        /// </summary>
        /// <param name="data"></param>
        public void WriteCommonMemoryAll(ushort data)
        {
            lock (modelMain)
            {
                // Node settings are checked first because the sizes of both common areas come from
                // them.
                NodeInitInfo nodeInitInfo = modelMain.NodeInitInfo;
                if (nodeInitInfo == null)
                {
                    modelMain.ErrorMessageToViewModel = "FL-PCI is not initialized.";
                    return; 
                }

                if (modelMain.CanCallFLPCIMethod == false)
                {
                    modelMain.ErrorMessageToViewModel = "FL-PCI is unavailavle just now.";
                    return;
                }

                // Each area gets as many words as its configured size, all set to data; for
                // example, Common1Size 4, Common2Size 2 and data 7 give four sevens and two
                // sevens.
                ushort[] writeDataC1 = new ushort[nodeInitInfo.Common1Size];
                for (int index = 0; index < writeDataC1.Length; index++)
                {
                    writeDataC1[index] = data;
                }

                ushort[] writeDataC2 = new ushort[nodeInitInfo.Common2Size];
                for (int index = 0; index < writeDataC2.Length; index++)
                {
                    writeDataC2[index] = data;
                }

                try
                {
                    // If call WriteCyclicAll method, WriteCyclicRelative method or WriteCyclic method,
                    // write data to common memory that will send in next polling timing.
                    modelMain.FLPCI.WriteCyclicAll(writeDataC1, writeDataC2);
                    
                    modelMain.ErrorMessageToViewModel = "Success.";
                }
                catch (DLLException e)
                {
                    modelMain.ErrorMessageToViewModel = e.ToString();
                }
                catch (BufferFullException)
                {
                    modelMain.ErrorMessageToViewModel = "Buffer full now. Please retry later.";
                }
            }
        }

        private void OnListenerPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // Forwards every property name unchanged, so any change on modelMain also appears as a
            // change of this object.
            this.RaisePropertyChanged(e.PropertyName);
        }
    }
}
