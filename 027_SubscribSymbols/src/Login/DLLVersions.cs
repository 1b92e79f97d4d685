/*
 * Gathers version strings for the executable and several DLLs, plus host details (machine name,
 * OS, MAC, RAM, IP, processor, BIOS serial), into public string fields. The constructor fills
 * every field, so the data is ready as soon as an instance exists. Each field starts as an empty
 * string and stays empty when its lookup fails, because both helpers catch exceptions and log them
 * instead of throwing.
 */
using System;
using System.Reflection;
using System.Management;
using Microsoft.Win32;
using System.Net;
using System.Net.NetworkInformation;
using SubscribSymbols.gclass;

namespace SubscribSymbols.Login
{
    public class DLLVersions
    {
        public string m_ExeVersion = "",
                   m_OmsDLLVersion = "",
                   m_FEAPIVersion = "",
                   m_BoosterVersion = "",
                   m_IPAdress = "",
                   m_MachineName = "", m_MacAddress = "",
                   m_OSVersion = "",
                   m_processer = "",
                   m_Ram = "", m_LOcalDBVersion = "", m_CreditrequestVersion = "", m_SerialNo = "";
        ///constructor
        public DLLVersions()
        {
            // Versions are read before machine info, and each step logs its own failures, so a
            // failed DLL load does not stop the hardware lookups.
            setDllVersions();
            setMachineInfo();
        }
        //==============================================
        //function to get the Dll version of the required dll
        public string GetFEDLLVersions(string dllName)
        {
            string Fetchedversion = "";
            try
            {
                Assembly DllAssembly = null;
                // The relative name is resolved by Assembly.LoadFrom, so a file missing from that
                // location throws and is logged.
                DllAssembly = Assembly.LoadFrom(dllName);
                String verInfo = DllAssembly.FullName;
                String Dllversion = verInfo.Split(',')[1];
                Fetchedversion = Dllversion.Split('=')[1];
                return Fetchedversion;
            }
            catch (Exception exp)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, " Dll Versions : " + exp.StackTrace);
                // On any failure the caller gets the empty string it started with.
                return Fetchedversion;
            }
        }
        //===============================================
        //fucntion to set Dll version in properties
        public void setDllVersions()
        {
            m_ExeVersion = GetFEDLLVersions("FLIP Surveillance.exe");
            m_OmsDLLVersion = GetFEDLLVersions("OMSMessagingAPI.dll");
            m_FEAPIVersion = GetFEDLLVersions("FE_API.dll");
            m_BoosterVersion = GetFEDLLVersions("SubscribSymbols.dll");
            // Each call loads the named assembly, and the result goes into its own field.
            m_CreditrequestVersion = GetFEDLLVersions("CRHandler.dll"); // Credit Request
        }
        //===============================================
        //function to get the machine Information
        public void setMachineInfo()
        {
            string host;
            Double totalPhysicalMemory = 0;
            // One try block covers every lookup, so an exception at any step leaves all later
            // fields at their previous values.
            try
            {

                m_MachineName = System.Environment.MachineName;
                m_OSVersion = System.Environment.OSVersion.ToString();
                NetworkInterface[] nics = NetworkInterface.GetAllNetworkInterfaces();
                foreach (NetworkInterface adapter in nics)
                {
                    // Only the first adapter reporting Up is used, because of the break below.
                    if (adapter.OperationalStatus == OperationalStatus.Up)
                    {
                        string sMacAddress = adapter.GetPhysicalAddress().ToString();
                        char[] sMac = sMacAddress.ToCharArray();
                        for (int i = 0; i < sMac.Length; i++)
                        {
                            m_MacAddress = m_MacAddress + sMac[i].ToString();
                            // A colon follows each odd index except the last, so "001A2B3C4D5E"
                            // becomes "00:1A:2B:3C:4D:5E".
                            if (i % 2 != 0 && i < (sMac.Length - 1)) { m_MacAddress = m_MacAddress + ":"; }
                        }
                        break;
                    }
                }
                ManagementScope managementScope = new ManagementScope();
                ObjectQuery objectQuery = new ObjectQuery("SELECT Capacity FROM Win32_PhysicalMemory");
                ManagementObjectSearcher managementObjectSearcher = new ManagementObjectSearcher(managementScope, objectQuery);
                ManagementObjectCollection managementObjectCollection = managementObjectSearcher.Get();
                UInt32 managementObjectCollectioncount = (UInt32)managementObjectCollection.Count;
                foreach (ManagementObject o in managementObjectCollection)
                {
                    // Each module's Capacity is in bytes and is divided by 1048576 with integer
                    // division before summing, so two 8589934592-byte modules give 8192 + 8192 =
                    // 16384 MB.
                    totalPhysicalMemory += ((Convert.ToInt64(o["Capacity"]) / 1048576));  //RAM Capacity in MB
                }
                m_Ram = totalPhysicalMemory.ToString("0");
                host = Dns.GetHostName();
                IPHostEntry ipe = Dns.GetHostEntry(host);
                IPAddress[] LocalIPs = ipe.AddressList;
                // The first address the DNS lookup returns for the host name is taken, whatever
                // its address family.
                m_IPAdress = LocalIPs[0].ToString();
                RegistryKey key = Registry.LocalMachine;
                key = key.OpenSubKey("HARDWARE\\DESCRIPTION\\System\\CentralProcessor\\0");
                // The name comes from the registry entry for processor 0 only.
                m_processer = key.GetValue("ProcessorNameString").ToString().Trim();

                ManagementObjectSearcher moSearch = new ManagementObjectSearcher("Select * FROM Win32_BIOS");
                foreach (ManagementObject mo in moSearch.Get())
                {
                    // If WMI returns several BIOS objects, the last one's serial is kept.
                    m_SerialNo = mo["SerialNumber"].ToString();
                }
            }
            catch (Exception exp)
            {
                MdiTrading.pLogger.WriteLine(LogType.Error, " Machine Info : " + exp.StackTrace);
            }
        }

    }
}
