using System;
using System.IO;
using System.Linq;
using System.Net.NetworkInformation;
using Net.Solralin.Common.Registration;

namespace User
{
    // The licence behind Main.Registration. The key belongs to this machine's lock and is kept in a file of
    // the user's application data. The vendor's key algorithm is not part of this build: no key is made or
    // decoded here, so without a valid key (and there is none) IsRegistered() is false and the 100-record
    // trial applies.
    public class MachineRegistration : IRegistration
    {
        private static readonly string KeyFile = Path.Combine(
            Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "User", "registration.key");

        public string RegKey { get; set; }

        public bool IsRegistered()
        {
            string key = RetreiveKeyFromStorage();
            if (string.IsNullOrEmpty(key))
                return false;
            // a stored key cannot be checked without the vendor's algorithm
            return false;
        }

        public string[] GetAllNativeLocks()
        {
            return NetworkInterface.GetAllNetworkInterfaces()
                .Where(n => n.NetworkInterfaceType != NetworkInterfaceType.Loopback)
                .Select(n => n.GetPhysicalAddress().ToString())
                .Where(a => a.Length > 0)
                .ToArray();
        }

        public string GetNativeLock()
        {
            return GetAllNativeLocks().FirstOrDefault() ?? Environment.MachineName;
        }

        public string GetLock()
        {
            return GetNativeLock();
        }

        public string Decode(string text)
        {
            throw new NotSupportedException("The licence key algorithm is not part of this build.");
        }

        public string Encode(string text)
        {
            throw new NotSupportedException("The licence key algorithm is not part of this build.");
        }

        public int storeKey()
        {
            if (string.IsNullOrEmpty(RegKey))
                return 0;
            Directory.CreateDirectory(Path.GetDirectoryName(KeyFile));
            File.WriteAllText(KeyFile, RegKey);
            return 1;
        }

        public string RetreiveKeyFromStorage()
        {
            return File.Exists(KeyFile) ? File.ReadAllText(KeyFile).Trim() : null;
        }

        public string GenerateKey(string regLock)
        {
            throw new NotSupportedException("The licence key algorithm is not part of this build.");
        }
    }
}
