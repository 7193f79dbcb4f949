/*
 * Reads, creates, updates and deletes time cards, and translates contact identifiers between the
 * models and the database. The models carry a contact external identifier, while the stored rows
 * carry the internal contact ID. SetInternalIdsForTimeCard converts external to internal before
 * writing, and the two IncludeAdditionalProperties methods fill the external identifier back in
 * after reading. GetTimeCards, UpdateTimeCard, CreateTimeCard and DeleteTimeCard each open and
 * dispose their own repository. The two FromRepository methods use a repository the caller passes
 * in. The constructor configures the optimization profile before any query passes it along.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Nancy;
using OTAPI.Module.Security.Extensions;
using AlneBex.DAL.Optimizations;
using AlneBex.DAL.Repositories;
using AlneBex.DAL.Repositories.DbContext;
using AlneBex.ServiceModel.Relay.Models.OTAPIModels.TimeCard;
using AutoMapper;
using AlneBex.Client.OData;
using LinqLayer;

namespace OTAPI.Module.Services.TimeCard
{
    /// <summary>
    ///Time Cards Service class
    /// </summary>
    public class TimeCardsService : ITimeCardService
    {
        private readonly IMappingEngine _mapper;
        /// <summary>
        /// Factories rather than instances, so each operation gets its own repository or database
        /// context and disposes it in a using block.
        /// </summary>
        private readonly Func<ITimeCardRepository> _timeCardRepositoryFactory;
        private readonly Func<IDbContext> _dbFactory;

        /// <summary>
        /// The same profile object is configured in the constructor and later passed to the queries
        /// in GetTimeCards and GetDeltaTimeCardsFromRepository.
        /// </summary>
        private IOptimizationProfile _optimization;

        public TimeCardsService(IMappingEngine mapper, Func<ITimeCardRepository> timeCardRepositoryFactory,
            Func<IDbContext> dbFactory, IOptimizationProfile optimization)
        {
            _mapper = mapper;
            _timeCardRepositoryFactory = timeCardRepositoryFactory;
            _dbFactory = dbFactory;
            _optimization = optimization;

            // Registers these tblTimeCard columns with the profile, so a column that the list
            // queries must handle may also need adding here.
            _optimization.Optimize<tblTimeCard>(
                x => x.fldTimeCardID,
                x => x.fldTimeCardContactID,
                x => x.fldTimeCardEmployeeID,
                x => x.fldTimeCardProjectID,
                x => x.fldProjectStatusID,
                x => x.fldTimeCardWorkCodeID,
                x => x.fldTimeCardDate,
                x => x.fldTimeCardStartTime,
                x => x.fldTimeCardEndTime,
                x => x.fldTimeCardTotalTime,
                x => x.fldTimeCardBillableTime,
                x => x.fldTimeCardBillableRate,
                x => x.fldTimeCardBillable,
                x => x.fldTimeCardInvoiced,
                x => x.fldTimeCardNote,
                x => x.fldModifiedDate,
                x => x.fldCreatedDate
            );
        }

        /// <summary>
        /// Gets the time cards based on the Nancy Context
        /// </summary>
        /// <param name="context"></param>
        /// <returns></returns>
        public IList<TimeCardModel> GetTimeCards(NancyContext context)
        {
            using (var timeCardRepository = _timeCardRepositoryFactory())
            {
                // Keeps only time cards whose contact is current and belongs to the caller's
                // company, then applies the request's query through ApplyQuery before mapping the
                // rows to models.
                var result = _mapper.Map<List<TimeCardModel>>(timeCardRepository.Get(
                    x => x.tblTimeCards.Where(y =>
                        x.tblContacts.Any(z => z.fldContactID.Equals(y.fldTimeCardContactID) && z.fldCurrent
                        && z.fldCompanyID.Equals(context.CurrentUser.GetCompanyId()))), query => query.ApplyQuery(context), _optimization));
                // A null mapping result is passed back as null, so contact external identifiers
                // are filled in only for a real list.
                if (result == null) { return null; }
                return IncludeAdditionalPropertiesForTimeCards(result);
            }
        }

        /// <summary>
        /// Updates the time card.
        /// </summary>
        /// <param name="timeCardId">The time card identifier.</param>
        /// <param name="timeCardDetails">The time card details.</param>
        /// <exception cref="System.ArgumentException"></exception>
        public void UpdateTimeCard(int timeCardId, TimeCardModel timeCardDetails)
        {
            using (var timeCardRepository = _timeCardRepositoryFactory())
            {
                // Looks up the row by internal ID; a missing row is reported as an
                // ArgumentException rather than creating anything.
                var timeCard = GetTimeCardFromRepository(timeCardRepository, timeCardId);
                if (timeCard == null) { throw new ArgumentException(string.Format("Error updating time card. Time card Id {0} is not found.", timeCardId)); }

                // Must run before the mapping below so the entity receives the internal contact
                // ID. If no contact has the given external identifier, ContactId becomes the
                // default value from FirstOrDefault.
                timeCardDetails = SetInternalIdsForTimeCard(timeCardDetails);

                _mapper.Map(timeCardDetails, timeCard);
                // ModifiedDate must be set on incoming details, since its Value is read here and
                // stored on the entity.
                timeCard._otApiModifedDate = timeCardDetails.ModifiedDate.Value;
                timeCardRepository.Save(timeCard);
            }
        }

        /// <summary>
        /// Creates the time card.
        /// </summary>
        /// <param name="timeCardDetails">The time card details.</param>
        /// <returns></returns>
        public TimeCardModel CreateTimeCard(TimeCardModel timeCardDetails)
        {
            using (var timeCardRepository = _timeCardRepositoryFactory())
            {
                timeCardDetails = SetInternalIdsForTimeCard(timeCardDetails);

                // The new entity comes from the repository, is filled from the model, and gets the
                // model's created date. It is then saved with the parameterless Save, unlike the
                // update path.
                var timeCard = timeCardRepository.Create();
                _mapper.Map(timeCardDetails, timeCard);
                timeCard._otApiCreatedDate = timeCardDetails.CreatedDate;
                timeCardRepository.Save();

                // The saved entity is mapped back to a fresh model, and the contact external
                // identifier and FileAs are added to it.
                return IncludeAdditionalPropertiesForTimeCard(_mapper.Map<TimeCardModel>(timeCard));
            }
        }

        /// <summary>
        /// Deletes the time card.
        /// </summary>
        /// <param name="timeCardId">The time card identifier.</param>
        /// <exception cref="System.ArgumentException"></exception>
        public void DeleteTimeCard(int timeCardId)
        {
            using (var timeCardRepository = _timeCardRepositoryFactory())
            {
                var timeCard = GetTimeCardFromRepository(timeCardRepository, timeCardId);
                if (timeCard == null) { throw new ArgumentException(string.Format("Error deleting time card. Time card with Id {0} is not found.", timeCardId)); }

                // Deletion only happens after the lookup above succeeds; an unknown ID throws
                // instead.
                timeCardRepository.Delete(timeCard);
            }
        }

        /// <summary>
        /// Gets the time card from time card repository.
        /// </summary>
        /// <param name="timeCardRepository">The time card repository.</param>
        /// <param name="timeCardId">The time card identifier.</param>
        /// <returns></returns>
        public LinqLayer.TimeCard GetTimeCardFromRepository(ITimeCardRepository timeCardRepository, int timeCardId)
        {
            // Returns null when no row has this ID, which UpdateTimeCard and DeleteTimeCard turn
            // into an ArgumentException.
            return timeCardRepository.Get(x => x.tblTimeCards.Where(y => y.fldTimeCardID == timeCardId)).FirstOrDefault();
        }

        /// <summary>
        /// Includes the additional properties for time cards.
        /// </summary>
        /// <param name="timeCards">The time cards.</param>
        /// <returns></returns>
        private IList<TimeCardModel> IncludeAdditionalPropertiesForTimeCards(IList<TimeCardModel> timeCards)
        {
            using (var dbContext = _dbFactory())
            {
                // Each card in the loop filters this contact set by its ContactId. A card with no
                // matching contact gets the default value from FirstOrDefault. The list is changed
                // in place and the same instance is returned.
                var contacts = dbContext.Get(x => x.tblContacts).AsQueryable();
                foreach (var timeCard in timeCards)
                {
                    timeCard.ContactExtId = contacts.Where(x => x.fldContactID == timeCard.ContactId).Select(x => x.fldExternalIdentifier).FirstOrDefault();
                }

                return timeCards;
            }
        }

        /// <summary>
        /// Includes the additional properties for time card.
        /// </summary>
        /// <param name="timeCard">The time card.</param>
        /// <returns></returns>
        public TimeCardModel IncludeAdditionalPropertiesForTimeCard(TimeCardModel timeCard)
        {
            using (var dbContext = _dbFactory())
            {
                // Unlike the list version, this also sets FileAs from the contact's company name.
                // If the contact is not found, the model is returned unchanged.
                var contact = dbContext.Get(x => x.tblContacts.Where(y => y.fldContactID == timeCard.ContactId)).FirstOrDefault();
                if (contact == null) { return timeCard; }
                timeCard.ContactExtId = contact.fldExternalIdentifier;
                timeCard.FileAs = contact.fldCompanyName;
                return timeCard;
            }
        }

        /// <summary>
        /// Sets the internal ids for time card.
        /// </summary>
        /// <param name="timeCardDetails">The time card details.</param>
        /// <returns></returns>
        private TimeCardModel SetInternalIdsForTimeCard(TimeCardModel timeCardDetails)
        {
            using (var dbContext = _dbFactory())
            {
                // The reverse of the lookups above: finds the contact whose external identifier
                // matches the model and stores its internal ID on the model.
                timeCardDetails.ContactId = dbContext.Get(x => x.tblContacts.Where(y => y.fldExternalIdentifier == timeCardDetails.ContactExtId).Select(y => y.fldContactID)).FirstOrDefault();

                return timeCardDetails;
            }
        }

        /// <summary>
        /// Gets the delta time cards from repository.
        /// </summary>
        /// <param name="timeCardRepository">The time card repository.</param>
        /// <param name="deltaBeginDelta">The delta begin delta.</param>
        /// <param name="deltaEndDate">The delta end date.</param>
        /// <param name="companyId">The company identifier.</param>
        /// <returns></returns>
        public IList<LinqLayer.TimeCard> GetDeltaTimeCardsFromRepository(ITimeCardRepository timeCardRepository,
            DateTime deltaBeginDelta, DateTime deltaEndDate, int companyId)
        {
            // Returns cards whose modified date or created date falls inside the inclusive window,
            // so a card created before the window but modified inside it is included. Cards are
            // limited to current contacts of companyId, and null is passed in place of a request
            // query.
            return timeCardRepository.Get(x => x.tblTimeCards.Where(y => (y.fldModifiedDate >= deltaBeginDelta && y.fldModifiedDate <= deltaEndDate)
            || (y.fldCreatedDate >= deltaBeginDelta && y.fldCreatedDate <= deltaEndDate))
            .Where(y => x.tblContacts.Any(z => z.fldContactID.Equals(y.fldTimeCardContactID) && z.fldCurrent
                        && z.fldCompanyID.Equals(companyId))), null, _optimization);
        }
    }
}
