/*
 * Turns an application invoice into a QuickBooks Online invoice and submits it. CreateInvoice maps
 * the invoice and, when IncludeExpense is set, appends extra lines for billable expenses, mileage,
 * an expense override, finance charges and a discount. It then sends the invoice through the
 * invoice service. In the Canada edition, read from the cached company settings, validation runs
 * twice: on the contact and invoice type before mapping, and on each line's tax code after all
 * lines exist. Failures come back inside a QBSyncResult rather than being thrown.
 */
using AutoMapper;
using Intuit.Ipp.Core;
using Intuit.Ipp.Data;
using Intuit.Ipp.DataService;
using Intuit.Ipp.Exception;
using Intuit.Ipp.QueryFilter;
using LinqLayer;
using Newtonsoft.Json;
using QuickBooksOnline.DTO;
using QuickBooksOnline.Helpers;
using Utility = QuickBooksOnline.Helpers.Utility;
using QuickBooksOnline.Models;
using QuickBooksOnline.Services.Implementations;
using QuickBooksOnline.Services.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace QuickBooksOnline.Controllers
{
    public class InvoiceController
    {
        private readonly IInvoiceService _invoiceService;

        public InvoiceController()
        {
            _invoiceService = new InvoiceService();
        }

        public QBSyncResult CreateInvoice(LinqLayer.Invoice invoice)
        {
            try
            {
                // Runs before mapping so a missing tax region or a wrong invoice type stops the
                // sync early. It also guarantees that TaxRegionID is non-null and non-zero before
                // SetCanadaTaxes casts it to int.
                ValidateCanadaFirms(invoice);

                Intuit.Ipp.Data.Invoice qboInvoice = Mapper.Map<Intuit.Ipp.Data.Invoice>(invoice);
                // Line is an array, so the mapped lines are copied into a list first and the extra
                // lines are added after them; the mapped lines keep their order at the front.
                if (invoice.IncludeExpense)
                {
                    List<Line> newLines = new List<Line>();
                    newLines.AddRange(qboInvoice.Line);
                    newLines.AddRange(CreateInvoiceExpenseLines(invoice));
                    qboInvoice.Line = newLines.ToArray();
                }

                // Runs after the extra lines are appended, so their tax codes are checked along
                // with the mapped ones.
                ValidateCanadaTaxRegions(invoice, qboInvoice);

                Intuit.Ipp.Data.Invoice result = _invoiceService.CreateInvoice(qboInvoice);

                // On success only the new Id and SyncToken are kept.
                return new QBSyncResult(result.Id, result.SyncToken);
            }
            catch (IdsException ee)
            {
                // SDK errors get a prefixed message from PrepareExceptions; the caller receives
                // the exception inside the result instead of a throw.
                return new QBSyncResult(new Exception(Utility.PrepareExceptions("Exception when creating an invoice : ", ee)));
            }
            catch (Exception e)
            {
                // Catches the validation exceptions thrown above and any other failure.
                return new QBSyncResult(e);
            }
        }

        /// <summary>
        /// Builds the extra lines in a fixed order. First come either the itemised billable expense
        /// and mileage lines or one override line, then a finance charge line, then a discount
        /// line. Every line except the discount gets its Canadian tax code through SetCanadaTaxes.
        /// The result is an empty list when none of these applies.
        /// </summary>
        private List<Line> CreateInvoiceExpenseLines(LinqLayer.Invoice inv)
        {
            var items = new List<Line>();
            // Any ExpenseOverride value other than 2 produces itemised lines. With 2, a single
            // override line is added only when ExpenseOverrideAmount is positive, so 2 with an
            // amount of 0 adds no expense lines at all.
            if (inv.ExpenseOverride != 2)
            {
                foreach (var expenseLineItem in inv.ExpenseItems)
                {
                    // Non-billable expenses are skipped entirely, as are non-billable mileage
                    // entries below.
                    if (expenseLineItem.Billable)
                    {
                        var line = new Line()
                        {
                            Description = expenseLineItem.Description,
                            DetailType = LineDetailTypeEnum.SalesItemLineDetail,
                            DetailTypeSpecified = true,
                            AnyIntuitObject = CreateExpenseItem(expenseLineItem),
                        };

                        if (inv.IncludeExpense)
                        {
                            // Markup is added on top of the amount: Amount 100 with MarkupAmount
                            // 15 gives a line of 115.
                            line.Amount = expenseLineItem.Amount + (decimal)expenseLineItem.MarkupAmount;
                            line.AmountSpecified = true;
                        }
                        else
                        {
                            // AmountSpecified is left unset on this path.
                            line.Amount = Decimal.Zero;
                        }

                        this.SetCanadaTaxes(line, expenseLineItem.IsTaxable, inv);
                        items.Add(line);
                    }
                }
                foreach (var mileageLineItem in inv.MileageItems)
                {
                    if (mileageLineItem.Billable)
                    {
                        // For MileageTotal 120 and CostPerMile 0.5 the description reads "120
                        // miles at $0.50/mile". The $ before the brace is literal text, and the
                        // cost is formatted with grouping separators and two decimals. Mileage
                        // lines use the default mileage item.
                        var line = new Line()
                        {
                            Description = $"{mileageLineItem.MileageTotal} miles at ${mileageLineItem.CostPerMile:#,##0.00}/mile",
                            DetailType = LineDetailTypeEnum.SalesItemLineDetail,
                            DetailTypeSpecified = true,
                            Amount = (decimal)mileageLineItem.Amount,
                            AmountSpecified = true,
                            AnyIntuitObject = CreateMileageItem(),
                        };

                        this.SetCanadaTaxes(line, mileageLineItem.IsTaxable, inv);
                        items.Add(line);
                    }
                }
            }
            else if (inv.ExpenseOverrideAmount > 0)
            {
                var line = new Line()
                {
                    Description = inv.ExpenseOverrideDesc,
                    DetailTypeSpecified = true,
                    DetailType = LineDetailTypeEnum.SalesItemLineDetail,
                    AnyIntuitObject = CreateExpenseItem()
                };
                if (inv.IncludeExpense)
                {
                    line.Amount = (decimal)inv.ExpenseOverrideAmount;
                    line.AmountSpecified = true;
                }
                else
                {
                    line.Amount = Decimal.Zero;
                }

                // The override line is always treated as taxable.
                this.SetCanadaTaxes(line, true, inv);
                items.Add(line);
            }

            // A positive finance charge becomes a line on the default late-fee item, and it is
            // always passed as non-taxable.
            if (inv.FinanceChargeAmount > 0)
            {
                var line = new Line()
                {
                    Description = inv.LateChargeDescription,
                    DetailType = LineDetailTypeEnum.SalesItemLineDetail,
                    DetailTypeSpecified = true,
                    Amount = (decimal)inv.FinanceChargeAmount,
                    AmountSpecified = true,
                    AnyIntuitObject = CreateLateFeeItem()
                };

                this.SetCanadaTaxes(line, false, inv);
                items.Add(line);
            }

            // Any non-zero discount adds a line, and its sign is dropped, so -25 and 25 both give
            // a discount of 25. The line's detail is not a SalesItemLineDetail, so no tax code is
            // set on it.
            if (inv.Discount != 0)
            {
                items.Add(CreateDiscountItem(inv));
            }

            return items;
        }

        /// <summary>
        /// Returns line detail that points at an expense item. With an expense line item, it looks
        /// up the expense code and uses that code's own QuickBooks item when the code has one.
        /// Called with no argument, it goes straight to the default expense item from the company's
        /// account settings JSON.
        /// </summary>
        private SalesItemLineDetail CreateExpenseItem(ExpenseLineItem expenseLineItem = null)
        {
            string Name;
            string Value;
            if (expenseLineItem != null)
            {
                ExpenseCodeManager expenseCodeMgt = new ExpenseCodeManager(false);
                ExpenseCode expenseCode = expenseCodeMgt.Get(expenseLineItem.ExpenseCodeID);

                // A null or empty QBOId falls back to the default expense item.
                if (!String.IsNullOrEmpty(expenseCode.QBOId))
                {
                    Name = expenseCode.Description;
                    Value = expenseCode.QBOId;
                }
                else
                {
                    var defaultExpenseSettings = JsonConvert.DeserializeObject<AccountSettingsDTO>(MyCompany.Cache.MyCompany2.QBOAccountSettings);
                    Name = defaultExpenseSettings.DefaultExpenseItem.Key;
                    Value = defaultExpenseSettings.DefaultExpenseItem.Value;
                }
            }
            else
            {
                var defaultExpenseSettings = JsonConvert.DeserializeObject<AccountSettingsDTO>(MyCompany.Cache.MyCompany2.QBOAccountSettings);
                Name = defaultExpenseSettings.DefaultExpenseItem.Key;
                Value = defaultExpenseSettings.DefaultExpenseItem.Value;
            }

            return CreateSalesItemLineDetail(Name, Value);
        }

        /// <summary>
        /// Like the other default lookups, each call deserializes the account settings JSON again.
        /// </summary>
        private SalesItemLineDetail CreateMileageItem()
        {
            var defaultMileage = JsonConvert.DeserializeObject<AccountSettingsDTO>(MyCompany.Cache.MyCompany2.QBOAccountSettings);
            return CreateSalesItemLineDetail(defaultMileage.DefaultMileageItem.Key, defaultMileage.DefaultMileageItem.Value);
        }

        private SalesItemLineDetail CreateLateFeeItem()
        {
            var defaultLateFeeSettings = JsonConvert.DeserializeObject<AccountSettingsDTO>(MyCompany.Cache.MyCompany2.QBOAccountSettings);
            return CreateSalesItemLineDetail(defaultLateFeeSettings.DefaultLateFeeItem.Key, defaultLateFeeSettings.DefaultLateFeeItem.Value);
        }

        /// <summary>
        /// The pair's Key becomes the item reference's display name and its Value becomes the
        /// referenced item's id.
        /// </summary>
        private SalesItemLineDetail CreateSalesItemLineDetail(string name, string value)
        {
            SalesItemLineDetail expenseItem = new SalesItemLineDetail();
            expenseItem.ItemRef = new ReferenceType()
            {
                name = name,
                Value = value,
            };

            return expenseItem;
        }

        private Line CreateDiscountItem(LinqLayer.Invoice inv)
        {
            // PercentBased false makes Amount a fixed sum rather than a percentage.
            var discountItem = new DiscountLineDetail()
            {
                PercentBased = false,
                PercentBasedSpecified = true,
            };
            return new Line()
            {
                Description = "Discount",
                DetailType = LineDetailTypeEnum.DiscountLineDetail,
                DetailTypeSpecified = true,
                AnyIntuitObject = discountItem,
                Amount = (decimal)Math.Abs(inv.Discount),
                AmountSpecified = true
            };
        }

        /// <summary>
        /// In the Canada edition, throws if any line carries a tax code reference whose value is
        /// null or empty.
        /// </summary>
        private void ValidateCanadaTaxRegions(LinqLayer.Invoice inv, Intuit.Ipp.Data.Invoice QBOinv)
        {
            if (MyCompany.Cache.MyCompany2.QBOCanadaEdition)
            {
                foreach (Line line in QBOinv.Line)
                {
                    // Lines with other detail types, such as the discount line, or with no
                    // TaxCodeRef make the null-conditional chain yield null, which is not true, so
                    // they pass. Only a reference that is present with an empty value fails.
                    if ((line.AnyIntuitObject as SalesItemLineDetail)?.TaxCodeRef?.Value.IsNullOrEmpty() == true)
                    {
                        throw new Exception("Invoice is using a tax region that is not syncd with QuickBooks Online");
                    }
                }

            }
        }

        private void ValidateCanadaFirms(LinqLayer.Invoice inv)
        {
            if (MyCompany.Cache.MyCompany2.QBOCanadaEdition)
            {
                // A TaxRegionID of null or 0 is rejected before the type is checked, so a contact
                // without a region reports that error even when the type is also wrong.
                if (inv.ContactObject.TaxRegionID == null || inv.ContactObject.TaxRegionID == 0)
                {
                    throw new Exception("Contact must be part of a tax region");
                }
                else if (inv.InvoiceTypeNew != InvoiceManager.InvoiceType.WorkCode)
                {
                    throw new Exception("Invoice type must be Work Code");
                }
            }
        }

        /// <summary>
        /// Acts only in the Canada edition. It sets the contact's tax region code when the line is
        /// taxable and the invoice doesn't exclude sales tax. Otherwise it sets the default
        /// non-taxable code from the account settings.
        /// </summary>
        private void SetCanadaTaxes(Line line, bool isTaxable, LinqLayer.Invoice inv)
        {
            if (MyCompany.Cache.MyCompany2.QBOCanadaEdition)
            {
                if (isTaxable && !inv.ExcludeSalesTax)
                {
                    var taxRegion = new TaxRegionManager((int)inv.ContactObject.TaxRegionID);
                    line.AnyIntuitObject.AsType<SalesItemLineDetail>().TaxCodeRef = new ReferenceType
                    {
                        Value = taxRegion.FirstOrDefault().QBOId
                    };
                }
                else
                {
                    var accountSettings = JsonConvert.DeserializeObject<AccountSettingsDTO>(MyCompany.Cache.MyCompany2.QBOAccountSettings);
                    line.AnyIntuitObject.AsType<SalesItemLineDetail>().TaxCodeRef = new ReferenceType
                    {
                        Value = accountSettings.DefaultNonTaxableItem.Value
                    };
                }
            }
        }

    }
}
