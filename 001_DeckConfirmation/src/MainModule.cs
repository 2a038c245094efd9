/*
 * Looks up the consumable placed at a deck position and publishes its dimensions to the macro host
 * through global variables. ConsumableQuery reads a sequence number and turns it into a location
 * name. It reads the plate name for that location, then fetches the matching record from a shared
 * CConsumablesManager. If no record is found, every output global is set to -999 and an error is
 * raised on the host. The static _maestro is not assigned here, so it must be set before the
 * method runs.
 */
using System;
using System.Collections;
using System.Windows.Forms;


using MileVia.VSTA.MaestroMacroHost;


namespace DeckConfirmation
{
    public class MainModule
    {

        /// <summary>
        /// The codes run from -1000 to -996, and the END marker shares -996 with
        /// INVALID_STATUSMSGFILE.
        /// </summary>
        public const int WORKSTATION_ERROR_START = -1000;
        public const int DECKLOCATIONINFO_LOADFAILURE = -999;
        public const int PARAMETERINFO_LOADFAILURE = -998;
        public const int INVALID_STATECHANGE = -997;
        public const int INVALID_STATUSMSGFILE = -996;
        public const int WORKSTATION_ERROR_END = -996;
        public const string CERTIFICATION_ICON_FILE="Certification.jpg";
        public const string GENERAL_ERROR_TITLE="Genomics Workstation Error";
        /// <summary>
        /// Because this is static, the manager is created on the first call and then reused by
        /// every instance and every later call.
        /// </summary>
        internal static CConsumablesManager m_ConsumablesManager;
        public static MileVia.VSTA.MaestroMacroHost.Application _maestro;

        private System.Collections.ArrayList m_ConsumablesColl;

        public void ConsumableQuery()
        {
            try
            {
                m_ConsumablesColl = new ArrayList();
                if (m_ConsumablesManager == null) m_ConsumablesManager = new CConsumablesManager();

                Int16 SeqNum;
                string DeckLocation;
                string StrConsumableName;
                CConsumable Consumable;
                string ErrorMsg = "";

                // Consumables are reloaded on every call, even when the manager already exists.
                m_ConsumablesManager.LoadConsumables(ref ErrorMsg);

                // The host value is unboxed straight to Int16, so any other boxed type throws
                // InvalidCastException, which the catch then reports.
                SeqNum = (Int16)_maestro.GetGlobalVariableValue("cdb_DeckLocation");
                DeckLocation = Utils.ConvertSequenceNumToDeckLocation(ref SeqNum);
                // The global's name is built by appending the location name to
                // "fend_PlateNameFor".
                StrConsumableName = (string)_maestro.GetGlobalVariableValue("fend_PlateNameFor" + DeckLocation);
                Consumable = m_ConsumablesManager.Consumable(StrConsumableName);

                if(Consumable!=null)
                {

                    _maestro.SetGlobalVariableValue("cdb_ConsumableHeight",Consumable.Height);
                    _maestro.SetGlobalVariableValue("cdb_TopHeight",Consumable.TopHeight);
                    _maestro.SetGlobalVariableValue("cdb_T2StackingHeight",Consumable.T2StackingHeight);
                    _maestro.SetGlobalVariableValue("cdb_T2StackingOffset",Consumable.T2StackingOffset);
                    _maestro.SetGlobalVariableValue("cdb_WellDiameter",Consumable.WellsDiameter);
                    // WellsDepth is written under the name cdb_WellHeight.
                    _maestro.SetGlobalVariableValue("cdb_WellHeight",Consumable.WellsDepth);
                    _maestro.SetGlobalVariableValue("cdb_AvgDVDH",Consumable.DVDH);
                    _maestro.SetGlobalVariableValue("cdb_EstVolume",Consumable.Volume);

				}
				else
				{
                    // Each global receives the int -999 as a sentinel that host steps can tell
                    // apart from a real dimension.
                    _maestro.SetGlobalVariableValue("cdb_ConsumableHeight",MainModule.DECKLOCATIONINFO_LOADFAILURE);
                    _maestro.SetGlobalVariableValue("cdb_TopHeight",MainModule.DECKLOCATIONINFO_LOADFAILURE);
                    _maestro.SetGlobalVariableValue("cdb_T2StackingHeight",MainModule.DECKLOCATIONINFO_LOADFAILURE);
                    _maestro.SetGlobalVariableValue("cdb_T2StackingOffset",MainModule.DECKLOCATIONINFO_LOADFAILURE);
                    _maestro.SetGlobalVariableValue("cdb_WellDiameter",MainModule.DECKLOCATIONINFO_LOADFAILURE);
                    _maestro.SetGlobalVariableValue("cdb_WellHeight",MainModule.DECKLOCATIONINFO_LOADFAILURE);
                    _maestro.SetGlobalVariableValue("cdb_AvgDVDH",MainModule.DECKLOCATIONINFO_LOADFAILURE);
                    _maestro.SetGlobalVariableValue("cdb_EstVolume",MainModule.DECKLOCATIONINFO_LOADFAILURE);

                    // The exception is thrown inside the try, so the catch below handles it and it
                    // never leaves the method.
                    throw(new Exception("A consumable is missing and must be added to the database: " + StrConsumableName));
				}
            }

            catch(Exception ex)
            {
                // Every failure ends here and nothing is rethrown. Callers learn of a failure only
                // through the host error and, when no record was found, through the -999 globals.
                _maestro.RaiseErrorFromVSTA(MileVia.VSTA.MaestroMacroHost.ExceptionCategories.Workflow, "MainModule.ConsumableQuery", ex.Message + "\nNOTE: Please Stop Execution of the application and call Fabrikam Service.");
            }
        }

    }
}
