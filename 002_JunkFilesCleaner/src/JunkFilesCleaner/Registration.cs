/*
 * Checks and stores a registration in the LocalMachine registry under two keys: the second
 * product's key is tried first in IsRegistered and last in RegisteredTo, while Register writes
 * only the first. Each check reads a UserName and UserKey pair, rebuilds a 12-character key from
 * the name with one of two generators and compares it with the stored key upper-cased. Registry
 * errors of any kind are caught and reported as not registered or as an empty name.
 */
using System;
using System.Collections.Generic;
using Microsoft.Win32;
using Snippets.System.Utils;

namespace JunkFilesCleaner
{
    public class Registration
    {
        static string MIRARIO_RegCleaner_Registry_Key = @"SOFTWARE\Mirario\" + AppInfo.ProductName();

        static string MIRARIO_SystemOptimizer_Reg_Key = @"SOFTWARE\Mirario\System Optimizer";

        /// <summary>
        /// The 36 characters every generated key is drawn from, so generated keys contain only
        /// upper-case letters and digits.
        /// </summary>
        private static string STR = "ABCDEFGHIJKLMNOPQRSTUVWXYZ1234567890";

        private static int KeyLen = 12;

        /// <summary>
        /// First stretches or cuts the name to exactly 12 characters, then walks those characters
        /// keeping a running position that adds each character code plus 5 and wraps into STR; each
        /// output character is the STR character at that position.
        /// </summary>
        private static string GenerateKey(string userName)
        {
            string PartString = "";

            if (userName.Length == 12)
            {
                PartString = userName;
            }
            else if (userName.Length > 12)
            {
                PartString = userName.Remove(12);
            }
            else
            {
                // Short names repeat cyclically, so "abc" becomes "abcabcabcabc"; an empty name
                // makes userName[0] out of range and throws.
                int i = 0;
                while (PartString.Length != 12)
                {
                    PartString = PartString + userName[i];
                    i++;

                    if (i == userName.Length)
                        i = 0;
                }
            }
                        
            string NewKey = "";
            int Pos = 0;    
            for (int i = 0; i < KeyLen; i++)
            {
                // Pos carries over between iterations, so each key character depends on every
                // earlier name character, not just the current one.
                Pos += PartString[i] + 5;
                // This loop acts as a modulo by 36, keeping Pos in 0..35 before STR is indexed.
                while (Pos >= STR.Length)
                {
                    Pos -= STR.Length;
                }
                NewKey +=  STR[Pos];
            }
            return NewKey;
        }

        /// <summary>
        /// Same padding and folding as GenerateKey but with an offset of 11 instead of 5, so the
        /// same name yields a different key here.
        /// </summary>
        private static string GenerateKeySystemOptimizer(string userName)
        {
            string PartString = "";

            if (userName.Length == 12)
            {
                PartString = userName;
            }
            else if (userName.Length > 12)
            {
                PartString = userName.Remove(12);
            }
            else
            {
                int i = 0;
                while (PartString.Length != 12)
                {
                    PartString = PartString + userName[i];
                    i++;

                    if (i == userName.Length)
                        i = 0;
                }
            }

            string NewKey = "";
            int Pos = 0;
            for (int i = 0; i < KeyLen; i++)
            {
                Pos += PartString[i] + 11;
                while (Pos >= STR.Length)
                {
                    Pos -= STR.Length;
                }
                NewKey += STR[Pos];
            }
            return NewKey;
        }


        public static bool IsRegistered()
        {
            // The second product's registration is enough on its own.
            if (IsRegisteredSystemOptimzier()) return true;

            try
            {
                RegistryKey LM = Registry.LocalMachine;        //open local machine registry
                RegistryKey Key = LM.OpenSubKey(MIRARIO_RegCleaner_Registry_Key);

                if (Key == null) return false;

                // GetValue returns null for a missing value, so ToString throws and the catch
                // turns a half-written key into false.
                string UserName = Key.GetValue("UserName").ToString();
                string UserKey = Key.GetValue("UserKey").ToString();

                string GenKey = GenerateKey(UserName);
                
                // Only the stored key is upper-cased; the generated key is already upper case, so
                // the case the user typed does not matter.
                if (UserKey.ToUpper() == GenKey)
                {
                    return true;
                }

                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }

        private static bool IsRegisteredSystemOptimzier()
        {
            try
            {
                RegistryKey LM = Registry.LocalMachine;        //open local machine registry
                RegistryKey Key = LM.OpenSubKey(MIRARIO_SystemOptimizer_Reg_Key);

                if (Key == null) return false;

                string UserName = Key.GetValue("UserName").ToString();
                string UserKey = Key.GetValue("UserKey").ToString();

                string GenKey = GenerateKeySystemOptimizer(UserName);

                if (UserKey.ToUpper() == GenKey)
                {
                    return true;
                }

                return false;
            }
            catch (Exception)
            {
                return false;
            }
        }
        
        public static bool IsKeyValid(string username, string key)
        {
            string GenKey = GenerateKey(username);
            // There is no try here, so an empty username throws to the caller instead of returning
            // false.
            if (GenKey == key.ToUpper()) return true;
            return false;
        }

        /// <summary>
        /// Returns username in which the app registered to
        /// </summary>
        public static string RegisteredTo()
        {
            string Name = "";
            
            try
            {
                RegistryKey LM = Registry.LocalMachine;        //open local machine registry
                RegistryKey Key = LM.OpenSubKey(MIRARIO_RegCleaner_Registry_Key);

                if (Key == null)
                {
                    Name = "";
                }
                else
                {
                    Name = Key.GetValue("UserName").ToString();
                }
            }
            catch (Exception)
            {
                Name = "";
            }

            // An empty name, whether from a missing key or an error, falls back to the second
            // product's registration.
            if (Name == "")
            {
                Name = RegisteredToSystemOptimzier();
            }

            return Name;
        }

        private static string RegisteredToSystemOptimzier()
        {
            try
            {
                RegistryKey LM = Registry.LocalMachine;        //open local machine registry
                RegistryKey Key = LM.OpenSubKey(MIRARIO_SystemOptimizer_Reg_Key);
                
                if (Key == null) return "";
                
                return Key.GetValue("UserName").ToString();
            }
            catch (Exception)
            {
                return "";
            }
        }

        /// <summary>
        /// Registers the application on the local machine
        /// </summary>
        public static void Register(string name, string key)
        {
            try
            {
                RegistryKey LM = Registry.LocalMachine;       
                // CreateSubKey opens the key or creates it; writing under LocalMachine usually
                // needs administrator rights, and any failure is swallowed so the caller gets no
                // signal.
                RegistryKey Key = LM.CreateSubKey(MIRARIO_RegCleaner_Registry_Key);

                Key.SetValue("UserName", name);
                Key.SetValue("UserKey", key);
            }
            catch (Exception)
            {
            }
        }
    }
}
