Option Explicit On

''' <summary>
''' Ids of the interface strings: the number before "^" on each line of a language pack's
''' interface.txt.
''' </summary>
Friend Module InterfaceStringIds

    ' database for this version of software (3.7)
    Friend Const LandanexDatabaseDate As String = "10-4-2015"

    ' Interface Strings
    Friend Const IS_About_Prinodor_LandaNex_Offline As Integer = 1
    Friend Const IS_OK As Integer = 2
    Friend Const IS_Update_Info As Integer = 3
    Friend Const IS_Database_Date As Integer = 4
    Friend Const IS_Developed_by As Integer = 5
    Friend Const IS_For_information_about_PRINODOR_visit_ As Integer = 6
    Friend Const IS_For_futher_information_about_LandaNex__support_and_to_download_the_latest_database_visit_our_web_site_ As Integer = 7
    Friend Const IS_Prinodor_LandaNex_Offline As Integer = 8
    ''' <summary>
    ''' The values skip from 8 to 10. No constant here holds 9, so code that counts through the
    ''' range one by one will meet values with no name.
    ''' </summary>
    Friend Const IS_Database_updated_succesfully_ As Integer = 10
    Friend Const IS_New_database_date_ As Integer = 11
    Friend Const IS_Error_routine_initialization As Integer = 12
    Friend Const IS_Copying_existing_database As Integer = 13
    Friend Const IS_Error_copying_existing_database As Integer = 14
    Friend Const IS_Checking_copied_database As Integer = 15
    ''' <summary>
    ''' The suffix 1 only keeps this name apart from the one holding 14. The two are separate
    ''' values, and one cannot stand in for the other.
    ''' </summary>
    Friend Const IS_Error_copying_existing_database1 As Integer = 16
    Friend Const IS_Invalid_data As Integer = 17
    Friend Const IS_Error_opening_database As Integer = 18
    Friend Const IS_Opening_copied_database As Integer = 19
    Friend Const IS_Error_clearing_database As Integer = 20
    Friend Const IS_Cleaning_copied_database As Integer = 21
    Friend Const IS_Error_selecting_data_file As Integer = 22
    Friend Const IS_Selecting_data_file As Integer = 23
    Friend Const IS_Select_Downloaded_Data_File As Integer = 24
    Friend Const IS_Ericard_data As Integer = 25
    Friend Const IS_No_data_file_selected As Integer = 26
    Friend Const IS_Error_importing_data As Integer = 27
    Friend Const IS_Error_compacting_database As Integer = 28
    Friend Const IS_Compacting_new_database As Integer = 29
    Friend Const IS_Error_making_database_backup As Integer = 30
    Friend Const IS_Backing_up_database As Integer = 31
    Friend Const IS_Error_trying_to_connect_new_database As Integer = 32
    Friend Const IS_Trying_to_connect_new_database As Integer = 33
    Friend Const IS_Error_renaming_new_database As Integer = 34
    Friend Const IS_Renaming_new_database As Integer = 35
    Friend Const IS_Restoring_connections As Integer = 36
    Friend Const IS_Error_reading_data_file As Integer = 37
    Friend Const IS_Importing_data__line___ As Integer = 38
    Friend Const IS_Incompatible_format_of_data_file__import_stopped As Integer = 39
    Friend Const IS_The_data_in_selected_file_are_older_then_you_use_now__do_you_want_to_switch_using_it_anyway_ As Integer = 40
    Friend Const IS___1_lines_read____2_lines_skipped_           As Integer = 41
    ''' <summary>
    ''' 42 is skipped, so no constant holds it.
    ''' </summary>
    Friend Const IS_The_database_could_not_be_opened_ As Integer = 43
    Friend Const IS_Critical_Error_ As Integer = 44
    Friend Const IS_Card___1__of___2 As Integer = 45
    Friend Const IS_Substance___1__of___2 As Integer = 46
    Friend Const IS_Are_you_sure_ As Integer = 47
    Friend Const IS_Rendering___ As Integer = 48
    ''' <summary>
    ''' 49 is skipped, as is 54 before value 55 further down.
    ''' </summary>
    Friend Const IS_Disclaimer As Integer = 50
    Friend Const IS_Disclaimer_Text As Integer = 51
    Friend Const IS_I_agree As Integer = 52
    Friend Const IS_I_disagree As Integer = 53
    Friend Const IS_Select_substances_matching_all_of_the_criteria As Integer = 55
    Friend Const IS_Select_substances_matching_any_of_the_criteria As Integer = 56
    Friend Const IS_New_Search As Integer = 57
    Friend Const IS_Find_Now As Integer = 58
    Friend Const IS_Ready As Integer = 59
    Friend Const IS_ERIC As Integer = 60
    Friend Const IS_HIN As Integer = 61
    Friend Const IS_ADR_Label As Integer = 62
    Friend Const IS_UN_Number As Integer = 63
    Friend Const IS_Name As Integer = 64
    Friend Const IS_File As Integer = 65
    Friend Const IS_Open_Database___ As Integer = 66
    Friend Const IS_Update_Database As Integer = 67
    Friend Const IS_Export_Database As Integer = 68
    Friend Const IS_Print___ As Integer = 69
    Friend Const IS_Print_Setup___ As Integer = 70
    Friend Const IS_Exit As Integer = 71
    Friend Const IS_Language As Integer = 72
    Friend Const IS_Interface_language As Integer = 73
    Friend Const IS_Data_language As Integer = 74
    Friend Const IS_Help As Integer = 75
    Friend Const IS_About_ As Integer = 76
    ''' <summary>
    ''' The numbered copies (IS_Disclaimer1 here, IS_Disclaimer2 and IS_Disclaimer3 further down)
    ''' each hold their own value, 77, 149 and 152. Changing one leaves the others alone.
    ''' </summary>
    Friend Const IS_Disclaimer1 As Integer = 77
    ''' <summary>
    ''' 78 is separate from IS_UN_Number's 63 and IS_UN_Number2's 164. Pick the one whose value the
    ''' caller expects, not the one whose name fits.
    ''' </summary>
    Friend Const IS_UN_Number1 As Integer = 78
    Friend Const IS_Substance_Name As Integer = 79
    Friend Const IS_HIN1 As Integer = 80
    Friend Const IS_ADR_Label1 As Integer = 81
    Friend Const IS_ADR_Classification As Integer = 82
    Friend Const IS_ERIC1 As Integer = 83
    Friend Const IS_Default As Integer = 84
    Friend Const IS_Yes As Integer = 85
    Friend Const IS_Open_Database As Integer = 86
    Friend Const IS_Database_Files As Integer = 87
    Friend Const IS_The_database_could_not_be_opened1_ As Integer = 88
    Friend Const IS_Please_select_at_least_one_search_criteria As Integer = 89
    Friend Const IS_Searching___ As Integer = 90
    Friend Const IS_No_Records_found As Integer = 91
    Friend Const IS_1_Record_found As Integer = 92
    Friend Const IS____Records_found As Integer = 93
    Friend Const IS_Printing_page___1_of___2 As Integer = 94
    Friend Const IS_Prinodor_LandaNex_Offline___Print_Preview As Integer = 95
    Friend Const IS_Printing___ As Integer = 96
    Friend Const IS_Cancel As Integer = 97
    Friend Const IS_on_the__s_on__s As Integer = 98
    Friend Const IS_Now_printing_Page__d_of__e As Integer = 99
    Friend Const IS_Whole_Page___Page_Width___Two_Pages___Thumbnail As Integer = 100
    ''' <summary>
    ''' 101 is skipped between the values 100 and 102.
    ''' </summary>
    Friend Const IS_Print_Selection As Integer = 102
    Friend Const IS_Preview As Integer = 103
    Friend Const IS_Setup___ As Integer = 104
    Friend Const IS_Print_Order As Integer = 105
    Friend Const IS_Order_by_Substance_name As Integer = 106
    Friend Const IS_Order_by_UN_Number As Integer = 107
    Friend Const IS_What_would_you_like_to_print_ As Integer = 108
    Friend Const IS_LandaNex_per_substance_selected As Integer = 109
    Friend Const IS_LandaNex_selected As Integer = 110
    Friend Const IS_All_LandaNex_per_substance As Integer = 111
    Friend Const IS_All_LandaNex As Integer = 112
    Friend Const IS_Complete_list_of_substance_data As Integer = 113
    ''' <summary>
    ''' Four Cancel identifiers exist: 97, 114, 116 and the later 124. They are kept apart only by
    ''' their suffix and value.
    ''' </summary>
    Friend Const IS_Cancel1 As Integer = 114
    Friend Const IS_Print As Integer = 115
    Friend Const IS_Cancel2 As Integer = 116
    Friend Const IS_Preparing___ As Integer = 117
    ''' <summary>
    ''' 118 is skipped, and 121 is skipped further down before 122.
    ''' </summary>
    Friend Const IS_Importing_Data As Integer = 119
    Friend Const IS_Stop As Integer = 120
    Friend Const IS_Update_Database1 As Integer = 122
    Friend Const IS_Continue As Integer = 123
    Friend Const IS_Cancel3 As Integer = 124
    Friend Const IS_Because_of_big_data_amount_update_process_may_take_a_while__please_be_patient_ As Integer = 125
    Friend Const IS_When_downloaded_file_will_be_available_press_Continue_button_and_select_it_in_a_next_dialog__Database_update_process_will_start_ As Integer = 126
    Friend Const IS_To_start_database_update_process_you_first_need_to_obtain_latest_export_file_from_Landanex_Web_Site As Integer = 127
    Friend Const IS_Click_here_to_start_download_immediately_ As Integer = 128
    Friend Const IS_On_Windows_NT__Windows_2000__Windows_XP_user_should_have_administrative_privileges_to_update_database_ As Integer = 129
    Friend Const IS_Warning_ As Integer = 130
    Friend Const IS_Your_Database_Date_ As Integer = 131
    ''' <summary>
    ''' The values jump from 131 to 134, so 132 and 133 have no constant.
    ''' </summary>
    Friend Const IS_No_Substances_have_been_selected_ As Integer = 134
    Friend Const IS_Card_could_not_be_shown_for_administrative_reasons_ As Integer = 135
    Friend Const IS_Please_contact_Garmerex_ As Integer = 136
    Friend Const IS_Application_not_registered_ As Integer = 137
    ''' <summary>
    ''' The suffix 4 does not count earlier copies: no IS_ADR_Classification3 exists, and this holds
    ''' 138 next to 82 and 159.
    ''' </summary>
    Friend Const IS_ADR_Classification4 As Integer = 138
    Friend Const IS_Developed_by_Garmerex_Automatisering_B_V_ As Integer = 139
    Friend Const IS_Version______ As Integer = 140
    ''' <summary>
    ''' 141 is skipped, as is 146 before value 147.
    ''' </summary>
    Friend Const IS_Show_Both As Integer = 142
    Friend Const IS_ERI_only As Integer = 143
    Friend Const IS_Substance_only As Integer = 144
    Friend Const IS_Font_Size As Integer = 145
    ''' <summary>
    ''' This is apart from IS_I_agree at 52, just as IS_I_disagree1 at 148 is apart from 53.
    ''' </summary>
    Friend Const IS_I_agree1 As Integer = 147
    Friend Const IS_I_disagree1 As Integer = 148
    Friend Const IS_Disclaimer2 As Integer = 149
    Friend Const IS_Loading_Controls___ As Integer = 150
    Friend Const IS_Info As Integer = 151
    Friend Const IS_Disclaimer3 As Integer = 152
    Friend Const IS_About As Integer = 153
    Friend Const IS_Options As Integer = 154
    Friend Const IS_Search_Criteria As Integer = 155
    Friend Const IS_Loading_ As Integer = 156
    Friend Const IS_HIN2 As Integer = 157
    Friend Const IS_ADR_Label2 As Integer = 158
    Friend Const IS_ADR_Classification2 As Integer = 159
    Friend Const IS_ERIC2 As Integer = 160
    Friend Const IS_Default2 As Integer = 161
    Friend Const IS_Use_Any As Integer = 162
    Friend Const IS_Use_All As Integer = 163
    Friend Const IS_UN_Number2 As Integer = 164
    Friend Const IS_Search As Integer = 165
    Friend Const IS_Substance_Name2 As Integer = 166
    Friend Const IS_Reset As Integer = 167
    Friend Const IS_Substances As Integer = 168
    Friend Const IS_Please_wait_while_data_loads As Integer = 169
    Friend Const IS_Loading_HIN_list___ As Integer = 170
    Friend Const IS_Loading_ADR_Label_list___ As Integer = 171
    Friend Const IS_Loading_LandaNex_list___ As Integer = 172
    Friend Const IS_Loading_Titles_list___ As Integer = 173
    Friend Const IS_Loading_formats___ As Integer = 174
    Friend Const IS_Loading_Strings___ As Integer = 175
    Friend Const IS_Loading_Substances___ As Integer = 176
    Friend Const IS_Loading_Sources___ As Integer = 177
    ''' <summary>
    ''' This repeats IS_Please_select_at_least_one_search_criteria by name but holds 178 rather than
    ''' 89.
    ''' </summary>
    Friend Const IS_Please_select_at_least_one_search_criteria1 As Integer = 178
    Friend Const IS_Only_integer_can_be_used_as_UN_Number_ As Integer = 179
    Friend Const IS_Wildcard_ast_can_be_used_only_as_first_character_in_Substance_name_ As Integer = 180
    Friend Const IS_Wildcard_perc_can_be_used_only_as_first_character_in_Substance_name_ As Integer = 181
    Friend Const IS____substances_found As Integer = 182
    Friend Const IS_No_substances_matched_your_criteria_have_been_found As Integer = 183
    Friend Const IS_Updating_Titles_list___ As Integer = 184
    Friend Const IS_Updating_Strings___ As Integer = 185
    Friend Const IS_Updating_Substances___ As Integer = 186
    Friend Const IS_Cards_language As Integer = 187
    Friend Const IS_Interface_language1 As Integer = 188
    Friend Const IS_Options1 As Integer = 189
    Friend Const IS_Display_in_Card_ As Integer = 190
    Friend Const IS_Substance_Info As Integer = 191
    Friend Const IS_ERI_Info As Integer = 192
    Friend Const IS_Display_Card_Full_Screen As Integer = 193
    Friend Const IS_Cards_font_size As Integer = 194
End Module
