-- Unbilled time from #1 to #2 totalled by #0 (Work Code, Work Code Group, Staff or Project); #4 adds the
-- contact column, #3 the caller's filters. The caller adds GROUP BY and ORDER BY.
select {4} GroupID, '{0}' as GroupType, max(GroupLabel) as GroupLabel, min(GroupLabel) as GroupSort,
    sum(Hours) as Hours, sum(Amount) as Amount
from (
    select c.fldContactID,
        case '{0}' when 'Work Code' then tc.fldTimeCardWorkCodeID when 'Work Code Group' then wd.fldWorkCodeGroupID
                   when 'Staff' then tc.fldTimeCardEmployeeID else isnull(p.fldProjectDescriptionID, 0) end as GroupID,
        case '{0}' when 'Work Code' then wd.fldWorkCodeDesc when 'Work Code Group' then isnull(wg.fldWorkCodeGroupDescription, '(No Group)')
                   when 'Staff' then e.FullName else isnull(pd.ProjectDesc, '(No Project)') end as GroupLabel,
        isnull(tc.fldTimeCardBillableTime, 0) as Hours,
        isnull(tc.fldTimeCardBillableTime, 0) * isnull(tc.fldTimeCardBillableRate, 0) + isnull(tc.fldTimeCardMarkUpDollars, 0) as Amount
    from tblTimeCard tc
    inner join tblContacts c on c.fldContactID = tc.fldTimeCardContactID
    inner join tblContacts bc on bc.fldContactID = isnull(c.fldBillingContactID, c.fldContactID)
    left join valTblWorkCodes wd on wd.fldWorkCodeID = tc.fldTimeCardWorkCodeID
    left join valTblWorkCodeGroups wg on wg.fldWorkCodeGroupID = wd.fldWorkCodeGroupID
    left join tblEmployees e on e.fldEmployeeID = tc.fldTimeCardEmployeeID
    left join tblProject p on p.fldProjectID = tc.fldTimeCardProjectID
    left join (select fldProjectDescriptionID as DescriptionID, fldProjectDesc as ProjectDesc from valTblProjectDescriptions) pd on pd.DescriptionID = p.fldProjectDescriptionID
    where isnull(tc.fldTimeCardInvoiceCodeID, 1) = 1 and tc.fldTimeCardBillable = 1 and tc.fldTimeCardDate between '{1}' and '{2}' {3}
) x
