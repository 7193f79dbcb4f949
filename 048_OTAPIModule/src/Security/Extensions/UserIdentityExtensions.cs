/*
 * Extension methods that read the signed-in user's fields from a Nancy identity by casting it to
 * UserEntity, plus one that builds a UserEntity straight from the request's JWT header. The
 * getters throw when the identity is not a UserEntity, so they can only be used once
 * authentication has set one on the context.
 */
using System;
using Nancy;
using Nancy.Security;
using OTAPI.Module.Authenticate;
using OTAPI.Module.Authenticate.Entity;

namespace OTAPI.Module.Security.Extensions
{
    static class UserIdentityExtensions
    {
        public static int GetUserId(this IUserIdentity user)
        {
            return CurrentUser(user).UserId;
        }

        public static int GetCompanyId(this IUserIdentity user)
        {
            return CurrentUser(user).CompanyId;
        }

        public static string GetAccountNumber(this IUserIdentity user)
        {
            return CurrentUser(user).AccountNumber;
        }

        public static Guid GetTokenKey(this IUserIdentity user)
        {
            return CurrentUser(user).TokenKey;
        }

        public static string GetLoginEmail(this IUserIdentity user)
        {
            return CurrentUser(user).LoginEmail;
        }

        public static string GetLoginPassword(this IUserIdentity user)
        {
            return CurrentUser(user).Password;
        }

        public static UserEntity GetUserIdentityFromJWT(this NancyContext context)
        {
            var token = JwtBearerAuthentication.FetchFromHeader(context);
            // This reads the header on each call and does not depend on ctx.CurrentUser having
            // been set.
            var userEntity = JwtBearerAuthentication.GetUserIdentity(token);

            return userEntity;
        }

        private static UserEntity CurrentUser(IUserIdentity user)
        {
            var userEntity = user as UserEntity;
            // A null identity also fails the cast and lands here, so callers get this exception
            // rather than a NullReferenceException.
            if (userEntity == null)
            {
                throw new Exception("OTAPI Module context claims for current user hasn't been validated");
            }
            return userEntity;
        }
    }
}
