/*
 * Holds one lazily created instance of each service for callers sharing a session. Each property
 * builds its service on the first read and returns that same object afterwards. Since the service
 * constructors create their repositories, no repository exists until its property is first used.
 * Separate ServiceSession objects do not share instances.
 */
namespace AccessUploadOfChina.Service
{
    public class ServiceSession
    {
        /// <summary>
        /// Stays null until UserList is first read.
        /// </summary>
        private UserList _userList;
        /// <summary>
        /// 用户登录的
        /// </summary>
        public UserList UserList
        {
            get
            {
                if (_userList == null)
                {
                    _userList = new UserList();
                }
                return _userList;
            }
        }

        private CardRecord _cardRecord;
        /// <summary>
        /// Repeated reads return the same CardRecord service, and with it the same repository.
        /// </summary>
        public CardRecord CardRecord
        {
            get
            {
                if (_cardRecord == null)
                {
                    _cardRecord = new CardRecord();
                }
                return _cardRecord;
            }
        }
        private Department _department;
        public Department Department
        {
            get
            {
                if (_department == null)
                {
                    _department = new Department();
                }
                return _department;
            }
        }
        private Department_China_Upload _department_China_Upload;
        /// <summary>
        /// Gives access to the department upload table's updates and counts; the Department
        /// property above only reads department lists.
        /// </summary>
        public Department_China_Upload Department_China_Upload
        {
            get
            {
                if (_department_China_Upload == null)
                {
                    _department_China_Upload = new Department_China_Upload();
                }
                return _department_China_Upload;
            }
        }

        private CardRecord_China_Upload _cardRecord_China_Upload;
        public CardRecord_China_Upload CardRecord_China_Upload
        {
            get
            {
                if (_cardRecord_China_Upload == null)
                {
                    _cardRecord_China_Upload = new CardRecord_China_Upload();
                }
                return _cardRecord_China_Upload;
            }
        }
        private Personnel _personnel;
        /// <summary>
        /// Personnel and Personnel_China_Upload are separate services with separate repositories:
        /// the first only reads, the second also updates and deletes upload rows.
        /// </summary>
        public Personnel Personnel
        {
            get
            {
                if (_personnel == null)
                {
                    _personnel = new Personnel();
                }
                return _personnel;
            }
        }

        private Personnel_China_Upload _personnel_China_Upload;
        public Personnel_China_Upload Personnel_China_Upload
        {
            get
            {
                if (_personnel_China_Upload == null)
                {
                    _personnel_China_Upload = new Personnel_China_Upload();
                }
                return _personnel_China_Upload;
            }
        }
        private SystemInfo _systemInfo;
        /// <summary>
        /// SystemInfo is the same service type that ServiceHelper constructs on every call; this
        /// property reuses one instance instead.
        /// </summary>
        public SystemInfo SystemInfo
        {
            get
            {
                if (_systemInfo == null)
                {
                    _systemInfo = new SystemInfo();
                }
                return _systemInfo;
            }
        }

        private PersonnelExtend2 _personnelExtend2;

        public PersonnelExtend2 PersonnelExtend2
        {
            get
            {
                if (_personnelExtend2 == null)
                {
                    _personnelExtend2 = new PersonnelExtend2();
                }
                return _personnelExtend2;
            }
        }


        private Payroll_Realname_System _payroll_Realname_System;
        /// <summary>
        /// Same lazy pattern as the others; the instance lives as long as this session object.
        /// </summary>
        public Payroll_Realname_System Payroll_Realname_System
        {
            get
            {
                if(_payroll_Realname_System==null)
                {
                    _payroll_Realname_System = new Payroll_Realname_System();
                }
                return _payroll_Realname_System;
            }
        }
    }
}
