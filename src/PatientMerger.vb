''' <summary>
''' Builds the fixed set of merge targets as MergeItem entries, one per table, each carrying the
''' columns that hold a patient id. GetList is the only member and keeps no state, so each call
''' yields a new ArrayList.
''' </summary>
Public Class PatientMerger
    ''' <summary>
    ''' Lists every table and column that holds a patient id to be repointed during a merge. A
    ''' referencing table left off this list keeps rows pointing at the duplicate patient. Updates
    ''' run in list order. An entry with only a table name uses the PATIENT_ID column. An entry that
    ''' names columns updates each of them separately.
    ''' </summary>
    Public Shared Function GetList() As ArrayList
        ' A new list per call means a caller that reorders or trims it does not change what later
        ' calls return.
        Dim lst As New ArrayList()
        ' The only entry with two columns: Fields becomes patient_id then pat_patient_id, so this
        ' table gets two separate column updates.
        lst.Add(New MergeItem("himc_claim", "patient_id", "pat_patient_id"))
        ' Entries from here through HICAP_CLAIM_DETAIL each pass one column name, so MergeItem
        ' stores that name instead of PATIENT_ID.
        lst.Add(New MergeItem("IHIHISTORY", "IHH_PATIENT_ID"))
        lst.Add(New MergeItem("IHI_AUDIT", "IHAPATIENT_ID"))
        lst.Add(New MergeItem("IHI_BATCH", "IB_PATIENT_ID"))
        lst.Add(New MergeItem("mims_current_medication", "MIMS_PATIENT_ID"))
        lst.Add(New MergeItem("PCEHR_DRAFT", "PCD_PATIENT_ID"))
        lst.Add(New MergeItem("PD_MSG_PROCESSED", "PD_MSG_PRO_PATIENT_ID "))
        lst.Add(New MergeItem("TREATMENT_PLAN ", "TP_PATIENT_ID "))
        lst.Add(New MergeItem("acir_encounter", "ACIR_EN_PATIENT_ID"))

        lst.Add(New MergeItem("appointment_recall", "RECALL_PATIENT_ID"))
        lst.Add(New MergeItem("bill", "BILL_PATIENT_ID"))
        lst.Add(New MergeItem("HICAP_CLAIM_DETAIL", "HCD_PATIENT_ID"))

        ' From here on each entry passes only a table name, so its Fields holds the single value
        ' PATIENT_ID; appointment comes ahead of the clinical tables in list order.
        lst.Add(New MergeItem("appointment"))

        lst.Add(New MergeItem("allergy"))
        lst.Add(New MergeItem("family_history"))
        lst.Add(New MergeItem("medical_history"))
        lst.Add(New MergeItem("mims_prescription"))
        lst.Add(New MergeItem("patient_correspondence"))
        lst.Add(New MergeItem("patient_encounter"))
        lst.Add(New MergeItem("PATIENT_ENCOUNTER_SYMPTOM"))
        lst.Add(New MergeItem("PATIENT_MEASUREMENTS"))
        lst.Add(New MergeItem("patient_obstetric"))
        lst.Add(New MergeItem("PATIENT_MEASURE_LIST"))
        lst.Add(New MergeItem("PATIENT_REMINDER "))
        lst.Add(New MergeItem("PATIENT_WARNING "))
        lst.Add(New MergeItem("patient_claim"))
        lst.Add(New MergeItem("pd_request"))
        lst.Add(New MergeItem("PD_PATIENT_OBSERVATION_REQUEST "))
        lst.Add(New MergeItem("rd_request"))

        lst.Add(New MergeItem("REFERRAL "))

        lst.Add(New MergeItem("SMS"))

        lst.Add(New MergeItem("encounter_measurements"))
        lst.Add(New MergeItem("hac_encounter"))
        lst.Add(New MergeItem("hpatient_pvtfund"))
        lst.Add(New MergeItem("hvoucher_details"))
        lst.Add(New MergeItem("himc_voucher"))
        lst.Add(New MergeItem("hopv"))
        lst.Add(New MergeItem("encounter_cns"))
        lst.Add(New MergeItem("encounter_cvs"))
        lst.Add(New MergeItem("encounter_rs"))
        lst.Add(New MergeItem("encounter_lcm"))
        lst.Add(New MergeItem("encounter_end"))
        lst.Add(New MergeItem("encounter_hps"))
        lst.Add(New MergeItem("encounter_ent"))
        lst.Add(New MergeItem("encounter_git"))
        lst.Add(New MergeItem("encounter_gus"))
        lst.Add(New MergeItem("encounter_eye"))
        lst.Add(New MergeItem("encounter_skin"))
        lst.Add(New MergeItem("internal_message"))
        lst.Add(New MergeItem("pap"))
        lst.Add(New MergeItem("pat_enc_icpc2"))
        lst.Add(New MergeItem("dev_patient_ecg"))
        lst.Add(New MergeItem("dev_patient_spiro"))
        lst.Add(New MergeItem("patient_sterilization"))
        lst.Add(New MergeItem("PATIENT_VACC_CARE_PLAN"))
        ' Returns 55 entries: 12 that name their columns and 43 that fall back to PATIENT_ID, in
        ' the order added.
        Return lst

    End Function
End Class
