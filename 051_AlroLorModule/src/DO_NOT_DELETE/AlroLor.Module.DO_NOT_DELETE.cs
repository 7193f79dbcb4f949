using System;
using Common.Logging;
using AlroLor.Module.Models;
using Microsoft.Exchange.WebServices.Auth.Validation;
using Microsoft.IdentityModel;
using Microsoft.IdentityModel.Claims;
using Microsoft.IdentityModel.S2S.Protocols.OAuth2;

namespace AlroLor.Module.DO_NOT_DELETE
{
    /// <summary>
    /// Never called. It exists so the post-build step copies the listed assemblies beside the
    /// module.
    /// </summary>
    public class DummyClass_DO_NOT_DELETE
    {
        private void DummyFunctionToMakeSureReferencesGetCopiedProperly_DO_NOT_DELETE_THIS_CODE()
        {
            //This is a dummy function used to ensure that the Post-Build task correctly copies the missing references of
            //the project during the loading up of the program at runtime.
            //
            //Simply put, we first need to ensure that the correct assemblies are referenced, which we do in the reference
            //editor of the solution. However, additional assemblies are still needed because the loading up of the .exe
            //that will compile all the scripts (ie. the 'OMX_Module.dll' file) doesn't actually load in the actual .dll
            //file, but instead loads up *another* temporary .dll that must be in the right place in the 'OndemandExchange'
            //folder. Since we can't modify this behaviour since the file is determined at runtime once someone clicks on
            //the 'Compile Module' button, we simply ensure that everything during clean building and rebuilding is moved
            //in so that everything works.

            //Yeah, references are a pain.

            Action<Type> blackHole = _ => { };

            //Microsoft.Exchange.WebServices.Data                   (ALREADY REFERENCED)
            //Microsoft.Exchange.WebServices                        (ALREADY REFERENCED)
            //Microsoft.Exchange.WebServices.Auth

            //Microsoft.Exchange.WebServices.Auth.Validation.AuthToken
            blackHole(typeof (AuthToken));

            //Microsoft.IdentityModel                               (COPIED MANUALLY FOR NOW)
            //Microsoft.IdentityModel.Claims                        (ALREADY REFERENCED)
            //Microsoft.IdentityModel.Extensions                    (ALREADY REFERENCED)
            //Microsoft.IdentityModel.S2S

            //Microsoft.IdentityModel.S2S.Protocols.OAuth2.OAuth2AccessTokenRequest
            blackHole(typeof (OAuth2AccessTokenRequest));

            //Microsoft.IdentityModel.Clients.ActiveDirectory       (ALREADY REFERENCED)

            //Microsoft.IdentityModel.KeyGenerator
            blackHole(typeof (KeyGenerator));
        }
    }
}
