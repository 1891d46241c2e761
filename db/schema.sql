/* The tables PatientMerge reads and repoints: PATIENT, every table and column that
   PatientMerger.GetList names, and PATIENT_S_A_HABIT. */
create table PATIENT (
  PATIENT_ID integer not null primary key,
  PATIENT_LNAME varchar(40),
  PATIENT_FNAME varchar(40),
  PATIENT_MI varchar(40),
  PATIENT_TITLE varchar(10),
  PATIENT_PREF_NAME varchar(40),
  PATIENT_DOB date,
  PATIENT_MEDICARE varchar(12),
  PATIENT_MEDICARE_EXT varchar(2),
  FAMILY_ID integer,
  PATIENT_SEX char(1),
  PATIENT_ACTIVE char(1),
  PATIENT_DECEASED char(1),
  PATIENT_FILE_NUMBER varchar(20),
  PATIENT_FAMILY_HEAD char(1),
  PATIENT_NUMBER integer,
  PATIENT_APP_DNA integer,
  PATIENT_APP_COUNT integer,
  PATIENT_NEXT_INCOMP_REMIND_DATE date,
  PATIENT_BILLING_TYPE varchar(10),
  PATIENT_BILL_AGENCY_CODE varchar(10),
  PATIENT_NEXTOFKIN varchar(60),
  PATIENT_NEXTOFKIN_PHONE varchar(20));
create table PATIENT_S_A_HABIT (PATIENT_ID integer);
create table HIMC_CLAIM (PATIENT_ID integer, PAT_PATIENT_ID integer);
create table IHIHISTORY (IHH_PATIENT_ID integer);
create table IHI_AUDIT (IHAPATIENT_ID integer);
create table IHI_BATCH (IB_PATIENT_ID integer);
create table MIMS_CURRENT_MEDICATION (MIMS_PATIENT_ID integer);
create table PCEHR_DRAFT (PCD_PATIENT_ID integer);
create table PD_MSG_PROCESSED (PD_MSG_PRO_PATIENT_ID integer);
create table TREATMENT_PLAN (TP_PATIENT_ID integer);
create table ACIR_ENCOUNTER (ACIR_EN_PATIENT_ID integer);
create table APPOINTMENT_RECALL (RECALL_PATIENT_ID integer);
create table BILL (BILL_PATIENT_ID integer);
create table HICAP_CLAIM_DETAIL (HCD_PATIENT_ID integer);
create table APPOINTMENT (PATIENT_ID integer);
create table ALLERGY (PATIENT_ID integer);
create table FAMILY_HISTORY (PATIENT_ID integer);
create table MEDICAL_HISTORY (PATIENT_ID integer);
create table MIMS_PRESCRIPTION (PATIENT_ID integer);
create table PATIENT_CORRESPONDENCE (PATIENT_ID integer);
create table PATIENT_ENCOUNTER (PATIENT_ID integer);
create table PATIENT_ENCOUNTER_SYMPTOM (PATIENT_ID integer);
create table PATIENT_MEASUREMENTS (PATIENT_ID integer);
create table PATIENT_OBSTETRIC (PATIENT_ID integer);
create table PATIENT_MEASURE_LIST (PATIENT_ID integer);
create table PATIENT_REMINDER (PATIENT_ID integer);
create table PATIENT_WARNING (PATIENT_ID integer);
create table PATIENT_CLAIM (PATIENT_ID integer);
create table PD_REQUEST (PATIENT_ID integer);
create table PD_PATIENT_OBSERVATION_REQUEST (PATIENT_ID integer);
create table RD_REQUEST (PATIENT_ID integer);
create table REFERRAL (PATIENT_ID integer);
create table SMS (PATIENT_ID integer);
create table ENCOUNTER_MEASUREMENTS (PATIENT_ID integer);
create table HAC_ENCOUNTER (PATIENT_ID integer);
create table HPATIENT_PVTFUND (PATIENT_ID integer);
create table HVOUCHER_DETAILS (PATIENT_ID integer);
create table HIMC_VOUCHER (PATIENT_ID integer);
create table HOPV (PATIENT_ID integer);
create table ENCOUNTER_CNS (PATIENT_ID integer);
create table ENCOUNTER_CVS (PATIENT_ID integer);
create table ENCOUNTER_RS (PATIENT_ID integer);
create table ENCOUNTER_LCM (PATIENT_ID integer);
create table ENCOUNTER_END (PATIENT_ID integer);
create table ENCOUNTER_HPS (PATIENT_ID integer);
create table ENCOUNTER_ENT (PATIENT_ID integer);
create table ENCOUNTER_GIT (PATIENT_ID integer);
create table ENCOUNTER_GUS (PATIENT_ID integer);
create table ENCOUNTER_EYE (PATIENT_ID integer);
create table ENCOUNTER_SKIN (PATIENT_ID integer);
create table INTERNAL_MESSAGE (PATIENT_ID integer);
create table PAP (PATIENT_ID integer);
create table PAT_ENC_ICPC2 (PATIENT_ID integer);
create table DEV_PATIENT_ECG (PATIENT_ID integer);
create table DEV_PATIENT_SPIRO (PATIENT_ID integer);
create table PATIENT_STERILIZATION (PATIENT_ID integer);
create table PATIENT_VACC_CARE_PLAN (PATIENT_ID integer);
