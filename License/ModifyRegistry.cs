using System;
using Microsoft.Win32;

namespace License
{
    /// <summary>
    /// A utility class to manage modification to the registry
    /// </summary>
    public class ModifyRegistry
    {
        private String subKey = "SOFTWARE\\DalvotecWeb\\";
        private RegistryKey baseRegistryKey = Registry.LocalMachine;

        /// <summary>
        /// A property to set ShowError.
        /// The default value is false.
        /// </summary>
        private bool showError = false;
        public bool ShowError
        {
            get { return showError; }
            set { showError = value; }
        }

        /// <summary>
        /// A property to set the SubKey value
        /// (Default value is "SOFTWARE\\DalvotecWeb\\")
        /// </summary>
        public String SubKey
        {
            get { return subKey; }
            set { subKey = value; }
        }

        /// <summary>
        /// A property to set the BaseRegistryKey value.
        /// (Default value is Registry.LocalMachine)
        /// </summary>
        public RegistryKey BaseRegistryKey
        {
            get { return baseRegistryKey; }
            set { baseRegistryKey = value; }
        }

        public string Read(string KeyName)
        {
            // Opening the registry key
            RegistryKey rk = baseRegistryKey;
            // Open a subKey as read-only
            RegistryKey sk1 = rk.OpenSubKey(subKey);
            // If the RegistrySubKey doesn't exist -> (null)
            if (sk1 == null)
            {
                return null;
            }
            else
            {
                try
                {
                    // If the RegistryKey exists I get its value
                    // or null is returned.
                    return (string)sk1.GetValue(KeyName.ToUpper());
                }
                catch (Exception e)
                {
                    return null;
                }
            }
        }	


        /// <summary>
        /// To write into a registry key.
        /// Suppose, the specified Key or SubKey doesn't exist,
        /// it will be newly created
        /// </summary>
        /// <param name="KeyName">Key Name</param>
        /// <param name="Value">Value to be writtern</param>
        public bool Write(string KeyName, object Value)
        {
            try
            {
                //You have to setup the Value and the Key
                RegistryKey rk = baseRegistryKey;
                // I have to use CreateSubKey 
                // (create or open it if already exits), 
                // 'cause OpenSubKey open a subKey as read-only
                RegistryKey sk1 = rk.CreateSubKey(subKey);
                // Save the value
                sk1.SetValue(KeyName.ToUpper(), Value);

                return true;
            }
            catch (Exception e)
            {
                return false;
            }
        }

        public bool TestWrite(string KeyName, object Value)
        {
            try
            {
                //You have to setup the Value and the Key
                RegistryKey rk = baseRegistryKey;
                // I have to use CreateSubKey 
                // (create or open it if already exits), 
                // 'cause OpenSubKey open a subKey as read-only
                RegistryKey sk1 = rk.CreateSubKey(subKey);
                // Save the value
                sk1.SetValue(KeyName.ToUpper(), Value);

                return true;
            }
            catch (Exception e)
            {
                return false;
            }
        }


        /// <summary>
        /// To delete a sub key and any child
        /// </summary>
        /// <param name="KeyName">Key value</param>
        public bool DeleteKey(string KeyName)
        {
            try
            {
                RegistryKey rk = baseRegistryKey;
                // I have to use CreateSubKey 
                // (create or open it if already exits), 
                // 'cause OpenSubKey open a subKey as read-only
                RegistryKey sk1 = rk.CreateSubKey(subKey);
                // If the RegistrySubKey doesn't exists -> (true)
                if (sk1 == null)
                    return true;
                else
                    sk1.DeleteValue(KeyName);

                return true;
            }
            catch (Exception e)
            {
                return false;
            }
        }

        /// <summary>
        /// To delete the whole subKey tree
        /// </summary>
        /// <returns>If succeded or not</returns>
        public bool DeleteSubKeyTree()
        {
            try
            {
                RegistryKey rk = baseRegistryKey;
                RegistryKey sk1 = rk.OpenSubKey(subKey);
                // If the RegistryKey exists, I delete it
                if (sk1 != null)
                    rk.DeleteSubKeyTree(subKey);

                return true;
            }
            catch (Exception e)
            {
                return false;
            }
        }

        /// <summary>
        /// Retrive the count of subkeys at the current key.
        /// </summary>
        public int SubKeyCount()
        {
            try
            {
                RegistryKey rk = baseRegistryKey;
                RegistryKey sk1 = rk.OpenSubKey(subKey);
                // If the RegistryKey exists...
                if (sk1 != null)
                    return sk1.SubKeyCount;
                else
                    return 0;
            }
            catch (Exception e)
            {
                return 0;
            }
        }

        /// <summary>
        /// Retrieve the count of values in the key.
        /// </summary>
        public int ValueCount()
        {
            try
            {
                RegistryKey rk = baseRegistryKey;
                RegistryKey sk1 = rk.OpenSubKey(subKey);
                // If the RegistryKey exists...
                if (sk1 != null)
                    return sk1.ValueCount;
                else
                    return 0;
            }
            catch (Exception e)
            {
                return 0;
            }
        }
    }

}
