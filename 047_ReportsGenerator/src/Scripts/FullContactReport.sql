-- Contacts with their address, phones, managers, custom fields and (encrypted) sensitive numbers. The caller adds
-- WHERE (on C) and ORDER BY.
select C.fldContactID, C.fldCompanyID, C.fldCompanyName, C.fldFirstName, C.fldLastName, C.fldAccountNumber, C.fldAddressLine1, C.fldAddressLine2,
    C.fldAddressLine3, C.fldCity, S.[State/Province] as StateProvince, C.fldZipCode, C.fldCountry, C.fldEmailAddress, C.fldWebAddress,
    C.fldMainPhone, C.fldWorkPhone, C.fldWorkExtension, C.fldHomePhone, C.fldFaxPhone, C.fldMobilePhone,
    ct.fldContactType, et.fldEntityType as fldEntityTypeDesc, pr.fldProfession, C.fldFYEnding, C.fldDOB, C.fldEDDNumber,
    C.fldCustom1, C.fldCustom2, C.fldCustom3, C.fldCustom4, C.fldCustom5, am.FullName as AccountManager, bm.FullName as BillingManager,
    CI.SensitiveInfo.value('(/SensitiveInfo/FEIN)[1]', 'nvarchar(max)') as fldFEIN,
    CI.SensitiveInfo.value('(/SensitiveInfo/SocialSecurityNum)[1]', 'nvarchar(max)') as fldSocialSecurityNum,
    CI.SensitiveInfo.value('(/SensitiveInfo/StateID)[1]', 'nvarchar(max)') as fldStateID,
    CI.SensitiveInfo.value('(/SensitiveInfo/StateBoardNumber)[1]', 'nvarchar(max)') as fldStateBoardNumber
from tblContacts C
left join valTblStates S on S.StateID = C.fldState
left join valTblContactTypes ct on ct.fldContactTypeID = C.fldContactTypeID
left join valTblEntityTypes et on et.fldEntityTypeID = C.fldEntityTypeID
left join valTblProfessions pr on pr.fldProfessionID = C.fldProfessionID
left join tblEmployees am on am.fldEmployeeID = C.fldAssignedEmpID
left join tblEmployees bm on bm.fldEmployeeID = C.fldBillingManagerID
left join ContactInformation CI on CI.ContactID = C.fldContactID
