-- GUIInvoicing (086), the ride contracts: the login starts GICRide only for a company whose own
-- profile allows them. Company 1 keeps the profile it already has (SITE), which gets the service.
INSERT INTO Autorisation (Profile_CompanyCode, Profile_Code, Service_Code)
  SELECT Code, Profile_Code, 'SFRideContract' FROM Company WHERE Code = '1' AND COALESCE(Profile_Code, '') <> ''
  ON CONFLICT DO NOTHING;
