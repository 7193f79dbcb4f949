-- Schema of the tax program's local database (044): the tables the Entities, GenericDbContext
-- and AppointmentDbContext classes map, the two e-file views, and the lookup rows the data access
-- service reads at start-up. Run by SqliteDB on a new file; user_version is the schema version.

CREATE TABLE benefit (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL);

CREATE TABLE Client (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Clientid nvarchar, Datafile nvarchar, Clientname nvarchar,
    Returntype nvarchar, Telephone nvarchar, Email nvarchar, Datemod nvarchar, Duedate nvarchar, Preparer nvarchar,
    City nvarchar, State nvarchar, Zipcode nvarchar, Extension nvarchar, Ola integer, Pshash nvarchar,
    Ssnein nvarchar, Mci integer, Txclntid nvarchar, Fidostaind integer, Obirstaind integer, Refund integer,
    Lockstaind integer);

CREATE TABLE corporation (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, Xx nvarchar, F11201l1a integer, F11201l1b integer,
    F11201l2 integer, F11201l3 integer, F11201l4 integer, F1120gov integer, F11201l5 integer, F11201l6 integer,
    F11201l7 integer, F11201l8 integer, F11201l9 integer, F11201l10 integer, F11201l11 integer, F11201l12 integer,
    F11201l13 integer, F11201l14 integer, F11201l15 integer, F11201l16 integer, F11201l17 integer, F11201l18 integer,
    F11201l19 integer, F11201l20 integer, F1120l21a integer, F1120l21b integer, F11201l22 integer, F11201l23 integer,
    F11201l24 integer, F11201l25 integer, F11201l26 integer, F11201l27 integer, F11201l28 integer,
    F11201l29a integer, F11201l29b integer, F11201l30 integer, F11201l33 integer, F11203j1 nvarchar, F1120j9 integer,
    F1120j4a integer, F1120j4b integer, F1120j4e integer, F1120j7 integer, F1120j8 integer, F1120l32a integer,
    F1120l32b integer, F1120l32c integer, F1120l32e integer, F11204l1d integer, F11204l2bd integer,
    F11204l3d integer, F11204l4d integer, F11204l5d integer, F11204l6d integer, F11204l7d integer, F11204l8d integer,
    F11204l9d integer, F1204l10bd integer, F1204l11bd integer, F11204l12d integer, F1204l13bd integer,
    F11204l14d integer, F11204l15d integer, F11204l16d integer, F11204l17d integer, F11204l18d integer,
    F11204l19d integer, F11204l20d integer, F11204l21d integer, F1204l22bd integer, F11204l23d integer,
    F11204l24d integer, F11204l25d integer, F1120l26d integer, F11204l27d integer, F11204l28d integer,
    F1120m11 integer, F1120m25a integer, F1120m25b integer, F1120m25c integer, Cpcinvoice nvarchar,
    Cpcfdesc nvarchar, Cpcflat decimal, Cpceffee decimal, Cpcflatot decimal, Cpchrdes1 nvarchar, Cpchrrat1 decimal,
    Cpchour1 decimal, Cpchchrg1 decimal, Cpchrdes2 nvarchar, Cpchrrat2 decimal, Cpchour2 decimal, Cpchchrg2 decimal,
    Cpchrdes3 nvarchar, Cpchrrat3 decimal, Cpchour3 decimal, Cpchchrg3 decimal, Cpchrdes4 nvarchar,
    Cpchrrat4 decimal, Cpchour4 decimal, Cpchchrg4 decimal, Cpchours decimal, Cpcfeehr decimal, Cpcforms nvarchar,
    Cpcfeefrm decimal, Cpcmiscadj nvarchar, Cpcmistot decimal, Cpcsubtot decimal, Cpcdisdes nvarchar,
    Cpcdiscp decimal, Cpcdisc decimal, Cpcstaxrt decimal, Cpcstaxam decimal, Cpctfees decimal, Cpclyfee decimal,
    Fdiprepay nvarchar, Cpcprepaid decimal, Fcowksl1b integer, Fcowksl2b integer, Fcowksclco integer,
    Fcowksl5b integer, Fcowksl7b integer, Fcowksl8b integer, Fcowksl9b integer, Fcowksl10b integer,
    Fcowksl6ba integer, Cpcaddr nvarchar, Finfoextn nvarchar, Finfofax nvarchar, Finfoboxph nvarchar,
    Finfbxc nvarchar, Finfbxf nvarchar, Finfbxs nvarchar, F1120fyr integer, F1120sy nvarchar, Iefdo integer,
    Icuryear nvarchar, Inxtyear nvarchar, Iefnotax nvarchar, Iefref integer, Iefvouch integer, Iefdate nvarchar,
    Iefdwp integer, Iefappes integer, Iefddep integer, Iefddno integer, Iefdirdb integer, Iefacct nvarchar,
    Iefckdeb integer, Iefdebdt nvarchar, Cpc1120 nvarchar, Cpcprod nvarchar, Cpccrtaxyr nvarchar,
    Cpcnxtaxyr nvarchar, Cpcletterd nvarchar, Cpcsalutat nvarchar, Cpctax integer, Cpcdate3 nvarchar,
    Cpcoverpy integer, Cpcapest integer, Cpcrefund integer, Cpcdate nvarchar, Cpcmainadd nvarchar,
    Cpcmainad2 nvarchar, Cpcmainad3 nvarchar, Cpcmainad4 nvarchar, Cpcextadd nvarchar, Cpcextad2 nvarchar,
    Cpcextad3 nvarchar, Cpc2553add nvarchar, Cpc2553ad2 nvarchar, Cpc2553ad3 nvarchar, Cpc8832add nvarchar,
    Totest integer, Cpcvch1 integer, Cpcvch2 integer, Cpcvch3 integer, Cpcvch4 integer, Esd1 nvarchar, Esd2 nvarchar,
    Esd3 nvarchar, Esd4 nvarchar, Firmname nvarchar, Firmadd nvarchar, Firmadr1 nvarchar, Cpcfst nvarchar,
    Cpcfzip nvarchar, Cpcffax nvarchar, Cpcfemail nvarchar, Cpcfphone nvarchar, Cpcprepph nvarchar,
    Estimate nvarchar, Clstatus nvarchar, Clnumber nvarchar, Fstatl1 nvarchar, Appttime nvarchar, Fstatl2 nvarchar,
    Fstatl2a nvarchar, Fstatl3 nvarchar, Fstatl4 nvarchar, Fstatl5 nvarchar, Fstatl6 nvarchar, Fstatl7 nvarchar,
    Fstatl8 nvarchar, Fstatl9 nvarchar, Fstatl10 nvarchar, Fstatl11 nvarchar, Fstatl12 nvarchar, Fstatl13 nvarchar,
    Efsign nvarchar, Fstatlef nvarchar, Fstatl14 nvarchar, Amtbill integer, Fstatl15 nvarchar, Fstatl16 nvarchar,
    Fstatoth nvarchar, Bill1998 integer, Bill1999 integer, Bill2000 integer, Date nvarchar);

CREATE TABLE efilableclient (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, Fefmfrtype nvarchar, Fefmclfuln nvarchar,
    Fefmtplnam nvarchar, Fefmcladdr nvarchar, Fefmclcsz nvarchar, Fefmclphon nvarchar, Fefmclpext nvarchar,
    Fefmclhpho nvarchar, Fefmtottax nvarchar, Fefmtaxwh nvarchar, Fefmtotinc nvarchar, Fefmspssn nvarchar,
    Fefmprepnm nvarchar, Password integer, Qbimport integer, Mci integer, Vlpkstaind integer, Fefmsbefin nvarchar,
    Fefmmefin nvarchar, Bpfeepddt nvarchar, Bptotfeepd nvarchar, Bprebatamt nvarchar, Bpmetfeepd nvarchar,
    Bpmerebamt nvarchar, Esigstatus nvarchar);

CREATE TABLE efilingtype (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Efilableclient integer NOT NULL, Statecode nvarchar, Rtntype nvarchar,
    Cnvfilname nvarchar, Cnvfildate nvarchar, Fefhdwsc nvarchar, Fefhdf2555 nvarchar, Fefhdnpp nvarchar,
    Fefhdrit nvarchar, Fefrefund nvarchar, Fefdmeth nvarchar, Fefhdename nvarchar, Fefhdessn nvarchar,
    Fefhdefadd nvarchar, Fefhdefirm nvarchar, Fefhdeaddr nvarchar, Fefhdeein nvarchar, Fefhdephn nvarchar,
    Fefhdefax nvarchar, Fefhdeefin nvarchar, Fefhdecpin nvarchar, Fefhdesi nvarchar, Fefhdppnam nvarchar,
    Fefhdppssn nvarchar, Fefhdppfad nvarchar, Fefhdppfir nvarchar, Fefhdppadd nvarchar, Fefhdppein nvarchar,
    Fefhdppphn nvarchar, Fefhdppfax nvarchar, Fefhdppsi nvarchar, Fefhdppefi nvarchar, Fefhdral nvarchar,
    Fefhdpay nvarchar, Fefhdwrtn nvarchar, Fefhdwdan nvarchar, Fefhdwddid nvarchar, Fefhddebit nvarchar,
    Fefhddamt integer, Fefhddt104 nvarchar, Fefhddt845 nvarchar, Fefhdpinyn nvarchar, Efactive integer,
    Efjelf integer, Efsteftype nvarchar, Etxstabbr nvarchar, Formsetid nvarchar, Fefhdrt nvarchar,
    Fefhderefd nvarchar, Fefhderefr nvarchar, Fefhdtcccr decimal, Fefhdapayv integer, Fefhdpssn nvarchar,
    Transrefm nvarchar, Firstextst nvarchar, Amdretst nvarchar, Returnmode integer, Retchkbox integer,
    Fextchkbox integer, Fextdonecb integer, Amdretckbx integer, Amdrpsmkdt nvarchar, Rpretstdt nvarchar,
    Rpfextstdt nvarchar, Rpamdrstdt nvarchar, Rpreturnst nvarchar, Rpfextst nvarchar, Rpamdretst nvarchar,
    Rpacsubmid nvarchar, Rpwk1txt nvarchar, Rpwk2txt nvarchar, Rpwk3txt nvarchar, Rpwk4txt nvarchar,
    Rpwk5txt nvarchar, Retackdind nvarchar, Fefhdclst nvarchar, Amdrxmitdt nvarchar, Aamdrxmtdt nvarchar,
    Amdraccpdt nvarchar, Aamdracpdt nvarchar, Fefauthtok nvarchar, Retxmitatk nvarchar, Fefbpadv nvarchar,
    Fefbphl nvarchar, Cltypeind integer, Fefhdwexpy integer, Fefamdrbd integer, Fefrtst nvarchar, Ackstrtind integer,
    Fefccnum nvarchar, Amdrstaind integer, Aamdrstind integer, Amendedcount integer, Ercdlydsta integer,
    Fefappfed integer, Fefinfdatt integer, Fefrtready nvarchar, Fefexready nvarchar, Fefamready nvarchar,
    Fefcnvtype nvarchar, Fefexcnvtp nvarchar, Schdistnum nvarchar, Aretsubmid nvarchar, Esigstatus nvarchar,
    Fefaudast integer, Aaststaind integer, Fefclassid nvarchar, Fefhasovrd integer, Eftvieworder integer);

CREATE TABLE efestimatedpayments (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Efilingtype integer NOT NULL, Fefpriqtr integer, Fefcurqtr integer,
    Feflstqtr integer, Fefcpbd integer, Fefcpdued nvarchar, Fefcurwtdt nvarchar, Esp1st nvarchar, Esp1chkbox integer,
    Esp1donecb integer, Fefep1bd integer, Fefep1dued nvarchar, Fefep1redy nvarchar, Esp2st nvarchar,
    Esp2chkbox integer, Esp2donecb integer, Fefep2bd integer, Fefep2dued nvarchar, Fefep2redy nvarchar,
    Esp3st nvarchar, Esp3chkbox integer, Esp3donecb integer, Fefep3bd integer, Fefep3dued nvarchar,
    Fefep3redy nvarchar, Esp4st nvarchar, Esp4chkbox integer, Esp4donecb integer, Fefep4bd integer,
    Fefep4dued nvarchar, Fefep4redy nvarchar, Rpesp1stdt nvarchar, Rpesp1st nvarchar, Rpesp2stdt nvarchar,
    Rpesp2st nvarchar, Rpesp3stdt nvarchar, Rpesp3st nvarchar, Rpesp4stdt nvarchar, Rpesp4st nvarchar);

CREATE TABLE effbar (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Efilingtype integer NOT NULL, Fbachkbox integer, Feffbadued nvarchar,
    Feffbaredy nvarchar, Amdfbast nvarchar, Amdfbackbx integer, Amdfbapmdt nvarchar, Amdfbaxmtd nvarchar,
    Amdfbaaccd nvarchar, Amdfbaefat integer, Amdfbasind integer, Fefafbardy nvarchar, Amdfbabsai nvarchar,
    Aamdfbacbx integer, Aamdfbapmd nvarchar, Aamdfbaxdt nvarchar, Aamdfbaacd nvarchar, Aamdfbasin integer,
    Aamdfbabsa nvarchar);

CREATE TABLE efilingrectype (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Efilingtype integer NOT NULL, Rectype nvarchar, Instanceid nvarchar,
    Efactive integer, Efsnxtstep nvarchar, Efattchind integer, Efrtvieworder integer, Postmarkdt nvarchar,
    Transmitdt nvarchar, Acceptdt nvarchar, Statusind integer, Drdebitind integer, Senderid nvarchar,
    Clientfilingid nvarchar, Submissionid nvarchar, Aamdcbx integer, Aamdtransmitdt nvarchar, Aamdacceptdt nvarchar,
    Aamdstatusind integer, Aamdsubmissionid nvarchar);

CREATE TABLE efcurrentstate (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Efilingrectype integer NOT NULL, Efstate integer);

CREATE TABLE efstate (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Efilingrectype integer NOT NULL, Status nvarchar, Statusdate nvarchar,
    Stsrelid integer DEFAULT 0 NOT NULL, Message nvarchar);

CREATE TABLE efreject (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Efstate integer NOT NULL, Rejectnum nvarchar, Replycode integer,
    Forname nvarchar, Formocrnc nvarchar, Formline nvarchar, Irsfldnum nvarchar, Flddesc nvarchar, Summdesc nvarchar,
    Soldesc nvarchar, Returnmode integer);

CREATE TABLE efotherpayments (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Efilingtype integer NOT NULL, Ofilingst nvarchar, Ofilchkbox integer,
    Ofildonecb integer, Fefothrbd integer, Fefothdued nvarchar, Fefotready nvarchar, Rpofilstdt nvarchar,
    Rpofilst nvarchar);

CREATE TABLE estate (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, Xx nvarchar, Fdrinvoice nvarchar,
    Fdrfdesc nvarchar, Fdrflat decimal, Fdrhrdes1 nvarchar, Fdrhrrat1 decimal, Fdrhour1 decimal, Fdrhchrg1 decimal,
    Fdrhrdes2 nvarchar, Fdrhrrat2 decimal, Fdrhour2 decimal, Fdrhchrg2 decimal, Fdrhrdes3 nvarchar,
    Fdrhrrat3 decimal, Fdrhour3 decimal, Fdrhchrg3 decimal, Fdrhrdes4 nvarchar, Fdrhrrat4 decimal, Fdrhour4 decimal,
    Fdrhchrg4 decimal, Fdrhours decimal, Fdrfeehr decimal, Fdrforms nvarchar, Fdrfeeform decimal,
    Fdrmiscadj nvarchar, Fdrmistot decimal, Fdrsubtot decimal, Fdrdisdes nvarchar, Fdrdiscp decimal, Fdrdisc decimal,
    Fdrstaxrt decimal, Fdrstaxam decimal, Fdrtfees decimal, Fdrlyfee decimal, Fdrprepay nvarchar, Fdrprepaid decimal,
    Fdrdfirstn nvarchar, Fdrexssn nvarchar, Fdrexfax nvarchar, Fdrsalutat nvarchar, Fdrcrtaxyr nvarchar,
    Fdr706 nvarchar, Fdrprod nvarchar, Fdrltrdate nvarchar, Fdrddat nvarchar, Fdrdod nvarchar, Fdrename nvarchar,
    Fdreaddr nvarchar, Fdrecsz nvarchar, Fdrfname nvarchar, Fdrfein nvarchar, Fdrpssn nvarchar, Fdrfaddr nvarchar,
    Fdrfcsz nvarchar, Fdrftele nvarchar, Fdrffax nvarchar, Fdrfemail nvarchar, Fdrpemail nvarchar,
    Fdrfcntry nvarchar, Fdrfcity nvarchar, Fdrfst nvarchar, Fdrfzip nvarchar, Fdroverpmt integer, Fcontact nvarchar,
    Clstatus nvarchar, Clnumber nvarchar, Fstatl1 nvarchar, Appttime nvarchar, Fstatl2 nvarchar, Fstatl2a nvarchar,
    Fstatl3 nvarchar, Fstatl4 nvarchar, Fstatl5 nvarchar, Fstatl6 nvarchar, Fstatl7 nvarchar, Fstatl8 nvarchar,
    Fstatl9 nvarchar, Fstatl10 nvarchar, Fstatl11 nvarchar, Fstatl12 nvarchar, Fstatl13 nvarchar, Fstatl14 nvarchar,
    Amtbill integer, Fstatl15 nvarchar, Fstatl16 nvarchar, Fstatoth nvarchar, Bill1998 integer, Bill1999 integer,
    Bill2000 integer, Fdrtsl1 integer, Fdrtsl2 integer, Fdrtsl3 integer, Fdrtsl4 integer, Fdrtsl5 integer,
    Fdrtsl6 integer, Fdrtsl7 integer, Fdrtsl8 integer, Fdrtsl9 integer, Fdrtsn10 integer, Fdrtsl10 integer,
    Fdrtsl11 integer, Fdrtsl12 integer, Fdrtsl13 integer, Fdrtsl14 integer, Fdrtsl15 integer, Fdrtsl16 integer,
    Fdrtsl17 integer, Fdrtsl18 integer, Fdrtsl19 integer, Fdrtsl20 integer, Fdrtsl21 integer, Fdrtsn23 integer,
    Fdrtsl22 integer, Fdrtsl23 integer, Fdrtsl24 integer, Fdrtsl25 integer, Fdrtsl26 integer, Fdrtsl27 integer,
    Fdrtsl28 integer, Fdrtsl29 integer, Fdrtsl30 integer, Fdrtsl31 integer, Fdrtsl32 integer, Fdrtsl33 integer,
    Fdrtsl34 integer, Fdrtsn36 integer, Fdrtsn37 integer, Fdrtsl35 integer, Fdrtsl36 integer, Fdrtsl37 integer,
    Fdrtsl38 integer, Fdrtsl39 integer, Fdrtsl40 integer, Fdrtsl41 integer, Fdrtsl42 nvarchar, Fdrtsl43 nvarchar,
    Date nvarchar);

CREATE TABLE exempt (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, Xx nvarchar, Teeinvoice nvarchar,
    Teefdesc nvarchar, Teeflat decimal, Teeeffee decimal, Teeflatot decimal, Teehrdes1 nvarchar, Teehrrat1 decimal,
    Teehour1 decimal, Teehchrg1 decimal, Teehrdes2 nvarchar, Teehrrat2 decimal, Teehour2 decimal, Teehchrg2 decimal,
    Teehrdes3 nvarchar, Teehrrat3 decimal, Teehour3 decimal, Teehchrg3 decimal, Teehrdes4 nvarchar,
    Teehrrat4 decimal, Teehour4 decimal, Teehchrg4 decimal, Teehours decimal, Teefeehr decimal, Teeforms nvarchar,
    Teefeefrm decimal, Teemiscadj nvarchar, Teemistot decimal, Teesubtot decimal, Teedisdes nvarchar,
    Teediscp decimal, Teedisc decimal, Teestaxrt decimal, Teestaxam decimal, Teetfees decimal, Teelyfee decimal,
    Teeprepay nvarchar, Teeprepaid decimal, Fiwaddr nvarchar, Fiwnum nvarchar, Finfoextn nvarchar, Fax nvarchar,
    Fezp1ln9 integer, Fezp1ln17 integer, Fezp1ln18 integer, Fezp1ln19 integer, Fezp1ln20 integer, Fezp1ln21 integer,
    Pfp1ln12a integer, Pfp1ln12b integer, Pfp1ln12c integer, Pfp1ln26a integer, Pfp1ln26b integer, Pfp1ln26c integer,
    Pfp1ln26d integer, Pfp1ln27a integer, Pfp1ln27b integer, Pfp1ln27c integer, Pfp4ln1 integer, Pfp4ln2 integer,
    Pfp4ln3 integer, Pfp4ln4 integer, Pfp4ln5 integer, Pfp4ln6a integer, Pfp4ln6b integer, Pfp4ln6c integer,
    Pfp4ln6d integer, Pfp4ln7 integer, Pfp4ln8 integer, Pfp4ln9 integer, Pfp4ln10 integer, Pfp4ln11es integer,
    Pfp4ln11rf integer, Tp1le1 nvarchar, Tp1le2 nvarchar, Tp1ln13a integer, Tp1ln13b integer, Tp1ln13c integer,
    Tp1ln29 integer, Tp1ln30 integer, Tp1ln34 integer, Tp2ln36 integer, Tp2ln37 integer, Tp2ln38 integer,
    Tp2ln39e integer, Tp2ln40 integer, Tp2ln41 integer, Tp2ln43 integer, Tp2ln44a integer, Tp2ln44b integer,
    Tp2ln44c integer, Tp2ln44d integer, Tp2ln44e integer, Tp2ln44f integer, Tp2ln45 integer, Tp2ln46 integer,
    Tp2ln47 integer, Tp2ln48 integer, Tp2ln49cr integer, Tp2ln49rf integer, Iefdo integer, Icuryear nvarchar,
    Inxtyear nvarchar, Iefnotax nvarchar, Iefref integer, Iefvouch integer, Iefvnm nvarchar, Iv1addr nvarchar,
    Iv2addr nvarchar, Iv3addr nvarchar, Iv4addr nvarchar, Iefvdesc nvarchar, Iefdate nvarchar, Iefdwp integer,
    Iefappes integer, Iefcheck integer, Iefcdesc nvarchar, Iefccard nvarchar, Iefddep integer, Iefddno integer,
    Iefdirdb integer, Iefacct nvarchar, Iefckdeb integer, Iefdebdt nvarchar, Inoef integer, Tee990 nvarchar,
    Teeprod nvarchar, Teeltrd nvarchar, Teeclsalut nvarchar, Teedate nvarchar, Teedatet nvarchar, Teedaye3 nvarchar,
    Teemainad0 nvarchar, Teemainad1 nvarchar, Teemainadd nvarchar, Teemainad2 nvarchar, Tee990tad0 nvarchar,
    Tee990tad1 nvarchar, Tee990tadd nvarchar, Tee990tad2 nvarchar, Estimate nvarchar, Teevch1 integer,
    Teevch2 integer, Teevch3 integer, Teevch4 integer, Teevch1t integer, Teevch2t integer, Teevch3t integer,
    Teevch4t integer, Teeesdatt1 nvarchar, Teeesdate1 nvarchar, Teeesdatt2 nvarchar, Teeesdate2 nvarchar,
    Teeesdatt3 nvarchar, Teeesdate3 nvarchar, Teeesdatt4 nvarchar, Teeesdate4 nvarchar, Teefname nvarchar,
    Teefadd1 nvarchar, Teefadd2 nvarchar, Teefst nvarchar, Teefzip nvarchar, Teefphone nvarchar, Teepphone nvarchar,
    Teefemail nvarchar, Teeffax nvarchar, Teetaxyr nvarchar, Clstatus nvarchar, Clnumber nvarchar, Fstatl1 nvarchar,
    Appttime nvarchar, Fstatl2 nvarchar, Fstatl2a nvarchar, Fstatl3 nvarchar, Fstatl4 nvarchar, Fstatl5 nvarchar,
    Fstatl6 nvarchar, Fstatl7 nvarchar, Fstatl8 nvarchar, Fstatl9 nvarchar, Fstatl10 nvarchar, Fstatl11 nvarchar,
    Fstatl12 nvarchar, Fstatl13 nvarchar, Efsign nvarchar, Fstatlef nvarchar, Fstatl14 nvarchar, Amtbill integer,
    Fstatl15 nvarchar, Fstatl16 nvarchar, Fstatoth nvarchar, Bill1998 integer, Bill1999 integer, Bill2000 integer,
    Date nvarchar);

CREATE TABLE fiduciary (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, Xx nvarchar, Fifdeath nvarchar, Intinc integer,
    Divinc integer, Businc integer, Capgain integer, Rents integer, Farm integer, Ordgain integer, Othinc integer,
    Totinc integer, Intexp integer, Taxes integer, Fidfees integer, Charity integer, Attnyfee integer,
    Dednotsubj integer, Totexp integer, Adjtotinc integer, Incdistded integer, Esttaxded integer, Exemption integer,
    Totdeds integer, Taxinc integer, Tottax integer, Estpymnts integer, Esttobenes integer, Taxwext integer,
    Fitwith integer, Totpaymnts integer, Esttaxpen integer, Taxdue integer, Overpymnt integer, Credites integer,
    Taxrefund integer, Dni integer, Acctinc integer, Curdistr integer, Othdistr integer, Totdistr integer,
    Taxexinc integer, Incdistrde integer, Tax integer, Othtax integer, Altmintax integer, Buscredit integer,
    Altmincred integer, Totcredit integer, Recap4255 integer, Recap8611 integer, Hholdtax integer,
    Fifinvoice nvarchar, Fiffdesc nvarchar, Fifflat decimal, Fifeffee decimal, Fifflatot decimal, Fifhrdes1 nvarchar,
    Fifhrrat1 decimal, Fifhour1 decimal, Fifhchrg1 decimal, Fifhrdes2 nvarchar, Fifhrrat2 decimal, Fifhour2 decimal,
    Fifhchrg2 decimal, Fifhrdes3 nvarchar, Fifhrrat3 decimal, Fifhour3 decimal, Fifhchrg3 decimal,
    Fifhrdes4 nvarchar, Fifhrrat4 decimal, Fifhour4 decimal, Fifhchrg4 decimal, Fifhours decimal, Fiffeehr decimal,
    Fifforms nvarchar, Fiffeefrm decimal, Fifmiscadj nvarchar, Fifmistot decimal, Fifsubtot decimal,
    Fifdisdes nvarchar, Fifdiscp decimal, Fifdisc decimal, Fifstaxrt decimal, Fifstaxam decimal, Fiftfees decimal,
    Fiflyfee decimal, Fifprepay nvarchar, Fifprepaid decimal, Fidname nvarchar, Infoaddr nvarchar, Infoextn nvarchar,
    Finfofax nvarchar, K1ssn nvarchar, K1name nvarchar, K1add1 nvarchar, K1add2 nvarchar, Iefdo integer,
    Icuryear nvarchar, Inxtyear nvarchar, Iefnotax nvarchar, Iefref integer, Iefvouch integer, Iefvnm nvarchar,
    Iv1addr nvarchar, Iv2addr nvarchar, Iv3addr nvarchar, Iv4addr nvarchar, Iefvdesc nvarchar, Iefdate nvarchar,
    Iefdwp integer, Iefappes integer, Iefcheck integer, Iefcdesc nvarchar, Iefccard nvarchar, Iefddep integer,
    Iefddno integer, Iefdirdb integer, Iefacct nvarchar, Iefckdeb integer, Iefdebdt nvarchar, Inoef integer,
    Fif1041 nvarchar, Fif1041es nvarchar, Fifprod nvarchar, Fifk1form nvarchar, Fifletterd nvarchar,
    Fifsalutat nvarchar, Fifesttax integer, Fifmainadd nvarchar, Fifmainad2 nvarchar, Fifmainad3 nvarchar,
    Fifmainad4 nvarchar, Fifaddra1 nvarchar, Fifaddra2 nvarchar, Fifaddra3 nvarchar, Fifadate nvarchar,
    Fifaddres1 nvarchar, Fifaddres2 nvarchar, Fifaddres3 nvarchar, Fifaddres4 nvarchar, Fif1041a nvarchar,
    Fifest integer, Fifvch1 integer, Fifvch2 integer, Fifvch3 integer, Fifvch4 integer, Estdate1 nvarchar,
    Estdate2 nvarchar, Estdate3 nvarchar, Estdate4 nvarchar, Estimate nvarchar, Fiffname nvarchar, Fiffadd nvarchar,
    Fiffcit nvarchar, Fiffst nvarchar, Fiffzip nvarchar, Firmphone nvarchar, Firmemail nvarchar, Firmfax nvarchar,
    Prepemail nvarchar, Prepphone nvarchar, Taxyear nvarchar, Fifnytaxyr nvarchar, Clstatus nvarchar,
    Clnumber nvarchar, Fstatl1 nvarchar, Appttime nvarchar, Fstatl2 nvarchar, Fstatl2a nvarchar, Fstatl3 nvarchar,
    Fstatl4 nvarchar, Fstatl5 nvarchar, Fstatl6 nvarchar, Fstatl7 nvarchar, Fstatl8 nvarchar, Fstatl9 nvarchar,
    Fstatl10 nvarchar, Fstatl11 nvarchar, Fstatl12 nvarchar, Fstatl13 nvarchar, Efsign nvarchar, Fstatlef nvarchar,
    Fstatl14 nvarchar, Amtbill integer, Fstatl15 nvarchar, Fstatl16 nvarchar, Fstatoth nvarchar, Bill1998 integer,
    Bill1999 integer, Bill2000 integer, Date nvarchar);

CREATE TABLE gift (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, Xx nvarchar, Clstatus nvarchar,
    Fdistatdat nvarchar, Fdiclnum nvarchar, Fstatl1 nvarchar, Fstatl2 nvarchar, Fstatl3 nvarchar, Appttime nvarchar,
    Fstatl4 nvarchar, Fstatl4a nvarchar, Fstatl5 nvarchar, Fstatl6 nvarchar, Fstatl7 nvarchar, Fstatl8 nvarchar,
    Fstatl9 nvarchar, Fstatl10 nvarchar, Fstatl11 nvarchar, Fstatl12 nvarchar, Fstatl13 nvarchar, Fstatl14 nvarchar,
    Fstatlin nvarchar, Fstatl15 nvarchar, Fstatl16 nvarchar, Fstatl17 nvarchar, Fclstatl18 nvarchar,
    Fclstatldt nvarchar, Bill2004 decimal, Bill2005 decimal, Bill2006 decimal, Fdginvoice nvarchar,
    Fdgfdesc nvarchar, Fdgflat decimal, Fdghrdes1 nvarchar, Fdghrrat1 decimal, Fdghour1 decimal, Fdghchrg1 decimal,
    Fdghrdes2 nvarchar, Fdghrrat2 decimal, Fdghour2 decimal, Fdghchrg2 decimal, Fdghrdes3 nvarchar,
    Fdghrrat3 decimal, Fdghour3 decimal, Fdghchrg3 decimal, Fdghrdes4 nvarchar, Fdghrrat4 decimal, Fdghour4 decimal,
    Fdghchrg4 decimal, Fdghours decimal, Fdgfeehr decimal, Fdgforms nvarchar, Fdgfeeform decimal,
    Fdgmiscadj nvarchar, Fdgmistot decimal, Fdgsubtot decimal, Fdgdisdes nvarchar, Fdgdiscp decimal, Fdgdisc decimal,
    Fdgstaxrt decimal, Fdgstaxam decimal, Fdgtfees decimal, Fdglyfee decimal, Fdgprepay nvarchar, Fdgprepaid decimal,
    Fdgtpfname nvarchar, Fdgspfname nvarchar, Fdgaddr nvarchar, Fdgcitystz nvarchar, Fdgsalut nvarchar,
    Fdgfirmnam nvarchar, Fdgemail nvarchar, Fdgfirmpho nvarchar, Fdgprepadd nvarchar, Fdgprepcit nvarchar,
    Fdgprepfax nvarchar, Fdgcntry nvarchar, Fdgprepzip nvarchar, Fdgpreppho nvarchar, Fdgprepeml nvarchar,
    Fdgformid nvarchar, Fdgtpfi nvarchar, Fdgtpls nvarchar, Fdgspfi nvarchar, Fdgspls nvarchar, Fdgsssn nvarchar,
    Fdgtmi nvarchar, Fdgtsuf nvarchar, Fdgsmi nvarchar, Fdgtdob nvarchar, Fdgwrkph nvarchar, Fdgtext nvarchar,
    Fdgtcell nvarchar, Fdgtfax nvarchar, Fdgsemail nvarchar, Fdgclapt nvarchar, Fdgsphon nvarchar, Date nvarchar);

CREATE TABLE individualnr (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, Xx nvarchar, Finfocity nvarchar,
    Finfozip nvarchar, F1040nl8 integer, F1040nl9a integer, F1040nl9b integer, F1040nl10 integer, F1040nl13 integer,
    F1040nl14 integer, F1040nl18 integer, F1040nl19 integer, Fdninvoice nvarchar, Fdnfdesc nvarchar, Fdnflat decimal,
    Fdieffee decimal, Fdiflatot decimal, Fdnhrdes1 nvarchar, Fdnhrrat1 decimal, Fdnh10401 decimal, Fdnhorg1 decimal,
    Fdnhour1 decimal, Fdnhchrg1 decimal, Fdnhrdes2 nvarchar, Fdnhrrat2 decimal, Fdnh10402 decimal, Fdnhorg2 decimal,
    Fdnhour2 decimal, Fdnhchrg2 decimal, Fdnhrdes3 nvarchar, Fdnhrrat3 decimal, Fdnh10403 decimal, Fdnhorg3 decimal,
    Fdnhour3 decimal, Fdnhchrg3 decimal, Fdnhrdes4 nvarchar, Fdnhrrat4 decimal, Fdnh10404 decimal, Fdnhorg4 decimal,
    Fdnhour4 decimal, Fdnhchrg4 decimal, Fdnht1040 decimal, Fdnhtotorg decimal, Fdnhours decimal, Fdnfeehr decimal,
    Fdnforms nvarchar, Fdnfeefrm decimal, Fdnmiscadj nvarchar, Fdnmistot decimal, Fdnsubtot decimal,
    Fdndisdes nvarchar, Fdndiscp decimal, Fdndisc decimal, Fdnstaxrt decimal, Fdnstaxam decimal, Fdntfees decimal,
    Fdnlyfee decimal, Fdnprepay nvarchar, Fdnprepaid decimal, Fditdisc decimal, Fditsatx decimal, Fditprep decimal,
    Fdistatdat nvarchar, Fdiclnum nvarchar, Fstatl1 nvarchar, Fstatl2 nvarchar, Fstatl3 nvarchar, Appttime nvarchar,
    Fstatl4 nvarchar, Fstatl4a nvarchar, Fstatl5 nvarchar, Fstatl6 nvarchar, Fstatl7 nvarchar, Fstatl8 nvarchar,
    Fstatl9 nvarchar, Fstatl10 nvarchar, Fstatl12 nvarchar, Fstatl13 nvarchar, Fstatl14 nvarchar, Fstatlin nvarchar,
    Fstatl15 nvarchar, Efsign nvarchar, Fstatlef nvarchar, Fstatl16 nvarchar, Fstatl17 nvarchar, Fclstatl18 nvarchar,
    Fclstatldt nvarchar, Bill3yr decimal, Bill2yr decimal, Bill1yr decimal, Finfotln nvarchar, Finfotmi nvarchar,
    Finfotsf nvarchar, Finfotocc nvarchar, Finfonrdob nvarchar, Finfntpage integer, Finfonrpho nvarchar,
    Finfoextt nvarchar, Finfnfax nvarchar, Finfobcpho nvarchar, Finfouscty nvarchar, Finfofrcty nvarchar,
    Finfnsgnl nvarchar, Finfnsglo nvarchar, Finfnmcm nvarchar, Finfnmjk nvarchar, Finfnmo nvarchar, Finfnqw nvarchar,
    Fdnclfnme nvarchar, Fdnclname nvarchar, Fdntpsal nvarchar, Fdntpfnme nvarchar, Fdncladdr nvarchar,
    Fdnclcstz nvarchar, Fdntpwtel nvarchar, Fdntpwext nvarchar, Fdntpctele nvarchar, Fdnclfax nvarchar,
    Fdnclfph nvarchar, Fdntpbirth nvarchar, Fdncladd nvarchar, Fdnclapt nvarchar, Fdnclctry nvarchar,
    Fdncdate nvarchar, Fdnfmnme nvarchar, Fdnprname nvarchar, Fdnprepph nvarchar, Fdnpraddr nvarchar,
    Fdnprcity nvarchar, Fdnfirmpho nvarchar, Fdnfax nvarchar, Fdnemail nvarchar, Fdnpemail nvarchar,
    Fdncntry nvarchar, Fdnzip nvarchar, Fdnest integer, Fdntotvch integer, Fdnestadr1 nvarchar, Fdnestadr2 nvarchar,
    Fdnestcstz nvarchar, Fdnsta nvarchar, Fdnvch1 integer, Fdnvch2 integer, Fdnvch3 integer, Fdnvch4 integer,
    Fdnesdte1 nvarchar, Fdnesdte2 nvarchar, Fdnesdte3 nvarchar, Fdnesdte4 nvarchar, Fdnaddr1 nvarchar,
    Fdnaddr2 nvarchar, Fdnaddr3 nvarchar, Fdnaddr4 nvarchar, Fdnnrmail nvarchar, Fdnefdirdb decimal,
    Fdnpartial integer, Fdnnpart integer, Fdnefacct nvarchar, Fdnefdebdt nvarchar, Fdnefcheck decimal,
    Fdneckdeb integer, Fdnform nvarchar, Fdndate nvarchar, Fdnname nvarchar, Fdnnotax integer, Fdndbfpen integer,
    Fdnappest integer, Fdiefapp integer, Fdnrefund integer, Fdnira integer, Fdnroth integer, Fdnsepkh integer,
    Fdnagi integer, Fdnti integer, Fdntax integer, Fdntxwthd integer, Fdnpmts integer, Fdnoverpy integer,
    Fdndwpen integer, Fdnpenalty integer, Fdnlatepp integer, Fdnlatefp integer, Fdnlatein integer,
    Fdnlatedte nvarchar, Fdnlatepy nvarchar, Fdnltetot integer, Fdnextpay integer, Fdnexzero integer,
    Fdnexten integer, Fdnnexten integer, Fdndirdep integer, Fdnddepno integer, Fdnbank nvarchar, Fdnrtn nvarchar,
    Fdnacctno nvarchar, Fdncaryov integer, Fdncryov integer, Fdncaplos integer, Fdnbuscr integer, Fdnadopt integer,
    Fdnmortg integer, Fdnamt integer, Fdntpfi nvarchar, Fdntpls nvarchar, Clstatus nvarchar, Zip nvarchar,
    Estimate nvarchar, Fdnfiling nvarchar, Date nvarchar);

CREATE TABLE individual (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, F1040exemp integer, F1040l7 integer,
    F1040l8a integer, F1040l8b integer, F1040l9 integer, F1040l12 integer, F1040l13 integer, F1040l14 integer,
    F1040l15a integer, F1040l15b integer, F1040l16a integer, F1040l16b integer, F1040l17 integer, F1040l18 integer,
    F1040l22 integer, F1040l28 integer, F1040l36 integer, F1040l41 integer, F1040l50 integer, F1040l61 integer,
    F8582l11 integer, Newaddr nvarchar, Newnum nvarchar, Newcity nvarchar, Newstat nvarchar, Newzip nvarchar,
    Fdiinvoice nvarchar, Fdieffee decimal, Fdisvc decimal, Fdiflatot decimal, Fdiht1040 decimal, Fdihtotorg decimal,
    Fdihours decimal, Fdifeehr decimal, Fdimistot decimal, Fdisubtot decimal, Fdidiscper decimal, Fdidisc decimal,
    Fdistaxam decimal, Fditfees decimal, Fdilyfee decimal, Fdiprepaid decimal, Fditdisc decimal, Fditsatx decimal,
    Fditprep decimal, Fdistatdat nvarchar, Fdiclnum nvarchar, Fstatl1 nvarchar, Fstatl2 nvarchar, Fstatl3 nvarchar,
    Appttime nvarchar, Fstatl4 nvarchar, Fstatl4a nvarchar, Fstatl5 nvarchar, Fstatl6 nvarchar, Fstatl7 nvarchar,
    Fstatl8 nvarchar, Fstatl9 nvarchar, Fstatl10 nvarchar, Fstatl12 nvarchar, Fstatl13 nvarchar, Fstatl14 nvarchar,
    Fstatlin nvarchar, Fstatl15 nvarchar, Efsign nvarchar, Fstatlef nvarchar, Fstatl16 nvarchar, Fstatl17 nvarchar,
    Fclstatl18 nvarchar, Fclstatldt nvarchar, Bill3yr decimal, Bill2yr decimal, Bill1yr decimal, Finfotln nvarchar,
    Finfosln nvarchar, Finfotmi nvarchar, Finfotsf nvarchar, Finfosmi nvarchar, Finfossf nvarchar,
    Finfotssn nvarchar, Finfosssn nvarchar, Finfotocc nvarchar, Finfosocc nvarchar, Finfotdob nvarchar,
    Finfosdob nvarchar, Finfotpage integer, Finfospage integer, Finfotphon nvarchar, Finfoextt nvarchar,
    Finfosphon nvarchar, Finfoexts nvarchar, Finfohphon nvarchar, Finfofax nvarchar, Finfobcpho nvarchar,
    Finfocity nvarchar, Finfozip nvarchar, Finfosngl nvarchar, Finfomfj nvarchar, Finfomfs nvarchar,
    Finfohh nvarchar, Finfoqwid nvarchar, Finforstat nvarchar, Fdiclfulln nvarchar, Fdiclname nvarchar,
    Fditpfname nvarchar, Fdispfname nvarchar, Finfoseml nvarchar, Fditpsalut nvarchar, Fdispsalut nvarchar,
    Fdisalutat nvarchar, Fdicladdr nvarchar, Fdiclcitys nvarchar, Fdiclctry nvarchar, Fditpctele nvarchar,
    Fdispctele nvarchar, Fdiclfax nvarchar, Fdiclfph nvarchar, Fdifirmnam nvarchar, Fdipreppho nvarchar,
    Fdiprepadd nvarchar, Fdiprepcit nvarchar, Fdifirmpho nvarchar, Fdifax nvarchar, Fdiemail nvarchar,
    Fdipemail nvarchar, Fdicntry nvarchar, Fdifzip nvarchar, Fdiest integer, Fditotvch integer, Fdiesadr1 nvarchar,
    Fdiesadr2 nvarchar, Fdiestcity nvarchar, Fdiesadr4 nvarchar, Fdiesadr5 nvarchar, Fdiesadr6 nvarchar,
    Fdivch1 integer, Fdivch2 integer, Fdivch3 integer, Fdivch4 integer, Fdiesdte1 nvarchar, Fdiesdte2 nvarchar,
    Fdiesdte3 nvarchar, Fdiesdte4 nvarchar, Xx nvarchar, Fdiform nvarchar, Fdiextdate nvarchar, Fdidate nvarchar,
    Fdiname nvarchar, Fdiefdirdb decimal, Fdipartial integer, Fdinpart integer, Fdiefacct nvarchar,
    Fdiefdebdt nvarchar, Fdiefcheck decimal, Fdieckdeb integer, Fdiappest integer, Fdiefapp integer,
    Fdiefprep decimal, Fdiralrt decimal, Fdirtacct nvarchar, Fdiraltot decimal, Fdirtfee decimal, Fdirtref decimal,
    Fdiira integer, Fditpira integer, Fdispira integer, Fditproth integer, Fdisproth integer, Fdiroth integer,
    Fditotinc integer, Fdisep_kh integer, Fdiagi integer, Fditi integer, Fditax integer, Fditxwthd integer,
    Fdipmts integer, Fdipenalty integer, Fdiextpay integer, Fdicaplos integer, Fdibuscr integer, Fdiadopt integer,
    Fdimortg integer, Fdiamt integer, Fdieic integer, Fdinmfj integer, Fdimfj integer, Fdista nvarchar,
    Fdiclabor integer, Fdicwage integer, Returntype nvarchar, Clstatus nvarchar, Duedate nvarchar, City nvarchar,
    State nvarchar, Zipcode nvarchar, Extension nvarchar, Estimate nvarchar, Refund integer, Refundtyp nvarchar,
    Pmtmethod nvarchar, Fdibirthtp nvarchar, Fdibirthsp nvarchar, Fdippin nvarchar, Fdipefin nvarchar,
    Fdifiling nvarchar, Fditpdod nvarchar, Fdispdod nvarchar, Fschca nvarchar, Cpcaddr nvarchar, Fschcl1 integer,
    Fschcl5 integer, Fschcl7 integer, Fschcl28 integer, Fschcl30 integer, Fschcl31 integer, Fschcl35 integer,
    Fschcl41 integer, Fschcl42 integer, Fschcl48 integer, Date nvarchar, Linkstatus nvarchar, Qbimport integer);

CREATE TABLE organizer (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, Xx nvarchar, Ostatl1 nvarchar, Ostatl2 nvarchar,
    Ostatl3 nvarchar, Appttime nvarchar, Ostatl4 nvarchar, Ostatl7 nvarchar, Ostatl8 nvarchar, Oclstatldt nvarchar,
    Ogmclfnme nvarchar, Ogmclname nvarchar, Ogmsalutt nvarchar, Ogmcladdr nvarchar, Ogmclcstz nvarchar,
    Ogmtpbirth nvarchar, Ogmspbirth nvarchar, Ogmtpwtele nvarchar, Ogmtpwext nvarchar, Ogmspwtele nvarchar,
    Ogmspwext nvarchar, Ogmtpctele nvarchar, Ogmspctele nvarchar, Ogmclfax nvarchar, Ogmtpfnme nvarchar,
    Ogmspfnme nvarchar, Ogmtpsalu nvarchar, Ogmspsalu nvarchar, Ogmtplast nvarchar, Ogmsplast nvarchar,
    Ogmcladd nvarchar, Ogmclapt nvarchar, Ogmclctry nvarchar, Ogmcdate nvarchar, Ogmspemail nvarchar,
    Ogmfrmnme nvarchar, Ogmprepnam nvarchar, Ogmfirmph nvarchar, Ogmpraddr nvarchar, Ogmprcity nvarchar,
    Ogmfax nvarchar, Ogmemail nvarchar, Ogmpemail nvarchar, Ogmctry nvarchar, Ogmfzip nvarchar, Ogmfcity nvarchar,
    Ogmfst nvarchar, Ogmprepph nvarchar, Ogmtdoc integer, Ogmtpdod nvarchar, Ogmspdod nvarchar, Clstatus nvarchar,
    Date nvarchar);

CREATE TABLE partnership (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, Returntype nvarchar, Country nvarchar,
    Fcontact nvarchar, Xx nvarchar, F10651l1a integer, F10651l1b integer, F10651l1c integer, F10651l2 integer,
    F10651l3 integer, F10651l4 integer, F10651l5 integer, F10651l6 integer, F10651l7 integer, F10651l8 integer,
    F10651l9 integer, F10651l10 integer, F10651l11 integer, F10651l12 integer, F10651l13 integer, F10651l14 integer,
    F10651l15 integer, F10651l16a integer, F10651l16b integer, F10651l16c integer, F10651l17 integer,
    F10651l18 integer, F10651l19 integer, F10651l20 integer, F10651l21 integer, F10651l22 integer, Ptppdate nvarchar,
    Ptptmpn nvarchar, Ptptmph nvarchar, Ptpprep nvarchar, F10653l1 integer, F10653l2 integer, F10653l3c integer,
    F10653l4 integer, F10653l5a1 integer, F10653l5a2 integer, F10653l5 integer, F10653l6a integer, F10653l6b integer,
    F10653l7 integer, F10653l8 integer, F10653l9a integer, F10653l9b integer, F10653l9c integer, F10653l10 integer,
    F10653l11 integer, F10653l13a integer, F10653l13b integer, F10653l13c integer, F10653l13d integer,
    F10653l14a integer, F0653l14b integer, F10653l14c integer, F10653l15a integer, F10653l15b integer,
    F10653l15c integer, F10653l15d integer, F10653l15e integer, F10653l15f integer, F10653l16b integer,
    F10653l16c integer, F10653l16d integer, F10653l16e integer, F10653l16f integer, F10653l16g integer,
    F10653l16h integer, F10653l16i integer, F10653l16j integer, F10653l16k integer, F0653l16l1 nvarchar,
    F0653l16l2 integer, F10653l16m integer, F10653l17a integer, F10653l17b integer, F10653l17c integer,
    F10653l17d integer, F10653l17e integer, F10653l17f integer, F10653l18a integer, F10653l18b integer,
    F10653l18c integer, F10653l19a integer, F10653l19b integer, F10653l20a integer, F10653l20b integer,
    F10654l1 integer, F10654l1d integer, F10654l2bd integer, F10654l3d integer, F10654l4d integer, F10654l5d integer,
    F10654l6d integer, F10654l7ad integer, F10654l7d integer, F10654l8d integer, F10654l9bd integer,
    F0654l10bd integer, F10654l11d integer, F0654l12bd integer, F10654l13d integer, F10654l14d integer,
    F10654l15d integer, F10654l16d integer, F10654l17d integer, F10654l18d integer, F0654l19ad integer,
    F10654l19d integer, F10654l20d integer, F10654l21d integer, F10654l22d integer, F10654m1 integer,
    Ptpinvoice nvarchar, Ptpfdesc nvarchar, Ptpflat decimal, Ptpeffee decimal, Fdiflatot decimal, Ptphrdes1 nvarchar,
    Ptphrrat1 decimal, Ptphour1 decimal, Ptphchrg1 decimal, Ptphrdes2 nvarchar, Ptphrrat2 decimal, Ptphour2 decimal,
    Ptphchrg2 decimal, Ptphrdes3 nvarchar, Ptphrrat3 decimal, Ptphour3 decimal, Ptphchrg3 decimal,
    Ptphrdes4 nvarchar, Ptphrrat4 decimal, Ptphour4 decimal, Ptphchrg4 decimal, Ptphours decimal, Ptpfeehr decimal,
    Ptpforms nvarchar, Ptpfeefrm decimal, Ptpmiscadj nvarchar, Ptpmistot decimal, Ptpsubtot decimal,
    Ptpdisdes nvarchar, Ptpdiscp decimal, Ptpdisc decimal, Ptpstaxrt decimal, Ptpstaxam decimal, Ptptfees decimal,
    Ptplyfee decimal, Ptpprepay nvarchar, Ptpprepaid decimal, Ptpsalutat nvarchar, Ptpnamx nvarchar, Ptpdba nvarchar,
    Ptpaddr nvarchar, Ptpctystzp nvarchar, Ptptelex nvarchar, Ptpfax nvarchar, Ptpcrtaxyr nvarchar, Ptpform nvarchar,
    Ptpformdes nvarchar, Ptpk1form nvarchar, Ptpsigning nvarchar, Ptpltrdate nvarchar, Ptpddat nvarchar,
    Ptpdat2 nvarchar, Ptpyear nvarchar, Ptpirs nvarchar, Ptpirs2 nvarchar, Ptpirs3 nvarchar, Ptpirs4 nvarchar,
    Ptpirs5 nvarchar, Ptpirs6 nvarchar, Ptpextadd nvarchar, Ptpextadd2 nvarchar, Ptpextadd3 nvarchar,
    Ptpextadd4 nvarchar, Ptpoverpy integer, Ffssn nvarchar, Ptpfein nvarchar, Ptpfirm nvarchar, Ptpfadd nvarchar,
    Ptpfcity nvarchar, Ptpfst nvarchar, Ptpfzip nvarchar, Ptpfctstz nvarchar, Ptpffax nvarchar, Ptpftel nvarchar,
    Ptpptel nvarchar, Ptpfemail nvarchar, Iefdo integer, Icuryear nvarchar, Inxtyear nvarchar, Iefnotax nvarchar,
    Iefref integer, Iefdate nvarchar, Iefdwp integer, Iefappes integer, Iefddep integer, Iefddno integer,
    Iefdirdb integer, Iefacct nvarchar, Iefckdeb integer, Iefdebdt nvarchar, Inoef integer, K1name nvarchar,
    K1ssn nvarchar, K1add1 nvarchar, K1add2 nvarchar, K1city nvarchar, K1state nvarchar, K1zip nvarchar,
    Clstatus nvarchar, Statusdate nvarchar, Clnumber nvarchar, Fstatl1 nvarchar, Appttime nvarchar, Fstatl2 nvarchar,
    Fstatl2a nvarchar, Fstatl3 nvarchar, Fstatl4 nvarchar, Fstatl5 nvarchar, Fstatl6 nvarchar, Fstatl7 nvarchar,
    Fstatl8 nvarchar, Fstatl9 nvarchar, Fstatl10 nvarchar, Fstatl11 nvarchar, Fstatl12 nvarchar, Fstatl13 nvarchar,
    Efsign nvarchar, Fstatlef nvarchar, Fstatl14 nvarchar, Amtbill integer, Fstatl15 nvarchar, Fstatl16 nvarchar,
    Fstatoth nvarchar, Bill1998 integer, Bill1999 integer, Bill2000 integer);

CREATE TABLE scorporation (
    Id INTEGER PRIMARY KEY AUTOINCREMENT, Client integer NOT NULL, Xx nvarchar, F120s1l1a integer, F120s1l1b integer,
    F120s1l2 integer, F120s1l3 integer, F120s1l4 integer, F120s1l5 integer, F120s1l6 integer, F120s1l7 integer,
    F120s1l8 integer, F120s1l11 integer, F120s1l12 integer, F120s1l13 integer, F120s1l14c integer,
    F120s1l14b integer, F120s1l14a integer, F120s1l15 integer, F120s1l16 integer, F120s1l17 integer,
    F120s1l18 integer, F120s1l19 integer, F120s1l20 integer, F120s1l23a integer, F120s1l23b integer,
    F120s1l23c integer, F20s3l1tmp integer, F120s3l2 integer, F120s3l3c integer, F120s3l4a integer,
    F120s3l4b integer, F120s3l4c integer, F120s3l4d integer, F120s3l4e integer, F120s3l5a integer, F120s3l6a integer,
    F120s3l8a integer, F120s3l7a integer, F120s3l11g integer, F120s3l10g integer, F120s3l12c integer,
    F120s3l12d integer, F120s3l12e integer, F120s3l13g integer, F120s3l15c integer, F120s3l14a integer,
    F120s3l14b integer, F120s3l14c integer, F120s3l17a integer, F120s3l18a integer, F120s3l19a integer,
    F120s3l20a integer, F120s3l22a integer, F120s3l23a integer, F120s4el1 integer, F120s4el2b integer,
    F120s4el3 integer, F120s4el4 integer, F120s4el5 integer, F120s4el6 integer, F120s4el7 integer, F120s4el8 integer,
    F120s4el9 integer, F120s4e10b integer, F120s4e11b integer, F120s4el12 integer, F120s4e13b integer,
    F120s4el14 integer, F120s4el15 integer, F120s4el16 integer, F120s4el17 integer, F120s4el18 integer,
    F120s4el19 integer, F120s4el20 integer, F120s4el21 integer, F120s4el22 integer, F120s4el23 integer,
    F120s4el24 integer, F120s4nl25 integer, F120s4el26 integer, F120s4el27 integer, F120s4m11 integer,
    Spsinvoice nvarchar, Spsfdesc nvarchar, Spsflat decimal, Spseffee decimal, Spsflatot decimal, Spshrdes1 nvarchar,
    Spshrrat1 decimal, Spshour1 decimal, Spshchrg1 decimal, Spshrdes2 nvarchar, Spshrrat2 decimal, Spshour2 decimal,
    Spshchrg2 decimal, Spshrdes3 nvarchar, Spshrrat3 decimal, Spshour3 decimal, Spshchrg3 decimal,
    Spshrdes4 nvarchar, Spshrrat4 decimal, Spshour4 decimal, Spshchrg4 decimal, Spshours decimal, Spsfeehr decimal,
    Spsforms nvarchar, Spsfeefrm decimal, Spsmiscadj nvarchar, Spsmistot decimal, Spssubtot decimal,
    Spsdisdes nvarchar, Spsdiscp decimal, Spsdisc decimal, Spsstaxrt decimal, Spsstaxam decimal, Spstfees decimal,
    Spslyfee decimal, Spsprepay nvarchar, Spsprepaid decimal, Iefdo integer, Icuryear nvarchar, Inxtyear nvarchar,
    Iefnotax nvarchar, Iefref integer, Iefvouch integer, Iefdate nvarchar, Iefdwp integer, Iefappes integer,
    Iefddep integer, Iefddno integer, Iefdirdb integer, Iefacct nvarchar, Iefckdeb integer, Iefdebdt nvarchar,
    K1name nvarchar, K1ssn nvarchar, K1add1 nvarchar, K1add2 nvarchar, K1city nvarchar, K1state nvarchar,
    K1zip nvarchar, Spssalutat nvarchar, Sps1120s nvarchar, Spsprod nvarchar, Spsk1form nvarchar,
    Spsletterd nvarchar, Spsdba nvarchar, Spsaddr nvarchar, Spsextn nvarchar, Spsfax nvarchar, Spsemail nvarchar,
    Spscrtaxyr nvarchar, Spsnxtaxyr nvarchar, Spsfyendmo integer, Spsshortbe nvarchar, Spsshorten nvarchar,
    Spsoverpmt integer, Spsbtirs nvarchar, Spsbt nvarchar, Spsbt2 nvarchar, Spsbt4 nvarchar, Spsextadd nvarchar,
    Spsextadd2 nvarchar, Spsextadd3 nvarchar, Spsextadd4 nvarchar, Sps2553adr nvarchar, Sps2553ad2 nvarchar,
    Sps2553ad3 nvarchar, Sps2553ad4 nvarchar, Spsf966ad1 nvarchar, Spsf966ad2 nvarchar, Spsf966ad3 nvarchar,
    Spsf966ad4 nvarchar, Spsci nvarchar, Spscal1 nvarchar, Spscal2 nvarchar, Spscal3 nvarchar, Spsdate3 nvarchar,
    Spsl21 integer, Spsl22c integer, Spsl24 integer, Spsl25 integer, Spsl26 integer, Spsl27c integer, Spsl27 integer,
    Spstitl nvarchar, Spspdate nvarchar, Spsbxex nvarchar, Spsptel nvarchar, Spsfrmn nvarchar, Spspein nvarchar,
    Spsfrm2 nvarchar, Spsfrma nvarchar, Spsfst nvarchar, Spslinezip nvarchar, Firmphone nvarchar, Firmfax nvarchar,
    Firmemail nvarchar, Clstatus nvarchar, Clnumber nvarchar, Fstatl1 nvarchar, Appttime nvarchar, Fstatl2 nvarchar,
    Fstatl2a nvarchar, Fstatl3 nvarchar, Fstatl4 nvarchar, Fstatl5 nvarchar, Fstatl6 nvarchar, Fstatl7 nvarchar,
    Fstatl8 nvarchar, Fstatl9 nvarchar, Fstatl10 nvarchar, Fstatl11 nvarchar, Fstatl12 nvarchar, Fstatl13 nvarchar,
    Efsign nvarchar, Fstatlef nvarchar, Fstatl14 nvarchar, Amtbill integer, Fstatl15 nvarchar, Fstatl16 nvarchar,
    Fstatoth nvarchar, Bill1998 integer, Bill1999 integer, Bill2000 integer, Date nvarchar);

CREATE TABLE AppExpData (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, AnalyzerVersion integer, PercentCompleteCounter integer,
    DoesNotesExist bit, HasMissingDataTagged bit, DatabaseReportState nvarchar, IsEFErrorsDisabled bit,
    CustomFilter nvarchar, IsDisplayForEFiling bit, IsREPAccessAuthorized bit, ClientPassword nvarchar,
    EorganizerReceived integer, EorganizerSent integer);

CREATE TABLE TaxReturn (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, ClientNumber nvarchar, ModuleID integer,
    IsMultiStateReturn bit, IsMustItemize bit, FirmNumber integer, PreparedBy integer, EfileReturn integer,
    StateReturn nvarchar, NumberOfSubClients integer, PrimaryEFStateAbbrev nvarchar, ResidentState nvarchar,
    IsFullYearResident bit, DueDateOfReturn datetime, ProcessingDate datetime, FederalDueDate datetime,
    Preparer nvarchar, StaffPreparer nvarchar, Reviewer nvarchar, MultiStateInventory nvarchar,
    EfileStateInventory nvarchar, TimeSpent nvarchar, IsEasyAcctImport bit, LockedDate datetime, IsLockedReturn bit,
    IsQBClientImported bit, IsQBInvoiceExport bit, DateProformad datetime, IsProformadClient bit, IsConsolidated bit,
    IsCompleted bit, CompletedDate datetime, IsUpdatedByCalc bit, CalcCRCData nvarchar, ReturnStatusTID integer,
    CurrentStatusDate datetime, CurrentStatusInitials nvarchar, CrossYearTaxReturnID nvarchar,
    FederalProgramVersion nvarchar, IsFederalEFOther1Selected bit, IsFederalEFOther2Selected bit,
    FederalEFOthers nvarchar);

CREATE TABLE BFTTaxReturn (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, SponserOrganisationID integer, SponserPersonID integer,
    AdminPersonID integer, AdminOrganisationID integer, PlanSponserCareOf nvarchar, PlanNumber nvarchar,
    PlanName nvarchar, PlanNameLine2 nvarchar, PlanNameLine3 nvarchar, PlanEffectiveDate datetime,
    PrimaryContact nvarchar, Person_PersonID integer, Organisation_OrganisationID integer,
    Organisation_OrganisationID1 integer, Person_PersonID1 integer, AdminOrganisation_OrganisationID integer,
    SponserOrganisation_OrganisationID integer);

CREATE TABLE Person (
    PersonID INTEGER PRIMARY KEY AUTOINCREMENT, FirstName nvarchar, LastName nvarchar, SocialSecurityNumber nvarchar,
    DateOfBirth datetime, DateOfDeath datetime, IsBlind bit, IsDisabled bit, IsRetired bit, IsDeaf bit,
    IsQualified bit, Title nvarchar, ContactID integer, Occupation nvarchar, OccupationID integer);

CREATE TABLE Contact (
    ContactID INTEGER PRIMARY KEY AUTOINCREMENT, CareOfAddressee nvarchar, ApartmentNumber nvarchar,
    StreetLine1 nvarchar, StreetLine2 nvarchar, City nvarchar, CityID integer, State nvarchar, StateID integer,
    Zipcode nvarchar, DaytimePreference integer, HomeTelephone nvarchar, WorkTelephone nvarchar,
    WorkTelephoneExt nvarchar, FaxNumber nvarchar, Mobile nvarchar, Pager nvarchar, EmailAddress nvarchar,
    IsForeignAddress bit, ForeignRegion nvarchar, ForeignPostalcode nvarchar, ForeignCountry nvarchar);

CREATE TABLE CityLookup (
    CityID INTEGER PRIMARY KEY AUTOINCREMENT, CityName nvarchar NOT NULL, CityAbbreviation nvarchar NOT NULL,
    StateID integer NOT NULL);

CREATE TABLE StateLookup (
    StateID INTEGER PRIMARY KEY AUTOINCREMENT, StateName nvarchar NOT NULL, StateAbbreviation nvarchar);

CREATE TABLE Organisation (
    OrganisationID INTEGER PRIMARY KEY AUTOINCREMENT, OrganisationName nvarchar, OrganisationName2 nvarchar,
    OrganisationDBA nvarchar, ContactID integer, TypeofEntity integer, FederalID nvarchar, FiscalYearEnd integer,
    BusinessBeginDate datetime, BusinessCodeNumber nvarchar, PrincipalActivity nvarchar, AccountingMethod integer,
    OtherAccountingMethod nvarchar, CustomFilter nvarchar);

CREATE TABLE CORTaxReturn (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, DateIncorporated datetime, WhereIncorporated nvarchar,
    ProductOrService nvarchar, LocationOfRecords nvarchar, NoOfShareHolders integer, IsConsolidator bit,
    Is1120FFiler bit, Is1120CFiler bit, IsUSPlaceOfBusiness bit, OrganisationID integer);

CREATE TABLE EXMTaxReturn (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, OrganisationID integer, CustodianPersonID integer,
    C501cParagraphNumber nvarchar, IsSection4947Exemption bit, Is527ExemptPolitical bit, IsUBIReturn990T bit,
    DueDateOfUBTReturn datetime, C990TOtherExempt integer, Website nvarchar, StateOfLegalDomicle nvarchar);

CREATE TABLE FIDTaxReturn (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, FiduciarySocialSecurityNumber nvarchar, EntityName nvarchar,
    EntityNameLine2 nvarchar, TypeOfCharitableTrust nvarchar, FiduciaryTitle nvarchar, FinancialInstEIN nvarchar,
    MultiStNRBene integer, OrganisationID integer);

CREATE TABLE PARTaxReturn (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, PrincipalProduct nvarchar, TaxShelterRegNumber nvarchar,
    TypeofEntity integer, TaxMattersPartnerNumber integer, PartnersCapitalAccounts integer, OrganisationID integer,
    K1ExportTo1040 integer);

CREATE TABLE SCOTaxReturn (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, DateElected datetime, DateIncorporated datetime,
    WhereIncorporated nvarchar, ProductOrService nvarchar, PrincipalProduct nvarchar,
    TaxMattersPersonNumber nvarchar, OrganisationID integer);

CREATE TABLE SubClient (
    SubClientID INTEGER PRIMARY KEY AUTOINCREMENT, SubClientNumber integer NOT NULL,
    TaxReturnID uniqueidentifier NOT NULL, SubClientPersonID integer, SubClientOrganisationID integer,
    TypeOfEntity integer, Relationship nvarchar, RelationshipID integer);

CREATE TABLE RelationshipLookup (
    RelationshipID INTEGER PRIMARY KEY AUTOINCREMENT, Relationship nvarchar NOT NULL);

CREATE TABLE ESTTaxReturn (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, DescendentID integer, DomicileAtDeath nvarchar,
    YearDomicileEstablished integer, HasDiedTestate bit, CitizenshipAtTimeOfDeath nvarchar, EstateFederalID nvarchar,
    Custodian_PersonID integer);

CREATE TABLE OccupationLookup (
    OccupationID INTEGER PRIMARY KEY AUTOINCREMENT, OccupationName nvarchar NOT NULL);

CREATE TABLE GFTTaxReturn (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, TaxPayerID integer, SpouseID integer, CustomFilter nvarchar,
    IsGiftSplitted bit, TaxPayerCitizenship nvarchar, SpouseCitizenship nvarchar, DateChange datetime,
    Spouse_PersonID integer, TaxPayer_PersonID integer, Person_PersonID integer, Person_PersonID1 integer);

CREATE TABLE INDTaxReturn (
    TaxReturnID uniqueidentifier NOT NULL PRIMARY KEY, Salutation nvarchar, IsMFJMFSCompare bit,
    IsLivingWithSpouse bit, FamilyLinkParentID nvarchar, IsKiddieModified bit, LastKiddieTransferDate datetime,
    NumOfClientsInFamilyLink int, MFJLink nvarchar, MFJLinkUID nvarchar, MFJSplitID nvarchar,
    ThirdPartyDesignee nvarchar, DependentStatus integer, SpouseDiedYear integer, TaxPayerID integer,
    SpouseID integer, FilingStatusID integer);

CREATE TABLE FilingStatusLookup (
    FilingStatusID INTEGER PRIMARY KEY AUTOINCREMENT, FilingStatus nvarchar NOT NULL);

CREATE TABLE FormApplTransaction (
    FormApplTID INTEGER PRIMARY KEY AUTOINCREMENT, TaxReturnID uniqueidentifier NOT NULL,
    FormApplID integer NOT NULL, Copies integer);

CREATE TABLE FormApplLookup (
    FormApplID INTEGER PRIMARY KEY AUTOINCREMENT, FormApplName nvarchar NOT NULL, FormApplDescription nvarchar,
    ModuleID integer NOT NULL, FieldIdentifier nvarchar);

CREATE TABLE ModuleLookup (
    ModuleID INTEGER PRIMARY KEY AUTOINCREMENT, ModuleName nvarchar NOT NULL, ModuleChar nvarchar,
    ModuleAbbreviation nvarchar, ModuleForm nvarchar);

CREATE TABLE CategoryLookup (
    CategoryID INTEGER PRIMARY KEY AUTOINCREMENT, CategoryName nvarchar NOT NULL, CategoryDescription nvarchar,
    ModuleID integer NOT NULL);

CREATE TABLE TaxDataLookup (
    TaxDataID INTEGER PRIMARY KEY AUTOINCREMENT, TaxDataName nvarchar NOT NULL, TaxDataDescription nvarchar,
    CategoryID integer, FieldIdentifier nvarchar, ModuleID integer NOT NULL);

CREATE TABLE TaxDataTransaction (
    TaxDataTID INTEGER PRIMARY KEY AUTOINCREMENT, TaxReturnID uniqueidentifier NOT NULL, TaxDataID integer NOT NULL,
    Amount real);

CREATE TABLE TaxLawLookup (
    TaxLawID INTEGER PRIMARY KEY AUTOINCREMENT, TaxLawName nvarchar NOT NULL, TaxLawDescription nvarchar,
    TaxLawVersion integer NOT NULL, ShowCheckMark bit, FieldIdentifier nvarchar, ModuleID integer);

CREATE TABLE TaxLawTransaction (
    TaxLawTID INTEGER PRIMARY KEY AUTOINCREMENT, TaxReturnID uniqueidentifier NOT NULL, TaxLawID integer NOT NULL,
    Amount real, IsImpacted bit);

CREATE TABLE PPRAccessCodeTransaction (
    AccessCodeTID INTEGER PRIMARY KEY AUTOINCREMENT, TaxReturnID uniqueidentifier NOT NULL,
    AccessCodeID integer NOT NULL, AccessCode nvarchar);

CREATE TABLE PPRAccessCodeLookup (
    AccessCodeID INTEGER PRIMARY KEY AUTOINCREMENT, AccessCodeName nvarchar NOT NULL, AccessCodeState nvarchar);

CREATE TABLE ReturnStatusLookup (
    ReturnStatusID INTEGER PRIMARY KEY AUTOINCREMENT, ReturnStatusName nvarchar NOT NULL,
    ReturnStatusDescription nvarchar);

CREATE TABLE ReturnStatusTransaction (
    ReturnStatusTID INTEGER PRIMARY KEY AUTOINCREMENT, TaxReturnID uniqueidentifier NOT NULL,
    ReturnStatusID integer NOT NULL, ReturnStatusUpdateDate datetime, ReturnStatusInitals nvarchar);

CREATE TABLE StatusTransaction (
    StatusTID INTEGER PRIMARY KEY AUTOINCREMENT, TaxReturnID uniqueidentifier NOT NULL, StatusID integer NOT NULL,
    StatusValueID integer, StatusDate datetime);

CREATE TABLE StatusLookup (
    StatusID INTEGER PRIMARY KEY AUTOINCREMENT, StatusName nvarchar NOT NULL, StatusDescription nvarchar,
    StatusInitials nvarchar);

CREATE TABLE StatusValueLookup (
    StatusValueID INTEGER PRIMARY KEY AUTOINCREMENT, StatusID integer NOT NULL, StatusValue integer NOT NULL,
    StatusText nvarchar);

CREATE TABLE AppointmentDetails (
    AppointmentDetailID int NOT NULL PRIMARY KEY, AppointmentType int NOT NULL,
    AppointmentDateTime datetime NOT NULL, AppointmentLocation nvarchar, AppointmentDuration int NOT NULL,
    AppointmentContact nvarchar, Comment nvarchar);

CREATE TABLE Appointments (
    AppointmentID INTEGER PRIMARY KEY AUTOINCREMENT, PreparerID int NOT NULL, ClientID nvarchar, ClientName nvarchar,
    ClientPhone nvarchar, TaxModule int NOT NULL, IsClientInDB bit NOT NULL, IsRecurring bit NOT NULL,
    RecurringDetailID int NOT NULL);

CREATE TABLE RecurringDetails (
    RecurringDetailID INTEGER PRIMARY KEY AUTOINCREMENT, StartTime datetime NOT NULL, EndTime datetime NOT NULL,
    Occurs int NOT NULL, Switch int NOT NULL, EveryX int NOT NULL, DayOf int NOT NULL, EveryOccur int NOT NULL);

CREATE TABLE ToDos (
    ToDoID INTEGER PRIMARY KEY AUTOINCREMENT, PreparerID int NOT NULL, CreatedOn datetime NOT NULL,
    CompletedOn datetime, Status bit NOT NULL, Description nvarchar NOT NULL, Priority int NOT NULL);

-- A status added without a relation id relates to itself, so each status stays its own row until a
-- replacement names its relation id.
CREATE TRIGGER efstate_stsrelid AFTER INSERT ON efstate WHEN new.stsrelid = 0
BEGIN
    UPDATE efstate SET stsrelid = new.id WHERE id = new.id;
END;

-- The latest status of each e-filing rec type: greatest status date, then the last added.
CREATE VIEW eflateststate AS
    SELECT r.id AS efilingrectype,
           (SELECT s.id FROM efstate s WHERE s.efilingrectype = r.id ORDER BY s.statusdate DESC, s.id DESC LIMIT 1) AS efstate
    FROM efilingrectype r;

CREATE VIEW eftopstatusview AS
    SELECT r.id AS Id, c.clientid AS Clientid, r.rectype AS Rectype, r.instanceid AS Instanceid,
           r.submissionid AS Submissionid, s.status AS Status, s.statusdate AS Statusdate
    FROM efilingrectype r
    JOIN efilingtype t ON t.id = r.efilingtype
    JOIN efilableclient ec ON ec.id = t.efilableclient
    JOIN Client c ON c.id = ec.client
    JOIN eflateststate l ON l.efilingrectype = r.id
    JOIN efstate s ON s.id = l.efstate;

CREATE VIEW efview AS
    SELECT r.id AS Id, c.clientname AS Clientname, c.clientid AS Clientid, r.submissionid AS Efsubmisid,
           r.efsnxtstep AS Efsnxtstep1, c.lockstaind AS Lockstaind, c.pshash AS Pshash, c.ssnein AS Ssnein,
           c.fidostaind AS Fidostaind, c.obirstaind AS Obirstaind, ec.fefmclhpho AS Fefmclhpho,
           ec.fefmfrtype AS Fefmfrtype, t.aaststaind AS Aaststaind, r.efattchind AS Efattchind,
           t.fefdmeth AS Fefdmeth, ep.fefcpbd AS Fefcpbd, t.fefhdclst AS Fefhdclst, t.fefhdeefin AS Fefhdeefin,
           t.fefhdpay AS Fefhdpay, t.fefhdrit AS Fefhdrit, t.fefrefund AS Fefrefund, t.formsetid AS Formsetid,
           t.rtntype AS Rtntype, t.schdistnum AS Schdistnum, t.statecode AS Statecode, r.rectype AS Rectype,
           s.status AS Status, s.statusdate AS Statusdate, c.datafile AS Datafile
    FROM efilingrectype r
    JOIN efilingtype t ON t.id = r.efilingtype
    JOIN efilableclient ec ON ec.id = t.efilableclient
    JOIN Client c ON c.id = ec.client
    LEFT JOIN efestimatedpayments ep ON ep.efilingtype = t.id
    LEFT JOIN eflateststate l ON l.efilingrectype = r.id
    LEFT JOIN efstate s ON s.id = l.efstate;

-- Lookup rows. ModuleID follows the data access service's ModuleType; FilingStatusID 2 is the joint
-- return. Field identifiers carry the prefix the service sorts them by: C6_ forms (FormAppl), C7_ tax
-- data, C8_ tax law.
INSERT INTO ModuleLookup (ModuleID, ModuleName, ModuleChar, ModuleAbbreviation, ModuleForm) VALUES
    (1, 'Individual', 'I', 'IND', '1040'), (2, 'Partnership', 'P', 'PAR', '1065'),
    (3, 'Corporation', 'C', 'COR', '1120'), (4, 'S Corporation', 'S', 'SCO', '1120S'),
    (5, 'Fiduciary', 'F', 'FID', '1041'), (6, 'Exempt Organization', 'R', 'EXM', '990'),
    (7, 'Estate', 'T', 'EST', '706'), (8, 'Gift', 'N', 'GFT', '709'), (9, 'Benefit Plan', 'B', 'BFT', '5500');
INSERT INTO FilingStatusLookup (FilingStatusID, FilingStatus) VALUES
    (1, 'Single'), (2, 'Married filing jointly'), (3, 'Married filing separately'), (4, 'Head of household'),
    (5, 'Qualifying widow(er)');
INSERT INTO PPRAccessCodeLookup (AccessCodeID, AccessCodeName, AccessCodeState) VALUES
    (1, 'Federal access code', 'US'), (2, 'California access code', 'CA'), (3, 'New York access code', 'NY');
INSERT INTO CategoryLookup (CategoryID, CategoryName, CategoryDescription, ModuleID) VALUES
    (1, 'Income', 'Income', 1), (2, 'Income', 'Income', 2);
INSERT INTO FormApplLookup (FormApplID, FormApplName, FormApplDescription, ModuleID, FieldIdentifier) VALUES
    (1, '1040', 'Individual income tax return', 1, 'C6_F1040'), (2, 'Schedule A', 'Itemized deductions', 1, 'C6_SCHA'),
    (3, 'Schedule C', 'Profit or loss from business', 1, 'C6_SCHC'), (4, '1065', 'Partnership return', 2, 'C6_F1065'),
    (5, 'Schedule K-1', 'Partner''s share', 2, 'C6_SCHK1');
INSERT INTO TaxDataLookup (TaxDataID, TaxDataName, TaxDataDescription, CategoryID, FieldIdentifier, ModuleID) VALUES
    (1, 'Wages', 'Wages, salaries, tips', 1, 'C7_WAGES', 1), (2, 'Refund', 'Refund amount', 1, 'C7_REFUND', 1),
    (3, 'Ordinary income', 'Ordinary business income', 2, 'C7_ORDINC', 2);
INSERT INTO TaxLawLookup (TaxLawID, TaxLawName, TaxLawDescription, TaxLawVersion, ShowCheckMark, FieldIdentifier, ModuleID) VALUES
    (1, 'Standard deduction', 'Standard deduction amount', 1, 1, 'C8_STDDED', 1),
    (2, 'Exemption amount', 'Personal exemption', 1, 0, 'C8_EXEMPT', 1),
    (3, 'Section 179 limit', 'Section 179 expense limit', 1, 1, 'C8_SEC179', 2);
INSERT INTO StatusLookup (StatusID, StatusName, StatusDescription, StatusInitials) VALUES
    (1, 'Review', 'Return reviewed', 'RV'), (2, 'Signed', 'Signature received', 'SG');
INSERT INTO StatusValueLookup (StatusValueID, StatusID, StatusValue, StatusText) VALUES
    (1, 1, 0, 'Not reviewed'), (2, 1, 1, 'Reviewed'), (3, 2, 0, 'Not signed'), (4, 2, 1, 'Signed');
INSERT INTO ReturnStatusLookup (ReturnStatusID, ReturnStatusName, ReturnStatusDescription) VALUES
    (1, 'In progress', 'Return in progress'), (2, 'Complete', 'Return complete'), (3, 'Filed', 'Return filed');
INSERT INTO RelationshipLookup (RelationshipID, Relationship) VALUES (1, 'Son'), (2, 'Daughter'), (3, 'Parent');

PRAGMA user_version = 16;
