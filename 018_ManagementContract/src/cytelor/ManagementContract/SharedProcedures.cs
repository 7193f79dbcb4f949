/*
 * Reserves HTTP URLs on port 9011 by writing netsh commands into a batch file, running it with the
 * runas verb and deleting it afterwards. The reservation grants access to localSystem,
 * Administrators and, unless the IsEqualDomainSid check matches, the current user, for the TempURI
 * and ManagementService paths.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Security.Principal;

namespace cytelor.ManagementContract
{
    public static class SharedProcedures
    {
        /// <summary>
        /// Set before any work, so a failed attempt is not retried within the same process.
        /// </summary>
        static bool alreadyAttempted = false;


        public static void AddCurrentUserToACLList()
        {
            if(alreadyAttempted)
                return;

            alreadyAttempted=true;
            string unpublish = @"netsh http delete urlacl url=http://+:9011/{0}";
            string publish = @"netsh http add urlacl url=http://+:9011/{0} D:{1}";

            string SDDLBase = "(A;;GA;;;{0})";

            NTAccount currentUser = new NTAccount(Environment.UserName);

            List<SecurityIdentifier> Identities = new List<SecurityIdentifier>();

            var localSystem = new SecurityIdentifier("S-1-5-18");
            var Administrators = new SecurityIdentifier("S-1-5-32-544");
            var user =(SecurityIdentifier) currentUser.Translate(typeof(SecurityIdentifier));


            Identities.Add(localSystem);
            Identities.Add(Administrators);
            if(!user.IsEqualDomainSid(localSystem))
                Identities.Add(user);



            // Two identities give "(A;;GA;;;S-1-5-18)(A;;GA;;;S-1-5-32-544)", and the publish
            // command prefixes it with "D:".
            var sddl = string.Join("", Identities.Select(x=> Fill(SDDLBase,x.Value)));

            string batFile = @"AddHTTPACL.bat";

            // Relative path, so the batch file lands in the working directory and FileMode.Create
            // overwrites any earlier copy.
            using(FileStream fs = new FileStream(batFile, FileMode.Create))
            using(StreamWriter sw = new StreamWriter(fs))
            {
                // Each reservation is deleted before it is added again.
                sw.WriteLine(Fill(unpublish, "TempURI"));
                sw.WriteLine(Fill(unpublish, "ManagementService"));

                sw.WriteLine(Fill(publish, "TempURI", sddl));
                sw.WriteLine(Fill(publish, "ManagementService", sddl));
            }

            var startInfo = new ProcessStartInfo(batFile);
            startInfo.CreateNoWindow=true;
            startInfo.Verb = "runas";

            try
            {
                // Any exception from starting or waiting, such as a refused elevation, is
                // swallowed; finally still removes the file.
                using(Process p = Process.Start(startInfo))
                {
                    p.WaitForExit();
                }
            }
            catch(Exception)
            {

            }
            finally
            {
                File.Delete(batFile);
            }
        }

        /// <summary>
        /// Plain string.Format, so braces in s must be valid placeholders or a FormatException is
        /// thrown.
        /// </summary>
        public static string Fill(this string s, params string[]args)=>string.Format(s,args);
    }
}
