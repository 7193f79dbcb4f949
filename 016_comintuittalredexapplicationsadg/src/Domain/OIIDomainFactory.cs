/*
 * Builds request objects for the gateway, setting only the fields a call needs and leaving every
 * other property at its default. The four-argument CreateUser reuses the two-argument one and then
 * adds a single full name. CreateChallengeQuestionAnswers wraps one pair in a one-element array.
 * No method checks its arguments, so null or empty strings go straight into the objects.
 */
using System;
using com.intuit.talredex.applications.adg.OIIGateway.Interface;
using com.intuit.talredex.applications.adg.OIIGateway.OIIDomain;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    public class OIIDomainFactory
    {
        public static OIIUser CreateUser(String userName, String password)
        {
            OIIUser user = new OIIUser();

            user.UserName = userName;
            user.Password = password;

            return user;
        }

        public static OIIUser CreateUser(String userName, String password, String firstName, String lastName)
        {
            // Starts from the two-argument overload so that user name and password are set the
            // same way in both overloads.
            OIIUser user = CreateUser(userName, password);

            // Replaces any existing FullNames with a one-element array; salutation, middle name
            // and suffix stay null.
            user.FullNames = new OIIFullName[1];
            user.FullNames[0] = new OIIFullName();

            user.FullNames[0].FirstName = firstName;
            user.FullNames[0].LastName = lastName;

            return user;
        }

        public static OIIEmail CreateEmail(String emailAddress, bool primary)
        {
            OIIEmail email = new OIIEmail();

            email.Address = emailAddress;
            email.Primary = primary;

            return email;
        }

        public static OIIChallengeQuestionAnswer[] CreateChallengeQuestionAnswers(string question, string answer)
        {
            OIIChallengeQuestionAnswer challengeQuestionAnswer = new OIIChallengeQuestionAnswer();

            challengeQuestionAnswer.Question = question;
            challengeQuestionAnswer.Answer = answer;

            // The array always holds exactly one entry; for example, ("q", "a") yields [
            // {Question="q", Answer="a"} ].
            OIIChallengeQuestionAnswer[] challengeQuestionAnswers = new OIIChallengeQuestionAnswer[1];
            challengeQuestionAnswers[0] = challengeQuestionAnswer;
            return challengeQuestionAnswers;
        }

        public static OIIForgotPasswordUser CreateForgotPasswordUser(String userName, String newPassword)
        {
            OIIForgotPasswordUser user = new OIIForgotPasswordUser();

            user.UserName = userName;
            user.NewPassword = newPassword;

            return user;
        }
        

        public static OIILogin CreateLogin(String userName, String password, String namespaceId)
        {
            OIILogin login = new OIILogin();

            login.UserName = userName;
            login.Password = password;
            // NamespaceId is sent along with the credentials, and OIILogin serializes it as
            // "namespaceId".
            login.NamespaceId = namespaceId;

            return login;
        }
    }
}
