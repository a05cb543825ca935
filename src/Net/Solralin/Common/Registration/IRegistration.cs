/*
 * Declares the contract for registration, covering locks, a settable registration key, text
 * encoding and decoding, and key storage, with no behavior of its own.
 */
namespace Net.Solralin.Common.Registration
{
    public interface IRegistration
    {
        bool IsRegistered();
        string RegKey { get; set; }
        string[] GetAllNativeLocks();
        string GetNativeLock();
        string GetLock();
        string Decode(string text);
        string Encode(string text);
        int storeKey();
        string RetreiveKeyFromStorage();
        /// <summary>
        /// Takes a lock string, so a value from GetLock or GetNativeLock can be passed in.
        /// </summary>
        string GenerateKey(string regLock);

    }

}
