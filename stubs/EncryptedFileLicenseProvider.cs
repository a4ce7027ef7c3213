// Stand-in for the ShortcutBar's licence provider. No licence file or key exists here, so it
// refuses every licence and the control runs in its own demo mode.
using System;
using System.ComponentModel;

namespace Talterex.WinForms.Common.Licensing
{
    public class EncryptedFileLicenseProvider : LicenseProvider
    {
        public override License GetLicense(LicenseContext context, Type type, object instance, bool allowExceptions)
        {
            if (allowExceptions)
                throw new LicenseException(type, instance, "No licence is installed for " + type.Name + ".");

            return null;
        }
    }
}
